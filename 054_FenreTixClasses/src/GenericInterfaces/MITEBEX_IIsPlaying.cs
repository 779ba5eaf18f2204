/*
 * Exposes a settable flag telling whether the implementer is currently playing.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IIsPlaying
 {
  bool IsPlaying{get;set;}
 }
}
