/*
 * Prefixes that label each kind of reply from Ruby; MATCHSTR places each one right after the start
 * character in its pattern.
 */
namespace PriviNix.RConnect
{
    public class REPLY
    {
        public const string ERROR_REPLY = "reply_error:";
        public const string OUTPUT_REPLY = "reply_output:";
        public const string INFORMATION_REPLY = "reply_information:";
        public const string INPUT_RECEIVED_REPLY = "reply_input_received:";
        public const string UNKNOWN_REPLY = "reply_unknown:";
        private REPLY() { }
    }
}
