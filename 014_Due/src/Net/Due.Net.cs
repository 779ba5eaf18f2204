/*
 * Declares the delegate signature for handlers of UDP message arguments.
 */
using Due.Events;

namespace Due.Net {
  public delegate void Due_UdpMessageEvent(object sender, Due_UdpMessageEventArgs args);
}
