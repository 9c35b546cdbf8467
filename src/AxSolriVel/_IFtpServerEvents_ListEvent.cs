/*
 * Holds the request and response given to its constructor in public fields, for list event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_ListEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_ListEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
