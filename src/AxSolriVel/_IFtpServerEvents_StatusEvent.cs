/*
 * Holds the request and response given to its constructor in public fields, for status event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_StatusEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_StatusEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
