/*
 * Relays application-wide notifications through static events, with a null sender. Options changes
 * are raised at once on the caller's thread. Goto requests are deferred: a thread-pool timer fires
 * once about a second later and raises GotoRequested from that thread.
 */
using System;
using System.Threading;

namespace ClassMaster.Runtime
{
    public class Notification
    {
        public static event EventHandler<GotoRequestEventArgs> GotoRequested;
        public static event EventHandler<EventArgs> OptionsChanged;

        public static void SendOptionsChanged(EventArgs e)
        {
            if (OptionsChanged != null)
                OptionsChanged(null, new EventArgs());
        }

        public static void SendGotoRequest(GotoRequestEventArgs e)
        {
            TimerCallback timerDelegate = new TimerCallback(ExecuteGotoRequest);
            GotoRequest gotoRequest = new GotoRequest();
            gotoRequest.gotoObject = e.ObjectGoto;
            // The timer first fires after 1000 ms; the 10000 ms period is cancelled at the first
            // callback, so handlers run once.
            Timer stateTimer = new Timer(timerDelegate, gotoRequest, 1000, 10000);
            gotoRequest.gotoTimer = stateTimer;
        }

        private static void ExecuteGotoRequest(Object state)
        {
            GotoRequest req = null;

            try
            {
                req = state as GotoRequest;

                if (req != null)
                {
                    // Stops further ticks before handlers run.
                    req.gotoTimer.Change(Timeout.Infinite, Timeout.Infinite);

                    if (GotoRequested != null)
                        GotoRequested(null, new GotoRequestEventArgs(req.gotoObject));
                }
            }
            catch (Exception)
            {

            }
            finally
            {
                // Runs whether or not a handler threw; any exception is caught and discarded, and
                // the timer is disposed either way.
                if (req != null && req.gotoTimer != null)
                {
                    req.gotoTimer.Dispose();
                    req.gotoTimer = null;
                }
            }
        }

        private class GotoRequest
        {
            internal Timer gotoTimer = null;
            internal object gotoObject = null;
        }
    }
}
