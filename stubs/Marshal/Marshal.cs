// Stand-in for one framework member, Marshal.ReleaseComObject, compiled into SKCLLib so that the
// event provider's existing calls reach it. There is no COM here, so a connection point is a
// managed object, which the framework's ReleaseComObject refuses ("Value must be a Com object").
// A COM object is still released by the framework; any other object holds no COM reference.
namespace System.Runtime.InteropServices
{
    internal static class Marshal
    {
        static readonly Type framework = typeof(GCHandle).Assembly.GetType("System.Runtime.InteropServices.Marshal");

        public static int ReleaseComObject(object o)
        {
            if (!(bool)framework.GetMethod("IsComObject").Invoke(null, new object[] { o }))
                return 0;
            return (int)framework.GetMethod("ReleaseComObject").Invoke(null, new object[] { o });
        }
    }
}
