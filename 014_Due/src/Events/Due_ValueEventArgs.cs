using System;
using System.Windows.Forms;
using Due.Sys;

namespace Due.Events
{
    /// <summary>
    /// Event arguments carrying one value
    /// </summary>
    public class Due_ValueEventArgs<T> : EventArgs, Due_IHasValueGet<T>
    {
        public Due_ValueEventArgs(T value)
        {
            Value = value;
        }

        public T Value { get; private set; }
    }

    public class Due_StringValueEventArgs : Due_ValueEventArgs<string>
    {
        public Due_StringValueEventArgs(string value) : base(value) { }
    }

    public class Due_IntValueEventArgs : Due_ValueEventArgs<int>
    {
        public Due_IntValueEventArgs(int value) : base(value) { }
    }

    public class Due_KeysValueEventArgs : Due_ValueEventArgs<Keys>
    {
        public Due_KeysValueEventArgs(Keys value) : base(value) { }
    }

    /// <summary>
    /// Event arguments telling which property changed, from which value to which
    /// </summary>
    public class Due_PropertyChangedEventArgs : EventArgs
    {
        public Due_PropertyChangedEventArgs(string propertyName, object oldValue, object newValue)
        {
            PropertyName = propertyName;
            OldValue = oldValue;
            NewValue = newValue;
        }

        public string PropertyName { get; private set; }

        public object OldValue { get; private set; }

        public object NewValue { get; private set; }
    }
}
