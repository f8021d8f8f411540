using System;
using SKCLLib;

/// <summary>
/// Attaches a handler to StatusChanged and Trigger through the licence component's event provider,
/// fires each event once, prints what the handler got, then removes it.
/// </summary>
static class Program
{
    static void Main()
    {
        LicenceComponent component = new LicenceComponent();
        _ILFileEvents_Event events = component.Events();
        _ILFileEvents_StatusChangedEventHandler onStatus = delegate(bool startup) { Console.WriteLine("StatusChanged(startup={0})", startup); };
        _ILFileEvents_TriggerEventHandler onTrigger = delegate(int num, int data) { Console.WriteLine("Trigger({0}, {1})", num, data); };
        events.StatusChanged += onStatus;
        events.Trigger += onTrigger;
        Console.WriteLine("{0} sinks advised", component.Sinks.Count);
        component.Fire(sink => sink.StatusChanged(true));
        component.Fire(sink => sink.Trigger(1, 42));
        events.StatusChanged -= onStatus;
        events.Trigger -= onTrigger;
        Console.WriteLine("{0} sinks advised after removing the handlers", component.Sinks.Count);
        ((IDisposable)events).Dispose();
    }
}
