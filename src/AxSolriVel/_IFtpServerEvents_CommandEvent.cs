/*
 * Holds the command string, request and response given to its constructor in public, writable
 * fields, for command event handlers.
 */
using SolriVel;

namespace AxSolriVel
{
    public class _IFtpServerEvents_CommandEvent
    {
        public string cmd;
        public Request request;
        public Response response;

        public _IFtpServerEvents_CommandEvent(string cmd, Request request, Response response) {
            this.cmd = cmd;
            this.request = request;
            this.response = response;
        }
    }
}
