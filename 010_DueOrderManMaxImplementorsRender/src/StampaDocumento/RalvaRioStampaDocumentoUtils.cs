using System;
using System.Collections.Generic;
using System.Windows;
using Due.EasyPos.Documenti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.Security;
using Due.Sys;
using Due.Utils;
using zennoLia;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento
{
	public static class RalvaRioStampaDocumentoUtils
	{
		private static ILog _log = LogManager.GetLogger(typeof (RalvaRioStampaDocumentoUtils));

        #region Lazy properties

		private static Due_OrderManDAL _lazyDAL;
		public static Due_OrderManDAL DAL
		{
			get
			{
				if (_lazyDAL == null)
				{
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
				}

				return _lazyDAL;
			}
		}

        public static RalvaRioDisplayDriver _lazyDisplay;
        public static RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }

                return _lazyDisplay;
            }
        }

		private static Due_SecurityMappedManager _lazySecurityManager;
		public static Due_ISecurityMappedManager SecurityManager
		{
			get
			{
				if (_lazySecurityManager == null)
				{
					_lazySecurityManager = Due_ManagersPool.GetManager<Due_SecurityMappedManager>();
					if (_lazySecurityManager == null)
					{
						throw new InvalidOperationException("Cannot work without a valid security manager");
					}
				}
				return _lazySecurityManager;
			}
		}

        #endregion Lazy properties

		/// <summary>
		/// Go to document printing mode so that we can choose which document we want to
		/// print
		/// </summary>
		/// <param name="device"></param>
		[Due_OrderManDeviceCommand("GoToStampaDocumento_Name", "GoToStampaDocumento_Description")]
		public static void GoToStampaDocumento(Due_OrderManDevice device, RalvaRioCommandBase caller)
		{
            // Check that we can execute
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "GoToStampaDocumento"))
            {
                _log.Warn("Attempt to go to document print when not ready. Re-enabling user input");

                RalvaRioDisplayDriver maxDisplay = new RalvaRioDisplayDriver();
                
                // Reactivate user input
                device.IsListOpenedOnDisplay = false;
                Display.DeviceWaitsForInput(device, true);
                device.LastResumableState = "FORCE_RENDER_MAIN";
                device.State = "FORCE_RENDER_MAIN";
                return;
            }

			device.State = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
			device.LastResumableState = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
		}

		/// <summary>
		/// Prints document by id. Returns back to main comanda view. Id of document is
		/// given in relation to the current sale type
		/// </summary>
		/// <param name="device"></param>
		/// <param name="caller"></param>
		/// <param name="documentZeroBasedIndexStr"></param>
		[Due_OrderManDeviceCommand("GoToStampaDocumentoById_Name", "GoToStampaDocumentoById_Description")]
		public static void GoToStampaDocumentoById(
            Due_OrderManDevice device,
            RalvaRioCommandBase caller, 
            string documentZeroBasedIndexStr)
		{
			try
			{
                // Check that we can execute
                if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "GoToStampaDocumentoById"))
                {
                    _log.Warn("Attempt to print document by id when not ready. Re-enabling user input");

                    RalvaRioDisplayDriver maxDisplay = new RalvaRioDisplayDriver();

                    // Reactivate user input
                    device.IsListOpenedOnDisplay = false;
                    Display.DeviceWaitsForInput(device, true);
                    device.LastResumableState = "FORCE_RENDER_MAIN";
                    device.State = "FORCE_RENDER_MAIN";
                    return;
                }

                // Clears any pending money waiting to be settled
                device.PropertyBag["PendingReceivedMoney"] = null;

				// A document is there only if a table is there
				if (device.Tavolo == null)
				{
					device.LastResumableState = "FORCE_RENDER_MAIN";
					device.State = "FORCE_RENDER_MAIN";
					return;
				}

				// Gets the document type to be printed
				int documentZeroBasedIndex = documentZeroBasedIndexStr.ToInt32NotNullable(-1);
				Due_OrderManDocumentsManager documentsManager = Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>();
				if (documentsManager == null)
				{
					throw new Due_OrderManException("Cannot find a documents manager");
				}
				List<Due_DocumentType> documentTypes = documentsManager.DocumentTypes;
				if (documentZeroBasedIndex < 0 || documentZeroBasedIndex >= documentTypes.Count)
				{
					throw new Due_OrderManException(
						string.Format("L'indice di documento '{0}' non esiste o non è valido", documentZeroBasedIndexStr));
				}
				Due_DocumentType documentType = documentTypes[documentZeroBasedIndex];

				// If we can print this type of document, set the printing mode and fire a print message
				int userId = device.User.ID;
				string permissionCode = "StampaDocumento" + documentType.PermissionKey;
				if (SecurityManager.CheckUserPermission(permissionCode, userId))
				{
					// Info for requesting a document to be printed
					if (_log.IsInfoEnabled)
					{
						Due_OrderManDeviceLogUtils.Info(
							_log, device, "Printing document " + documentType + " for " + device);
					}

					// Check if document may be rendered (table status)
					String strErr = "";
					String esito = strErr;
					var comanda = (_Comanda)device.Comanda;
					if (!comanda.TestaSeOkPerStampaSuCDP(ref esito))
					{
						RalvaRioMenuCardUtils.Display.MessageBox(
                            device.ComandaManager.GetLocalizedString("VariationErrorTitle"),
							device.ComandaManager.GetLocalizedString("VariationErrorBody"));

						device.LastResumableState = "RENDER_MAIN";
						device.State = "RENDER_MAIN";
						device.ResetGuiRefreshPendingMode();
						return;
					}

					
					// Executes the print document command:
					//  Has a side effect: re-unlocks comanda since a new one is
					//  is instantiated (with the document saved within the table) each time this command
					//	is called
					documentsManager.PrintDocument(device, documentType, DAL.Listino);

					// If one adds some additional items to the comanda after having printed it,
					// the printed comanda would have those new items added. This is avoided by resetting the last
					// added pietanza
					device.LastAddedPietanza = null;
					device.TurnoOfLastAddedPietanza = 1;
					device.FamigliaOfLastAddedPietanza = 1;
					device.CategoriaPietanze = null;
					device.CategoriaVariazioniAggiunteSelectedItem = null;
					device.CategoriaVariazioniDiminuzioniSelectedItem = null;
					device.CategoriaVariazioniSelectedItem = null;
					device.LastResumableState = "FORCE_RENDER_MAIN";
					device.State = "FORCE_RENDER_MAIN";
				}
				else
				{
					if (_log.IsInfoEnabled)
					{
						Due_OrderManDeviceLogUtils.Info(
							_log, device, string.Format("User with id '{0}' is not allowed to '{1}'", userId, permissionCode));
					}
				}
			}
			catch (Due_OrderManException e)
			{
				if (_log.IsErrorEnabled)
				{
					Due_OrderManDeviceLogUtils.Error(_log, device, "Document is not printable for " + device, e);
				}
				device.State = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
				device.LastResumableState = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
			}
		}

		/// <summary>
		/// Clears the pending received money value set within the device object
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static void ClearPendingReceivedMoney(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot clear the pending received money for a null device");
			}
			device.PropertyBag["PendingReceivedMoney"] = null;
		}

		/// <summary>
		/// Adds money value settled within the main screen and should be subjected to
		/// a payment operation anyway
		/// </summary>
		/// <param name="device"></param>
		/// <param name="receivedMoney"></param>
		/// <param name="currency"></param>
		/// <param name="currencyConversionFactor"></param>
		/// <returns></returns>
		public static void AddPendingReceivedMoney(
			this Due_OrderManDevice device, decimal receivedMoney,
			RalvaRioReceivedMoneyCurrency currency, decimal currencyConversionFactor,
			RalvaRioReceivedPaymentType type, string code)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot set the pending received money for a null device");
			}
			if (receivedMoney <= 0)
			{
				return;
			}
			RalvaRioReceivedPaymentsList newList = GetPendingReceivedMoney(device);
			if (newList == null)
			{
				newList = new RalvaRioReceivedPaymentsList();
				device.PropertyBag["PendingReceivedMoney"] = newList;
			}
			newList.Add(new RalvaRioReceivedPayment()
				            {
				            	Type = type,
				            	Value = receivedMoney,
				            	Currency = currency,
				            	CurrencyConversionFactor = currencyConversionFactor,
				            	Code = code
				            });
			device.PropertyBag["PendingReceivedMoney"] = newList;
		}

		/// <summary>
		/// Gets the list of pending money stored in the device
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static RalvaRioReceivedPaymentsList GetPendingReceivedMoney(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot get the pending received payments for a null device");
			}
			return
				(RalvaRioReceivedPaymentsList)
				device.PropertyBag["PendingReceivedMoney"];
		}

		/// <summary>
		/// Gets the number of pending received money
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static int GetCountPendingReceivedMoney(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot get the number of pending received payments for a null device");
			}
			RalvaRioReceivedPaymentsList list = GetPendingReceivedMoney(device);
			if (list == null)
			{
				return 0;
			}
			return list.Count;
		}

		/// <summary>
		/// Gets the amount of pending money settled within this payment - main currency
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static decimal GetTotalPendingReceivedMoneyMainCurrency(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot set the pending received money for a null device");
			}
			RalvaRioReceivedPaymentsList list = GetPendingReceivedMoney(device);
			if (list == null)
			{
				return 0;
			}
			return list.TotalMainCurrency;
		}

		/// <summary>
		/// Gets the amount of pending money settled within this payment - other currency
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static decimal GetTotalPendingReceivedMoneySecondaryCurrency(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot set the pending received money for a null device");
			}
			RalvaRioReceivedPaymentsList list = GetPendingReceivedMoney(device);
			if (list == null)
			{
				return 0;
			}
			return list.TotalSecondaryCurrency;
		}

		/// <summary>
		/// Sets currency for money to received from customer
		/// </summary>
		/// <param name="device"></param>
		/// <param name="targetCurrency"></param>
		/// <returns></returns>
		public static void SetPendingReceivedMoneyCurrency(
			this Due_OrderManDevice device, RalvaRioReceivedMoneyCurrency? targetCurrency)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot set the pending received money target for a null device");
			}
			device.PropertyBag["PendingReceivedMoneyCurrency"] = targetCurrency;
		}

		/// <summary>
		/// Gets the total money value necessary to setle down all of the received
		/// money
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static decimal GetTotalMoneyToTakeFromCustomer(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot get the money to take from customer for a null device");
			}
			return Due_MathUtils.ToDecimalNotNullable(device.PropertyBag["TotalMoneyToTakeFromCustomer"], 0);
		}

		/// <summary>
		/// Sets the total money to take from customer
		/// </summary>
		/// <param name="device"></param>
		/// <param name="moneyValue"></param>
		public static void SetTotalMoneyToTakeFromCustomer(this Due_OrderManDevice device, decimal moneyValue)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot set the money to take from customer for a null device");
			}
			device.PropertyBag["TotalMoneyToTakeFromCustomer"] = moneyValue;
		}

		/// <summary>
		/// Gets currency for money to received from customer
		/// </summary>
		/// <param name="device"></param>
		/// <returns></returns>
		public static RalvaRioReceivedMoneyCurrency? GetPendingReceivedMoneyCurrency(this Due_OrderManDevice device)
		{
			if (device == null)
			{
				throw new ArgumentNullException("device", "Cannot set the pending received money target for a null device");
			}
			return (RalvaRioReceivedMoneyCurrency?)device.PropertyBag["PendingReceivedMoneyCurrency"];
		}
	}
}
