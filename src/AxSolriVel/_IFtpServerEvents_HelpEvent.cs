/*
 * Holds the request and response given to its constructor in public fields, for help event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_HelpEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_HelpEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
