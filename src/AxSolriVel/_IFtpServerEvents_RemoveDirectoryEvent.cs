/*
 * Holds the request and response given to its constructor in public, writable fields, for
 * remove-directory event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_RemoveDirectoryEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_RemoveDirectoryEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
