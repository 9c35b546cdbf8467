/*
 * Holds the request and response given to its constructor in public fields, for
 * change-directory-up event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_ChangeDirectoryUpEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_ChangeDirectoryUpEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
