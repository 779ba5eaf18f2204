/*
 * Message event arguments that add a settable UserFeedback of type T. Both constructors pass info,
 * title and description unchanged to the base, with info given either as text or as a Hashtable.
 */
using System.Collections;

namespace Due.Events
{
    public class Due_UserActionEventArgs<T> : Due_MessageEventArgs
    {
        public T UserFeedback { get; set; }

        public Due_UserActionEventArgs(string info, string title, string description)
            : base(info, title, description)
        {
        }

        public Due_UserActionEventArgs(Hashtable info, string title, string description)
            : base(info, title, description)
        {
        }
    }

}
