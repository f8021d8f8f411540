/*
 * Finds installed Windows services whose names begin with a fixed Cassini prefix and compares the
 * framework versions written after that prefix. Each query takes a fresh
 * ServiceController.GetServices snapshot and filters it by the prefix.
 * GetFrameworkVersionFromCassiniSvcName then turns each name into a Version padded to the maximum
 * build and revision, so a service labelled major.minor ranks above any CLR build of that version.
 */
using System;
using System.Collections;
using System.ServiceProcess;

namespace CassiniServices
{
    public sealed class CassiniServiceManager
    {
        /// <summary>
        /// new Version("2.0") leaves build and revision undefined, and those compare below any real
        /// number, so "2.0" counts as supported on CLR 2.0.50727 but "4.0" does not; a malformed
        /// string throws from the Version constructor.
        /// </summary>
        public static bool
            IsFrameworkSupportedByCurrentEnvironment(string appFramework)
        {
            Version appVersion = new Version(appFramework);
            return appVersion <= Environment.Version;
        }

        /// <summary>
        /// True if any Cassini service other than the named one covers appFramework; e.g. "3.5"
        /// against a 4.0 service compares with 4.0.2147483647.2147483647, which is greater, so the
        /// result is true.
        /// </summary>
        public static bool
            FrameworkHasDedicatedVersionOfCassini(
                string cassiniServiceName,
                string appFramework
            )
        {
            Version appVersion = new Version(appFramework);

            ServiceController[] cassiniServices =
                ServiceController.GetServices();
            foreach (ServiceController cassiniService in cassiniServices)
            {
                if (cassiniService.ServiceName
                            != cassiniServiceName
                        && IsCassiniService(cassiniService.ServiceName))
                {
                    Version cassiniVersion =
                                GetFrameworkVersionFromCassiniSvcName(
                                    cassiniService.ServiceName);
                    if (appVersion <= cassiniVersion)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Collects Cassini services other than the current one whose version is strictly higher
        /// and that are Running or StartPending, so stopped services are never restarted by the
        /// caller. The current name must carry the prefix for the version parse to succeed.
        /// </summary>
        public static ServiceController[]
                GetCassiniServicesForNewerFrameworks(
                    string currentCassiniServiceName
                )
        {
            Version currentVersion =
                    GetFrameworkVersionFromCassiniSvcName(
                        currentCassiniServiceName);

            ArrayList arrayList = new ArrayList();

            ServiceController[] cassiniServices =
                ServiceController.GetServices();
            foreach (ServiceController cassiniService in cassiniServices)
            {
                if (!cassiniService.ServiceName.Equals(
                        currentCassiniServiceName)
                        &&
                        IsCassiniService(cassiniService.ServiceName)
                   )
                {
                    Version cassiniVersion =
                                GetFrameworkVersionFromCassiniSvcName(
                                    cassiniService.ServiceName);
                    if (cassiniVersion > currentVersion)
                    {
                        if (cassiniService.Status.Equals(
                                ServiceControllerStatus.Running)
                            || cassiniService.Status.Equals(
                                    ServiceControllerStatus.StartPending))
                        {
                            arrayList.Add(cassiniService);
                        }
                    }
                }
            }

            return (ServiceController[])
                        arrayList.ToArray(typeof(ServiceController));
        }

        public static Version
                GetHighestFrameworkVersionHandledByAllCassiniServices()
        {
            // Starts at 0.0, which is returned when no Cassini service exists; unlike the other
            // queries, no service is excluded.
            Version newestCassiniFrameworkVersion = new Version();

            ServiceController[] cassiniServices =
                ServiceController.GetServices();
            foreach (ServiceController cassiniService in cassiniServices)
            {
                if (IsCassiniService(cassiniService.ServiceName))
                {
                    Version cassiniVersion =
                                GetFrameworkVersionFromCassiniSvcName(
                                    cassiniService.ServiceName);
                    if (cassiniVersion > newestCassiniFrameworkVersion)
                    {
                        newestCassiniFrameworkVersion = cassiniVersion;
                    }
                }
            }

            return newestCassiniFrameworkVersion;
        }

        const string cassiniServiceNamePrefix =
                                "ObnoRel Cassini Web Server for ASP.NET ";

        /// <summary>
        /// Case-sensitive prefix test; the prefix ends in a space, so the version text begins right
        /// after it.
        /// </summary>
        static bool IsCassiniService(string serviceName)
        {
            return serviceName.StartsWith(cassiniServiceNamePrefix);
        }

        static Version
            GetFrameworkVersionFromCassiniSvcName(string cassiniSvcName)
        {
            // Trace: a name whose text after the prefix is "2.0 x" gives the token "2.0" and
            // Version 2.0.2147483647.2147483647. The token must be major.minor, because a
            // three-part token would make five components and the Version constructor would throw.
            string versionString =
                cassiniSvcName.Substring(
                    cassiniServiceNamePrefix.Length);

            string[] productVersionPrefixes =
                versionString.Split(' ');
            string versPfx = productVersionPrefixes[0];

            // Pad build and revision with the maximum value so the
            // result ranks above any actual CLR of the same
            // major.minor version.
            return new Version(
                    string.Format("{0}.{1}.{1}", versPfx, int.MaxValue));
        }

    } // End of class CassiniServiceManager
} // End of namespace CassiniServices
