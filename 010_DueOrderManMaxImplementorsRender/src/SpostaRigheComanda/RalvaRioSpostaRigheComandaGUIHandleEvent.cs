/*
 * Helpers for the move-rows event handler. They select an available row of the pending sub-order
 * and keep a destination room and table in the device's property bag. Room and table form a
 * two-step choice: setting a room clears the table, and a table index that resolves to no table
 * clears the room as well.
 */
using log4net;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaRigheComanda
{
   public sealed class RalvaRioSpostaRigheComandaGUIHandleEvent :
      RalvaRioSpostaRigheComandaGUIBase 
   {
      public RalvaRioSpostaRigheComandaGUIHandleEvent ()
      {
      }

      /// <summary>
      /// The index is one-based, so 1 takes the first available row; 0, or an index past the end,
      /// throws IndexOutOfRangeException.
      /// </summary>
      private void AddRiga (Due_OrderManDevice device, int oneBasedIndex, int multiplier)
      {
         Due_OrderManSubOrderRows sr =
             this.SpostaRigheComandaManager.GetPendingSubOrder (device, true, false);

         RigaComanda[] righe = sr.GetRigheDisponibili();

         RigaComanda r = righe
                      [ oneBasedIndex - 1 ];
         sr.AddRigaSelezionata(r, multiplier);
      }

      private static void SetDestinationRoom (Due_OrderManDevice device, zennoLia.Sala s)
      {
         device.PropertyBag[ "SpostaRigheComanda_Sala" ] = s;
         //volutamente null, in modo da scegliere la sala e poi scegliere il tavolo
         SetDestinationTable (
            device,
            (zennoLia.Tavolo)null
            );
      }

      private static zennoLia.Sala GetDestinationRoom (Due_OrderManDevice device)
      {
         return (zennoLia.Sala)device.PropertyBag[ "SpostaRigheComanda_Sala" ];
      }

      /// <summary>
      /// The index is looked up in the currently stored destination room.
      /// </summary>
      private static void SetDestinationTable (int index, Due_OrderManDevice device)
      {
         zennoLia.Tavolo t =
            Implementors.Rendering.SaleTavoli.RalvaRioTavoloUtils.GetTavoloByDeviceListIndex ( GetDestinationRoom(device), index );

         SetDestinationTable (
            device,
            t
            );
         //se la tavolo è null, resetta dalla sala
         if ( t == null )
         {
            SetDestinationRoom (
               device,
               null
               );
         }
      }

      /// <summary>
      /// Stores the table directly; unlike the index overload, it never touches the stored room.
      /// </summary>
      private static void SetDestinationTable (Due_OrderManDevice device, zennoLia.Tavolo t )
      {
         device.PropertyBag[ "SpostaRigheComanda_Tavolo" ] = t;
      }

      private static zennoLia.Tavolo GetDestinationTable (Due_OrderManDevice device)
      {
         return (zennoLia.Tavolo)device.PropertyBag[ "SpostaRigheComanda_Tavolo" ];
      }
   }
}
