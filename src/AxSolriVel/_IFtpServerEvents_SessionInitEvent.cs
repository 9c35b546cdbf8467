/*
 * Holds only the session given to its constructor, for session-init event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_SessionInitEvent
    {
        public Session session;

        public _IFtpServerEvents_SessionInitEvent(Session session) {
            this.session = session;
        }
    }
}
