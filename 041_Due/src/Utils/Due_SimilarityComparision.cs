/*
 * Holds the outcome of comparing an old value with a new one, with an optional tolerance, and
 * formats that outcome as a message.
 */
using System;

namespace Due.Utils
{
    public class Due_SimilarityComparision
    {
        public Boolean Result { get; set; }
        public Object Epsilon { get; set; }
        public String Target { get; set; }
        public Object OldValue { get; set; }
        public Object NewValue { get; set; }
        public String Message { get; set; }

        public override string ToString()
        {
            String msg = "Comparision";
            if (this.Result)
                msg += " succeeded";
            else
                msg += " failed";

            if (Target.HasContent())
                msg += " on " + this.Target + ".";

            // A failure lists the old value, the new value, the tolerance when set and the reason,
            // each on its own line. A success adds only the message on the same line, for example
            // "Comparision succeeded on Price. Details: ok".
            if (!this.Result)
            {
                msg += "\r\n - Old value = " + this.OldValue;
                msg += "\r\n - New value = " + this.NewValue;

                if (Epsilon != null)
                    msg += "\r\n - Tolerance = " + this.Epsilon;

                if (this.Message.HasContent())
                    msg += "\r\n - Motivation: " + this.Message;
            }
            else
            {
                if (this.Message.HasContent())
                    msg += " Details: " + this.Message;
            }

            return msg;
        }
    }
}
