/*
 * Holds the request and response given to its constructor in public fields, for logout event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_LogoutEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_LogoutEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
