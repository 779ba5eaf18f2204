/*
 * Declares event delegate signatures that share the (sender, args) shape. Each pairs an object
 * sender with a specific Due event-args type, and Due_ValueEvent is generic over the value type T.
 */
namespace Due.Events
{
    public delegate void Due_Event(object sender, Due_EventArgs args);
    public delegate void Due_IntValueEvent(object sender, Due_IntValueEventArgs args);
    public delegate void Due_KeysValueEvent(object sender, Due_KeysValueEventArgs args);
    public delegate void Due_PropertyChangedEvent(object sender, Due_PropertyChangedEventArgs args);
    public delegate void Due_StringValueEvent(object sender, Due_StringValueEventArgs args);
    public delegate void Due_ValueEvent<T>(object sender, Due_ValueEventArgs<T> args);
}
