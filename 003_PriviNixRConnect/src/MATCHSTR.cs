/*
 * Regular-expression patterns, one per reply kind, each matching a whole framed reply: the start
 * character, that kind's REPLY prefix, any text captured as group 1, then the stop character.
 */
namespace PriviNix.RConnect
{
    public class MATCHSTR
    {
        public const string ERROR_MATCH = "^\x0002" + REPLY.ERROR_REPLY + "(.*)" + "\x0005";
        public const string OUTPUT_MATCH = "^\x0002" + REPLY.OUTPUT_REPLY + "(.*)" + "\x0005";
        public const string INFORMATION_MATCH = "^\x0002" + REPLY.INFORMATION_REPLY + "(.*)" + "\x0005";
        public const string INPUT_RECEIVED_MATCH = "^\x0002" + REPLY.INPUT_RECEIVED_REPLY + "(.*)" + "\x0005";
        public const string UNKNOWN_MATCH = "^\x0002" + REPLY.UNKNOWN_REPLY + "(.*)" + "\x0005";
        private MATCHSTR() { }
    }
}
