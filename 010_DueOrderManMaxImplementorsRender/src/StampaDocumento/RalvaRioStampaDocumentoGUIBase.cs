/*
 * Base for the document-printing and payment screens: it holds key codes for the payment and
 * option buttons and gives access to the document types.
 */
using log4net;

using zennoLia;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.EasyPos.Documenti;
using Due.Globalization;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento
{
   public abstract class RalvaRioStampaDocumentoGUIBase :
      RalvaRioComandaBase
   {
      protected const int BUTTON_BACK_TO_OPZIONI_KEY = 136;
      protected const int BUTTON_SET_RECEIVED_MONEY_CASH = 137;
      protected const int BUTTON_SET_RECEIVED_MONEY_CASH2 = 138;
      protected const int BUTTON_SET_RECEIVED_MONEY_CREDIT_CARD = 142;
      protected const int BUTTON_SET_RECEIVED_MONEY_FIDELITY = 143;
      protected const int BUTTON_CREATE_FIDELITY = 135;
      protected const int BUTTON_SELECT_TIPO_KEY = 237;

      /// <summary>
      /// Cached per instance, unlike the static caches in sibling bases, so each command fetches
      /// the manager from the pool on its own first use.
      /// </summary>
      private Due_OrderManDocumentsManager _lazyDocumentManager;

      /// <summary>
      /// Returns the document type at the given index in the manager's DocumentTypes; valid indexes
      /// depend on how many types the manager holds.
      /// </summary>
      public Due_DocumentType GetTipoDocumento (int index)
      {
         return this.DocumentsManager.DocumentTypes [ index ];
      }

      protected Due_OrderManDocumentsManager DocumentsManager
      {
         get
         {
            if ( object.ReferenceEquals (_lazyDocumentManager, null) )
            {
               _lazyDocumentManager = Due_ManagersPool.GetManager<
                                      Due_OrderManDocumentsManager
                                      > ( );
            }
            return _lazyDocumentManager;

         }
      }
   }
}
