/*
 * Holds one value reported by Ruby, either given field by field or parsed from a line of four
 * bar-separated parts; Ok and Msg report whether the parse worked.
 */
using System;

namespace PriviNix.RConnect
{
    // A rubydataitem built from eval/input output equalling
    // class_name|length|data|the_objectid
    public class RubyDataItem
    {
        public String ClassName;
        public int Length;
        public int NumberOfParts;
        public String Data;
        public String ObjectID;
        public bool Ok;
        public String Msg;

        /// <summary>
        /// NumberOfParts stays 0 here because nothing is split.
        /// </summary>
        public RubyDataItem(String aClassName, int anItemLength, String someData, String anObjectID)
        {

            ClassName = aClassName;
            Length = anItemLength;
            Data = someData;
            ObjectID = anObjectID;
            Ok = true;
            Msg = "";
        }

        public RubyDataItem(String s)
        {
            // Trailing newlines are trimmed so they do not end up in ObjectID; empty parts are
            // dropped, so a line with an empty field yields three parts and fails, and a data part
            // containing a bar yields five.
            String[] ts = s.TrimEnd('\n', '\r').Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if (ts.Length != 4)
            {
                ClassName = "";
                Length = 0;
                NumberOfParts = ts.Length;
                Data = "";
                ObjectID = "";
                Msg = "Parse failure: 4 item parts expected but " + NumberOfParts.ToString() + " found!";
                Ok = false;
                return;
            }
            ClassName = ts[0];
            // A non-numeric length becomes 0 but Ok stays true; only a wrong part count marks
            // failure.
            if (!Int32.TryParse(ts[1], out Length))
            {
                Length = 0;
            }
            NumberOfParts = ts.Length;
            Data = ts[2];
            ObjectID = ts[3];
            Ok = true;
            Msg = "";
        }
    }
}
