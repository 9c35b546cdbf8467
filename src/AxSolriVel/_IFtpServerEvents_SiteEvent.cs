/*
 * Holds the request and response given to its constructor in public fields, for site event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_SiteEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_SiteEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
