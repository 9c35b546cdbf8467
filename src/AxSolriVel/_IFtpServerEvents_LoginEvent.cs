/*
 * Holds the request and response given to its constructor in public fields, for login event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_LoginEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_LoginEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
