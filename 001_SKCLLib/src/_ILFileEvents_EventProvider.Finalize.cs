/*
 * Tears down the event provider while holding a lock on it: it unadvises every sink helper by its
 * cookie, releases the connection point, and sets both fields to null.
 */
namespace SKCLLib
{
    internal sealed partial class _ILFileEvents_EventProvider
    {
        /// <summary>
        /// Called by Dispose: detaches every sink still advised and releases the connection point.
        /// </summary>
        public void Finalize()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Both fields end up null, so a second call finds nothing here and does nothing.
                if ((this.m_ConnectionPoint != null))
                {
                    foreach (_ILFileEvents_SinkHelper sh in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
