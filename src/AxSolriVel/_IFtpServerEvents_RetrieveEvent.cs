/*
 * Holds the request and response given to its constructor in public fields, for retrieve event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_RetrieveEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_RetrieveEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
