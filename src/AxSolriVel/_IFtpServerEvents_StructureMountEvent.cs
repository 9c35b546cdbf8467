/*
 * Holds the request and response given to its constructor in public, writable fields, for
 * structure-mount event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_StructureMountEvent
    {
        public Request request;
        public Response response;

        public _IFtpServerEvents_StructureMountEvent(Request request, Response response) {
            this.request = request;
            this.response = response;
        }
    }
}
