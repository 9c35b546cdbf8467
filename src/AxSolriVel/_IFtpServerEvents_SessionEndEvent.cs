/*
 * Holds only the session given to its constructor, for session-end event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_SessionEndEvent
    {
        public Session session;

        public _IFtpServerEvents_SessionEndEvent(Session session) {
            this.session = session;
        }
    }
}
