/*
 * Holds an error report for error event handlers: the session, an ErrorConstants number and a
 * description string, each set by the constructor in a public, writable field.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_ErrorEvent
    {
        public Session session;
        public ErrorConstants number;
        public string description;

        public _IFtpServerEvents_ErrorEvent(Session session, ErrorConstants number, string description) {
            this.session = session;
            this.number = number;
            this.description = description;
        }
    }
}
