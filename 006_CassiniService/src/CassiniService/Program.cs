using System.Security.Permissions;

namespace CassiniService
{
    /// <summary>
    /// Entry point of the application. Starts the service.
    /// </summary>
    class Program
    {
        /// <summary>
        /// Service hosting is delegated entirely to Service1.
        /// </summary>
        static void Main()
        {
            Service1.RunCassini();
        }
    }
}
