/*
 * Holds the request and response given to its constructor in public fields, for delete event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_DeleteEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_DeleteEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
