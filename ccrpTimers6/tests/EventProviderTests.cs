/*
 * Runs the same checks on the ccrpTimer and ccrpCountdown event providers, using the shared
 * recording fake. It covers one sink per handler, sinks reacting only to their own event,
 * duplicate adds, and removes that unadvise just their own cookie.
 */
using System.Collections.Generic;
using InteropTests;
using Xunit;

namespace ccrpTimers6.Tests
{
    public class EventProviderTests
    {
        private readonly FakeConnectionPoint component = new FakeConnectionPoint();
        private readonly List<string> calls = new List<string>();

        [Fact]
        public void CountdownTimerAndTickHandlersGetOneSinkEachAndOnlyTheirOwnCalls()
        {
            __ccrpCountdown_EventProvider provider = new __ccrpCountdown_EventProvider(component);
            provider.add_Timer(() => calls.Add("Timer"));
            provider.add_Tick(remaining => calls.Add("Tick " + remaining));

            // Both sinks receive Tick 42, but only the Tick handler records it. The Timer sink
            // acts only when Timer is fired below.
            component.Fire<__ccrpCountdown>(sink => sink.Tick(42));

            Assert.Equal(new[] { "Find " + typeof(__ccrpCountdown).GUID, "Advise 100", "Advise 101" }, component.Log);
            Assert.Equal(new[] { "Tick 42" }, calls);
            // Timer is appended after Tick 42, so the earlier Tick call did not reach the Timer
            // handler.
            component.Fire<__ccrpCountdown>(sink => sink.Timer());
            Assert.Equal(new[] { "Tick 42", "Timer" }, calls);
        }

        [Fact]
        public void TimerHandlerAddedTwiceRunsTwiceAndOnceAfterOneRemove()
        {
            __ccrpTimer_EventProvider provider = new __ccrpTimer_EventProvider(component);
            __ccrpTimer_TimerEventHandler handler = milliseconds => calls.Add("Timer " + milliseconds);
            provider.add_Timer(handler);
            provider.add_Timer(handler);

            // Two sinks wrap the same delegate, so this one Fire records Timer 5 twice.
            component.Fire<__ccrpTimer>(sink => sink.Timer(5));
            provider.remove_Timer(handler);
            component.Fire<__ccrpTimer>(sink => sink.Timer(6));

            Assert.Equal(new[] { "Timer 5", "Timer 5", "Timer 6" }, calls);
            // Of the two sinks for the same delegate, the remove unadvised cookie 100, the one
            // added first.
            Assert.Equal("Unadvise 100", component.Log[component.Log.Count - 1]);
        }

        [Fact]
        public void RemovingOneOfTwoUnadvisesItsOwnCookieAndKeepsTheConnectionPoint()
        {
            __ccrpCountdown_EventProvider provider = new __ccrpCountdown_EventProvider(component);
            __ccrpCountdown_TickEventHandler first = remaining => calls.Add("first");
            __ccrpCountdown_TickEventHandler second = remaining => calls.Add("second");
            provider.add_Tick(first);
            provider.add_Tick(second);

            provider.remove_Tick(second);
            provider.add_Timer(() => calls.Add("Timer"));
            component.Fire<__ccrpCountdown>(sink => sink.Tick(1));

            // Cookie 101 belonged to second, and Advise 102 with no second Find shows the
            // connection point is kept.
            Assert.Equal(new[] { "Find " + typeof(__ccrpCountdown).GUID, "Advise 100", "Advise 101", "Unadvise 101", "Advise 102" }, component.Log);
            Assert.Equal(new[] { "first" }, calls);
        }

        [Fact]
        public void RemovingAHandlerNeverAddedChangesNothing()
        {
            __ccrpCountdown_EventProvider provider = new __ccrpCountdown_EventProvider(component);
            // A remove before any add is accepted and leaves nothing behind, as SinkCount 1 below
            // shows.
            provider.remove_Tick(remaining => calls.Add("before any add"));
            provider.add_Tick(remaining => calls.Add("Tick"));

            provider.remove_Tick(remaining => calls.Add("other"));
            provider.remove_Timer(() => calls.Add("other"));
            component.Fire<__ccrpCountdown>(sink => sink.Tick(1));

            Assert.Equal(1, component.SinkCount);
            Assert.Equal(new[] { "Tick" }, calls);
        }
    }
}
