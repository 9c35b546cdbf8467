/*
 * Holds the request and response given to its constructor in public, writable fields, for
 * make-directory event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_MakeDirectoryEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_MakeDirectoryEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
