/*
 * Holds the request and response given to its constructor in public fields, for name-list event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_NameListEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_NameListEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
