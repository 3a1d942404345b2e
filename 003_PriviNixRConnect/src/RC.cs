/*
 * Start and stop characters that frame messages; RubyReply looks for STARTCHAR at index 0.
 */
namespace PriviNix.RConnect
{
    public class RC
    {
        public const char STARTCHAR = '\x0002';
        public const char STOPCHAR = '\x0005';
        private RC() { }
    }
}
