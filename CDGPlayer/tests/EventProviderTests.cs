/*
 * Checks the CDG and CDGProcessor event providers against a recording fake connection point. Each
 * test adds or removes handlers, has the fake call every advised sink, then compares the fake's
 * log with the handlers that ran. The fake passes every event to every sink, so a handler showing
 * up only for its own event proves each sink ignores the others.
 */
using System.Collections.Generic;
using InteropTests;
using Xunit;

namespace CDGPlayer.Tests
{
    public class EventProviderTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so every test starts with a fresh fake whose
        /// cookies begin at 100 and an empty calls list.
        /// </summary>
        private readonly FakeConnectionPoint component = new FakeConnectionPoint();
        private readonly List<string> calls = new List<string>();

        [Fact]
        public void CDGHandlersForTwoEventsGetOneSinkEachAndOnlyTheirOwnCalls()
        {
            __CDG_EventProvider provider = new __CDG_EventProvider(component);
            provider.add_FilePlayingEnded(() => calls.Add("Ended"));
            provider.add_DoubleClick(() => calls.Add("DoubleClick"));

            component.Fire<__CDG>(sink => sink.FilePlayingEnded());

            // There is one lookup by the source interface's GUID at the first add, then one Advise
            // per handler, with cookies 100 and 101.
            Assert.Equal(new[] { "Find " + typeof(__CDG).GUID, "Advise 100", "Advise 101" }, component.Log);
            Assert.Equal(new[] { "Ended" }, calls);
        }

        [Fact]
        public void ProcessorHandlersForTwoEventsGetOneSinkEachAndOnlyTheirOwnCalls()
        {
            __CDGProcessor_EventProvider provider = new __CDGProcessor_EventProvider(component);
            provider.add_FileLoaded(() => calls.Add("Loaded"));
            provider.add_NewBorderColor(colour => calls.Add("Border " + colour));

            component.Fire<__CDGProcessor>(sink => sink.NewBorderColor(7));

            Assert.Equal(new[] { "Find " + typeof(__CDGProcessor).GUID, "Advise 100", "Advise 101" }, component.Log);
            Assert.Equal(new[] { "Border 7" }, calls);
        }

        [Fact]
        public void HandlerAddedTwiceRunsTwiceAndOnceAfterOneRemove()
        {
            __CDG_EventProvider provider = new __CDG_EventProvider(component);
            __CDG_FileLoadedEventHandler handler = () => calls.Add("Loaded");
            provider.add_FileLoaded(handler);
            // The same delegate added twice gets two sinks, so the first Fire runs it twice and
            // one remove leaves one sink.
            provider.add_FileLoaded(handler);

            component.Fire<__CDG>(sink => sink.FileLoaded());
            provider.remove_FileLoaded(handler);
            component.Fire<__CDG>(sink => sink.FileLoaded());

            Assert.Equal(new[] { "Loaded", "Loaded", "Loaded" }, calls);
        }

        [Fact]
        public void RemovingOneOfTwoUnadvisesItsOwnCookieAndKeepsTheConnectionPoint()
        {
            __CDGProcessor_EventProvider provider = new __CDGProcessor_EventProvider(component);
            __CDGProcessor_FilePlayingPausedEventHandler first = () => calls.Add("first");
            __CDGProcessor_FilePlayingPausedEventHandler second = () => calls.Add("second");
            provider.add_FilePlayingPaused(first);
            provider.add_FilePlayingPaused(second);

            provider.remove_FilePlayingPaused(second);
            // This logs Advise 102 with no second Find, so the connection point outlived the
            // Unadvise of cookie 101.
            provider.add_FilePlayingStopped(() => calls.Add("Stopped"));
            component.Fire<__CDGProcessor>(sink => sink.FilePlayingPaused());

            Assert.Equal(new[] { "Find " + typeof(__CDGProcessor).GUID, "Advise 100", "Advise 101", "Unadvise 101", "Advise 102" }, component.Log);
            Assert.Equal(new[] { "first" }, calls);
        }

        [Fact]
        public void RemovingAHandlerNeverAddedChangesNothing()
        {
            __CDG_EventProvider provider = new __CDG_EventProvider(component);
            provider.add_FilePlayingStopped(() => calls.Add("Stopped"));

            // Each lambda is a new delegate equal to no added one, so neither remove finds a sink,
            // even for an event with no handlers.
            provider.remove_FilePlayingStopped(() => calls.Add("other"));
            provider.remove_FilePlayingPaused(() => calls.Add("other"));
            component.Fire<__CDG>(sink => sink.FilePlayingStopped());

            Assert.Equal(1, component.SinkCount);
            Assert.Equal(new[] { "Stopped" }, calls);
        }

        [Fact]
        public void ScreenMouseUpValuesSetByTheHandlerComeBackToTheCaller()
        {
            __CDG_EventProvider provider = new __CDG_EventProvider(component);
            provider.add_ScreenMouseUp((ref short button, ref short shift, ref float x, ref float y) =>
            {
                button = 2;
                shift = 1;
                x += 10;
                y = 0;
            });
            short b = 1, s = 0;
            float px = 5, py = 6;

            // The lambda captures b, s, px and py, so the handler's ref writes land in these
            // locals: 1 becomes 2, 0 becomes 1, 5 plus 10 gives 15, and 6 becomes 0.
            component.Fire<__CDG>(sink => sink.ScreenMouseUp(ref b, ref s, ref px, ref py));

            Assert.Equal(new object[] { (short)2, (short)1, 15f, 0f }, new object[] { b, s, px, py });
        }
    }
}
