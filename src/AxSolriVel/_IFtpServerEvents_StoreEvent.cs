/*
 * Holds the request, response and a unique flag, all set by the constructor in public, writable
 * fields, for store event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_StoreEvent
    {
        public Request request;
        public Response response;
        public bool unique;

        public _IFtpServerEvents_StoreEvent(Request request, Response response, bool unique) {
            this.request = request;
            this.response = response;
            this.unique = unique;
        }
    }
}
