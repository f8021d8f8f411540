/*
 * Manages Windows Firewall authorized-application entries, keyed by program path, through the
 * NetFwTypeLib COM interfaces for the currently active firewall profile. The constructor creates
 * the firewall manager by CLSID and caches that profile. Every query and change then goes through
 * the profile's AuthorizedApplications collection, and the static helpers build a new instance for
 * each call.
 */
using System;
using System.IO;
using NetFwTypeLib;

namespace CassiniService
{
	class WinFirewall
	{
		INetFwProfile firewallProfile = null;

		public WinFirewall()
		{
			Type typeFwMgr = null;
			INetFwMgr fwMgr = null;
			// The COM class is created from its CLSID through late binding, and the policy profile
			// matching the current profile type is kept for later calls.
			typeFwMgr = Type.GetTypeFromCLSID(new System.Guid("{304CE942-6E39-40D8-943A-B913C40C9CD4}")/*NetFwTypeLib.NetFwMgrClass*/);
			fwMgr = (INetFwMgr)Activator.CreateInstance(typeFwMgr);
			INetFwPolicy policy = fwMgr.LocalPolicy;
			firewallProfile = policy.GetProfileByType(fwMgr.CurrentProfileType);
		}

		/// <summary>
		/// Returns false when the path is not listed, which this code detects as a
		/// FileNotFoundException from Item, and also when the entry exists but is disabled.
		/// </summary>
		public bool IsAppEnabled(string programPath)
		{
			INetFwAuthorizedApplications authorizedApplications = firewallProfile.AuthorizedApplications;
			try {
				INetFwAuthorizedApplication existingApp = authorizedApplications.Item(programPath);
				return existingApp.Enabled;
			}
			catch (FileNotFoundException) {
				return false;
			}
		}

		public void AddLanApplicationException(string programPath, string appRegisteredName)
		{
			AddApplicationException(programPath, appRegisteredName, NET_FW_SCOPE_.NET_FW_SCOPE_LOCAL_SUBNET);
		}

		/// <summary>
		/// Both arguments must be non-empty. An enabled entry leaves the method without change,
		/// while a missing or disabled one leads to a new entry being added with the given scope
		/// and any IP version.
		/// </summary>
		public void AddApplicationException(string programPath, string appRegisteredName, NET_FW_SCOPE_ scope)
		{
			if (programPath == null || programPath.Length == 0) {
				throw new Exception("Application path for creating firewall exception is not specified is not specified");
			}
			if (appRegisteredName == null || appRegisteredName.Length == 0) {
				throw new Exception("Application name for creating firewall exception is not specified is not specified");
			}
			if (IsAppEnabled(programPath)) {
				return;
			}
			INetFwAuthorizedApplications authorizedApplications = firewallProfile.AuthorizedApplications;
			Type appType = Type.GetTypeFromCLSID(new System.Guid("{EC9846B3-2762-4A6B-A214-6ACB603462D2}")/*NetFwTypeLib.NetFwAuthorizedApplicationClass*/);
			INetFwAuthorizedApplication application = (INetFwAuthorizedApplication)Activator.CreateInstance(appType);
			application.ProcessImageFileName = programPath;
			application.Name = appRegisteredName;
			application.Scope = scope;
			application.IpVersion = NET_FW_IP_VERSION_.NET_FW_IP_VERSION_ANY;
			authorizedApplications.Add(application);
		}

		public void RemoveApplicationException(string programPath)
		{
			if (programPath == null || programPath.Length == 0) {
				throw new Exception("Application path for creating firewall exception is not specified is not specified");
			}
			// Nothing is removed unless the path is listed and enabled.
			if (!IsAppEnabled(programPath)) {
				return;
			}
			INetFwAuthorizedApplications authorizedApplications = firewallProfile.AuthorizedApplications;
			authorizedApplications.Remove(programPath);
		}

		static public void CreateLanApplicationException(string programPath, string appRegisteredName)
		{
			// Uses the local-subnet scope through AddLanApplicationException.
			WinFirewall fireWall = new WinFirewall();
			fireWall.AddLanApplicationException(programPath, appRegisteredName);
		}

		static public void DeleteApplicationException(string programPath)
		{
			WinFirewall fireWall = new WinFirewall();
			fireWall.RemoveApplicationException(programPath);
		}
	}
}
