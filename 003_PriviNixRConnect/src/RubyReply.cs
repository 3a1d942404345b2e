/*
 * Splits raw text from Ruby, at construction, into a status, any text before the start character
 * and the framed data.
 */
using System;

namespace PriviNix.RConnect
{
    public class RubyReply
    {
        public RCSTATUS Status;
        public String ErrorMessage = "";
        public String Data = "";

        public RubyReply(String input)
        {
            Status = ParseErrMsgAndData(input);
        }

        private RCSTATUS ParseErrMsgAndData(String input)
        {
            RCSTATUS status = RCSTATUS.OK;
            int startOfData = input.IndexOf(RC.STARTCHAR);
            // Status is OK only when the start character is at index 0. Example: with four
            // characters before it, those four become ErrorMessage and Data begins at index 4;
            // with no start character, Data keeps the whole input under a fixed error message.
            if (startOfData != 0)
            {
                status = RCSTATUS.ERROR;
                if (startOfData == -1)
                {
                    ErrorMessage = "Cannot parse message from Ruby";
                    Data = input;
                }
                else
                {
                    ErrorMessage = input.Substring(0, startOfData);
                    Data = input.Substring(startOfData);
                }
            }
            else
            {
                Data = input;
            }
            return status;
        }
    }
}
