/*
 * Result states for Ruby exchanges; RubyReply sets only OK or ERROR.
 */
namespace PriviNix.RConnect
{
    public enum RCSTATUS { OK, WAITING, ERROR, FATALERROR, STOPPED, TIMEOUT };
}
