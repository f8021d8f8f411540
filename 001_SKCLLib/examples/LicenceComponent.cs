using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using SKCLLib;

/// <summary>
/// Plays the licence component's side of the event hookup: a connection-point container with one
/// connection point for _ILFileEvents, which keeps the advised sinks and fires events through them.
/// </summary>
public class LicenceComponent : UCOMIConnectionPointContainer, UCOMIConnectionPoint
{
    public readonly Dictionary<int, _ILFileEvents> Sinks = new Dictionary<int, _ILFileEvents>();
    public int Lookups;
    int lastCookie;

    /// <summary>Creates the event provider for this object the way the runtime does for LFileClass.</summary>
    public _ILFileEvents_Event Events()
    {
        ComEventInterfaceAttribute tie = (ComEventInterfaceAttribute)typeof(_ILFileEvents_Event).GetCustomAttributes(typeof(ComEventInterfaceAttribute), false)[0];
        return (_ILFileEvents_Event)Activator.CreateInstance(tie.EventProvider, new object[] { this });
    }

    public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
    {
        if (riid != typeof(_ILFileEvents).GUID)
            throw new COMException("No connection point for " + riid, unchecked((int)0x80040200));
        Lookups++;
        ppCP = this;
    }

    public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
    public void GetConnectionInterface(out Guid pIID) { pIID = typeof(_ILFileEvents).GUID; }
    public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { ppCPC = this; }
    public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotImplementedException(); }

    public void Advise(object pUnkSink, out int pdwCookie)
    {
        pdwCookie = ++lastCookie;
        Sinks.Add(pdwCookie, (_ILFileEvents)pUnkSink);
    }

    public void Unadvise(int dwCookie)
    {
        if (!Sinks.Remove(dwCookie))
            throw new COMException("Unknown cookie " + dwCookie, unchecked((int)0x80040200));
    }

    public void Fire(Action<_ILFileEvents> raise)
    {
        foreach (_ILFileEvents sink in new List<_ILFileEvents>(Sinks.Values))
            raise(sink);
    }
}
