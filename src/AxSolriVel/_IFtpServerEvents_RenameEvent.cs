/*
 * Holds the request and response given to its constructor in public fields, for rename event
 * handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_RenameEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_RenameEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
