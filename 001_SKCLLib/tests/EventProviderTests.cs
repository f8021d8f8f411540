/*
 * Tests the event provider from outside. Handlers are attached to the _ILFileEvents_Event that
 * component.Events() returns, calls are raised through component.Fire, and heard records what the
 * handlers receive. xUnit makes a fresh instance for each test, so neither component nor heard
 * carries over between tests.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SKCLLib;
using Xunit;

public class EventProviderTests
{
    readonly LicenceComponent component = new LicenceComponent();
    readonly List<string> heard = new List<string>();

    [Fact]
    public void LFileClassIsTheCoclassOfLFileWithEveryEventOfTheSourceInterface()
    {
        Assert.True(typeof(LFile).IsAssignableFrom(typeof(LFileClass)));
        Assert.Equal(typeof(LFileClass), ((System.Runtime.InteropServices.CoClassAttribute)typeof(LFile).GetCustomAttributes(false).First(a => a is System.Runtime.InteropServices.CoClassAttribute)).CoClass);
        // The source interface's method names, sorted, must equal the sorted event names of both
        // the coclass and _ILFileEvents_Event, so each source method has a same-named event.
        string[] sourceMethods = typeof(_ILFileEvents).GetMethods().Select(m => m.Name).OrderBy(n => n).ToArray();
        Assert.Equal(sourceMethods, typeof(LFileClass).GetEvents().Select(e => e.Name).OrderBy(n => n).ToArray());
        Assert.Equal(sourceMethods, typeof(_ILFileEvents_Event).GetEvents().Select(e => e.Name).OrderBy(n => n).ToArray());
    }

    [Fact]
    public void HandlerIsAttachedFiredAndDetachedThroughTheConnectionPoint()
    {
        _ILFileEvents_Event events = component.Events();
        _ILFileEvents_TriggerEventHandler onTrigger = (num, data) => heard.Add("Trigger " + num + " " + data);
        events.Trigger += onTrigger;
        component.Fire(sink => sink.Trigger(3, 7));
        // Expired has no handler attached, so this call must leave heard unchanged.
        component.Fire(sink => sink.Expired());
        Assert.Equal(new[] { "Trigger 3 7" }, heard);

        events.Trigger -= onTrigger;
        // Detaching the only handler must unadvise its sink, so the trigger fired next reaches no
        // one.
        Assert.Empty(component.Sinks);
        component.Fire(sink => sink.Trigger(4, 8));
        Assert.Single(heard);

        events.StatusChanged += startup => heard.Add("StatusChanged " + startup);
        // Lookups must reach 2 because the sinks had emptied before StatusChanged was attached;
        // test two, which never empties them, expects 1.
        Assert.Equal(2, component.Lookups);
        component.Fire(sink => sink.StatusChanged(false));
        Assert.Equal("StatusChanged False", heard.Last());
    }

    [Fact]
    public void TwoHandlersBothHearAndRemovingOneNeverAddedChangesNothing()
    {
        _ILFileEvents_Event events = component.Events();
        _ILFileEvents_ErrorEventHandler first = () => heard.Add("first");
        _ILFileEvents_ErrorEventHandler second = () => heard.Add("second");
        // Detaching handlers that were never attached must neither throw nor affect the handlers
        // that are attached. Here that means first before its own +=, and the new lambdas below.
        events.Error -= first;
        events.Error += first;
        events.Error += second;
        events.CPCheckFailed -= () => heard.Add("never added");
        events.Error -= () => heard.Add("never added");
        component.Fire(sink => sink.Error());
        Assert.Equal(new[] { "first", "second" }, heard);

        events.Error -= first;
        component.Fire(sink => sink.Error());
        Assert.Equal(new[] { "first", "second", "second" }, heard);
        Assert.Equal(1, component.Lookups);
    }

    [Fact]
    public void DisposeDetachesEverySinkStillAdvised()
    {
        _ILFileEvents_Event events = component.Events();
        events.TimerExpired += () => heard.Add("timer");
        events.ClockTurnedBack += () => heard.Add("clock");
        ((IDisposable)events).Dispose();
        Assert.Empty(component.Sinks);
        component.Fire(sink => { sink.TimerExpired(); sink.ClockTurnedBack(); });
        Assert.Empty(heard);
    }
}
