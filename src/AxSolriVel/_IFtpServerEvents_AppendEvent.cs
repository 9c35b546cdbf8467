/*
 * Holds the request and response given to its constructor in public fields, for append event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_AppendEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_AppendEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
