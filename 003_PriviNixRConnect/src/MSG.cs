/*
 * Prefix strings that name the kinds of message sent to Ruby; each ends in a colon, as the REPLY
 * prefixes do.
 */
namespace PriviNix.RConnect
{
    public class MSG
    {
        public const string INPUT_MSG = "msg_input:";
        public const string EVAL_MSG = "msg_eval:";
        public const string INPUTEVAL_MSG = "msg_inputeval:";
        public const string QUITRUBY_MSG = "msg_quitruby:";
        public const string THROW_ERROR_MSG = "msg_throw_error:";
        private MSG() { }
    }
}
