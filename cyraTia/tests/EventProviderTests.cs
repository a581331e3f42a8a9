/*
 * Drives both event providers by firing events straight at the sinks their connection points hold,
 * and records what handlers hear as strings in order. xUnit builds a new instance for each test,
 * so every test starts with empty connection points and an empty list. The tests check that a
 * handler hears only its own event, that duplicate adds create duplicate sinks, that removing an
 * unknown handler does nothing, and that Dispose removes every sink.
 */
using System;
using System.Collections.Generic;
using AxetTT37;
using cyraTia;
using Xunit;

namespace cyraTia.Tests
{
    /// <summary>Both event providers, driven through the stand-in's connection point.</summary>
    public class EventProviderTests
    {
        /// <summary>
        /// Each provider gets its own point, because FireAll casts each point's sinks to one
        /// interface.
        /// </summary>
        private readonly ConnectionPoint linePoint = new ConnectionPoint(), playPoint = new ConnectionPoint();
        private readonly IetLineEvents_EventProvider line;
        private readonly IetPlayEvents_EventProvider play;
        private readonly List<string> heard = new List<string>();

        public EventProviderTests()
        {
            line = new IetLineEvents_EventProvider(linePoint);
            play = new IetPlayEvents_EventProvider(playPoint);
        }

        /// <summary>
        /// Records the handle so a test can see that the 7 passed by FireAll arrives.
        /// </summary>
        private void Offering(int callHandle) { heard.Add("offering " + callHandle); }
        private void Busy() { heard.Add("busy"); }
        private void Done() { heard.Add("done"); }
        private void Log() { heard.Add("log"); }

        // Fires each event at every sink that the connection points hold.
        private void FireAll()
        {
            // Every sink gets both events; one holding another event's delegate ignores the call.
            foreach (IetLineEvents sink in linePoint.Sinks)
            {
                sink.OnOffering(7);
                sink.OnBusy();
            }
            foreach (IetPlayEvents sink in playPoint.Sinks)
            {
                sink.OnDone();
                sink.OnLog();
            }
        }

        [Fact]
        public void AnAddedHandlerHearsItsOwnEventOnly()
        {
            line.add_OnOffering(Offering);
            play.add_OnLog(Log);
            FireAll();
            // Busy and done fire as well, but have no handler, so only two entries appear.
            Assert.Equal(new[] { "offering 7", "log" }, heard);
        }

        [Fact]
        public void TheSameHandlerAddedTwiceSubscribesTwiceAndOneRemoveDetachesOne()
        {
            line.add_OnOffering(Offering);
            line.add_OnBusy(Busy);
            // The second add advises a second sink, which is heard as a second "busy".
            line.add_OnBusy(Busy);
            play.add_OnDone(Done);
            play.add_OnLog(Log);
            play.add_OnLog(Log);
            FireAll();
            Assert.Equal(new[] { "offering 7", "busy", "busy", "done", "log", "log" }, heard);

            line.remove_OnBusy(Busy);
            play.remove_OnLog(Log);
            heard.Clear();
            FireAll();
            Assert.Equal(new[] { "offering 7", "busy", "done", "log" }, heard);
            // One sink for offering plus the one remaining busy sink makes 2; done plus log makes
            // 2.
            Assert.Equal(2, linePoint.Sinks.Count);
            Assert.Equal(2, playPoint.Sinks.Count);
        }

        [Fact]
        public void RemovingAHandlerThatWasNeverAddedChangesNothing()
        {
            // Removing from an empty point must not throw.
            line.remove_OnBusy(Busy);
            play.remove_OnDone(Done);
            line.add_OnOffering(Offering);
            play.add_OnDone(Done);
            line.remove_OnBusy(Busy);
            // A new lambda is not equal to Offering, so it matches no sink.
            line.remove_OnOffering(callHandle => { });
            play.remove_OnLog(Log);
            play.remove_OnDone(() => { });
            FireAll();
            Assert.Equal(new[] { "offering 7", "done" }, heard);
        }

        [Fact]
        public void AfterDisposeNoHandlerIsCalledAndTheConnectionPointHoldsNoSink()
        {
            line.add_OnOffering(Offering);
            line.add_OnBusy(Busy);
            play.add_OnDone(Done);
            // Dispose unadvises every sink, as the empty Sinks checks below confirm.
            line.Dispose();
            play.Dispose();
            FireAll();
            Assert.Empty(heard);
            Assert.Empty(linePoint.Sinks);
            Assert.Empty(playPoint.Sinks);
        }
    }
}
