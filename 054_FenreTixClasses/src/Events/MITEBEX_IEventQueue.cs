/*
 * Accepts events for a queue; AddEvent returns a Boolean outcome for each event.
 */
using System;

namespace FenreTix.Classes.Events
{
 public interface MITEBEX_IEventQueue
 {
  Boolean AddEvent(MITEBEX_IEvent evt);
 }
}
