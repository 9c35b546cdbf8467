/*
 * Holds the request and response given to its constructor in public, writable fields, for
 * change-working-directory event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_ChangeWorkingDirectoryEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_ChangeWorkingDirectoryEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
