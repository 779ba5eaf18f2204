using System;
using System.Collections;
using System.Collections.Generic;
using Due.EasyPos.Documenti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.Sys;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento
{
	public sealed class RalvaRioStampaDocumentoGUIShow : RalvaRioStampaDocumentoGUIBase
	{
		#region Lazy properties

		private Due_OrderManMoneyManager _lazyMoneyManager;
		public Due_OrderManMoneyManager MoneyManager
		{
			get
			{
				if (_lazyMoneyManager == null)
				{
					_lazyMoneyManager = Due_ManagersPool.GetManager<Due_OrderManMoneyManager>();
				}

				return _lazyMoneyManager;
			}
		}

		public bool CanPrintDocumentWithInsufficientPayment
		{
			get { return GetAbsoluteSetting("CanPrintDocumentWithInsufficientPayment", false); }
		}

		#endregion Lazy properties

		/// <summary>
		/// Renders the document printing page
		/// </summary>
		/// <param name="device"></param>
		/// <param name="msg"></param>
		/// <param name="parameters"></param>
		/// <returns></returns>
		public override bool Execute(Due_OrderManDevice device, String msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			// Ignore request if rendering is not enabled
			if (!device.RenderingEnabled)
			{
				return false;
			}

			// A payment can be made only if a valid comanda is there
			if (device.Comanda == null)
			{
				return false;
			}

			RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

			// Gets settings
			Int32 windowWidth = Due_HashtableUtils.SafeGet(parameters, Display.WidthParameterName, 160);
			Int32 windowHeight = Due_HashtableUtils.SafeGet(parameters, Display.HeightParameterName, 160);

			// Prepare title and content values
			string titleValue = GetLocalizedString("Title");
			int currentYPos = 17;
			int buttonHeight = 8;

			// position for 10 options
			int firstButtonLeftX = 78;
			int FirstButtonRightX = 2;
			int SecondButtonLeftX = 84;

			// position for 5 options
			currentYPos = 61;


			// Shows page title
			Display.MessageWindow(titleValue);

			// Renders display headings
			RenderHeadings(device, windowWidth);

			Display.FontProp(device, 1, 0, 4);

			// render a spliter for the entry
			RenderVerticalSplitter();

			// render the money label subtitle if current mode has an input for money
			// entry
			RenderCachePayingMode(device, windowWidth);

			// render the prepayed code label subtitle if current mode has an input for
			// prepayed code entry
			RenderPrePayedPayingMode(device, windowWidth);

			// render the credit card label subtitle if current mode has an input for
			// credit card entry
			RenderCreditCardPayingMode(device, windowWidth);

			// Renders a horizontal line 
			Display.RenderHorizontalLine(windowWidth, 73);

			Display.FontProp(device, 1, 1, 4);

			// print are printable only if a table is there, otherwise you'll just see
			// a message that at least the table must be opened first
			if (device.Tavolo != null)
			{
				if (ComandaManager == null)
				{
					throw new InvalidOperationException("Cannot show without a valid ComandaManager");
				}

				zennoLia.Comanda comandaInTavolo = device.Tavolo.LoadComanda(DAL.Listino);

				// Shows buttons. In case of error shows the error message instead
				try
				{
					if (DocumentsManager == null)
					{
						throw new InvalidOperationException("Cannot show without a valid DocumentsManager");
					}

					// Checks if there's a blocked comanda within tavolo being overwritten so that we create a new one
					DocumentsManager.CheckHasBlockedRows(device, comandaInTavolo);

					if (
						CanPrintDocumentWithInsufficientPayment ||
						Due_MathUtils.IsMoneyBiggerOrEqual(
							RalvaRioStampaDocumentoUtils.GetTotalPendingReceivedMoneyMainCurrency(device),
							RalvaRioStampaDocumentoUtils.GetTotalMoneyToTakeFromCustomer(device)))
					{
						// Creates a button for each available document type by the documents
						// manager. Buttons are shown two per row
						List<Due_DocumentType> documentTypes = DocumentsManager.DocumentTypes;
						for (int i = 0; i < documentTypes.Count; i++)
						{
							Due_DocumentType documentType = documentTypes[i];
							if (SecurityManager.CheckUserPermission("StampaDocumento" + documentType.PermissionKey, device.User.ID))
							{
								// show first item in the left column, show second item
								// in the second column and the third one in the first
								// column again on the next row
								if (i % 2 == 0)
								{
									Display.AddButton(windowWidth, BUTTON_SELECT_TIPO_KEY + i, DocumentsManager.GetDocumentDescription(documentType),
									                  FirstButtonRightX, firstButtonLeftX + i * buttonHeight, 0);
								}
								else
								{
									Display.AddButton(windowWidth, BUTTON_SELECT_TIPO_KEY + i, DocumentsManager.GetDocumentDescription(documentType),
									                  SecondButtonLeftX, firstButtonLeftX + (i - 1) * buttonHeight, 0);
								}
							}
						}
					}
				}
                catch (Exception e)
                {
                    Display.FontProp(device, 1, 0, 0);
                    Display.RenderMessage(e.Message, false, 2, currentYPos + 20);
                    Display.FontProp(device, 1, 1, 4);
                }
			}

			// Renders back button
			currentYPos = 127;
			Display.AddButton(windowWidth, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString("GoBack"), 90, currentYPos, 0);

			// Now enable touch input
			Display.TouchEnable();

			return true;
		}

		/// <summary>
		/// Renders the cash label and the buttons to set the received cash money
		/// </summary>
		/// <param name="device"></param>
		/// <param name="windowWidth"></param>
		private void RenderCachePayingMode(Due_OrderManDevice device, int windowWidth)
		{
			// Renders the money header label
			Display.RenderMessage(GetLocalizedString("Cash"), false, 100, 0);

			// Create the button to set received money
			Display.AddButton(windowWidth, BUTTON_SET_RECEIVED_MONEY_CASH,
			                  string.Format(GetLocalizedString("SetReceivedMoney"), MoneyManager.MoneySymbol),
			                  100, 8, 0);

			// Create the button to set money for second currency
			if (MoneyManager.ShowDoubleMoneyValues)
			{
				Display.AddButton(windowWidth, BUTTON_SET_RECEIVED_MONEY_CASH2,
				                  string.Format(GetLocalizedString("SetReceivedMoney2"), MoneyManager.MoneySymbol2),
				                  130, 8, 0);
			}
		}

		/// <summary>
		/// Renders the fidelity label and the buttons to enter or create a fidelity code
		/// </summary>
		/// <param name="device"></param>
		/// <param name="windowWidth"></param>
		private void RenderPrePayedPayingMode(Due_OrderManDevice device, int windowWidth)
		{
			// Renders the fidelity header label
			Display.RenderMessage(GetLocalizedString("Fidelity"), false, 100, 24);

			// Create the button to enter the fidelity code
			Display.AddButton(windowWidth, BUTTON_SET_RECEIVED_MONEY_FIDELITY,
			                  string.Format(GetLocalizedString("FidelityCode"), MoneyManager.MoneySymbol),
			                  100, 32, 0);

			// Create the button to create a fidelity
			Display.AddButton(windowWidth, BUTTON_CREATE_FIDELITY,
			                  string.Format(GetLocalizedString("CreateFidelity"), MoneyManager.MoneySymbol2),
			                  130, 32, 0);
		}

		/// <summary>
		/// Renders the credit card label and the button to set the money received by credit card
		/// </summary>
		/// <param name="device"></param>
		/// <param name="windowWidth"></param>
		private void RenderCreditCardPayingMode(Due_OrderManDevice device, int windowWidth)
		{
			// Renders the credit card header label
			Display.RenderMessage(GetLocalizedString("CreditCard"), false, 100, 48);

			// Create the button to set received money
			Display.AddButton(windowWidth, BUTTON_SET_RECEIVED_MONEY_CREDIT_CARD,
			                  string.Format(GetLocalizedString("SetReceivedMoney"), MoneyManager.MoneySymbol),
			                  100, 56, 0);
		}

		/// <summary>
		/// Renders a vertical spliter line that separates the entry in two
		/// </summary>
		private void RenderVerticalSplitter()
		{
			Display.poly(1, MelviTro.ToPolyString(new[] { 95, 00, 95, 72 }));
		}

		/// <summary>
		/// Renders the money totals, the received money and the remaining or missing money
		/// </summary>
		/// <param name="device"></param>
		/// <param name="windowWidth"></param>
		private void RenderHeadings(Due_OrderManDevice device, int windowWidth)
		{
			Display.SetGraphicLocation(0, 1);

			decimal totalMoney = device.GetTotalMoneyToTakeFromCustomer();
			if (MoneyManager.ShowDoubleMoneyValues)
			{
				Display.FontProp(device, 1, 0, 4);

				Display.RenderMessage(GetLocalizedString("EntriesResume") + '\r');

				string moneyToBePrintedA = string.Empty;
				moneyToBePrintedA += RenderMoneyHeadings(device, windowWidth, totalMoney);
				moneyToBePrintedA += '\r';
				moneyToBePrintedA += '\r';

				decimal totalMoney2 = device.GetTotalMoneyToTakeFromCustomer()*
				                      MoneyManager.MoneyConversionFactor;
				moneyToBePrintedA += RenderMoneyHeadings2(device, windowWidth, totalMoney2);

				Display.RenderMessage(moneyToBePrintedA);
			}
			else
			{
				Display.FontProp(device, 1, 20, 4);

				string moneyToBePrintedA = RenderMoneyHeadingsBig(device, windowWidth, totalMoney);
				Display.RenderMessage(moneyToBePrintedA);
			}
		}

		/// <summary>
		/// Gets the money headings
		/// </summary>
		/// <returns></returns>
		private string RenderMoneyHeadings(Due_OrderManDevice device, int windowWidth, decimal totalMoney)
		{
			string toRet = string.Format(GetLocalizedString("TitleTotal"),
			                             Due_MathUtils.ToMoney_00(totalMoney),
			                             MoneyManager.MoneySymbol);

			decimal totalPendingReceivedMoney = device.GetTotalPendingReceivedMoneyMainCurrency();
			int pendingReceivedMoneyCount = device.GetCountPendingReceivedMoney();
			if (totalPendingReceivedMoney > 0)
			{
				toRet += '\r';
				toRet += " " + pendingReceivedMoneyCount +
				         string.Format(GetLocalizedString("ReceivedMoney"),
				                       Due_MathUtils.ToMoney_00(totalPendingReceivedMoney),
				                       MoneyManager.MoneySymbol);

				toRet += '\r';
				decimal differenceMoney = totalPendingReceivedMoney - totalMoney;

				if (differenceMoney > 0)
				{
					toRet += string.Format(GetLocalizedString("RemainingMoney"),
					                       Due_MathUtils.ToMoney_00(differenceMoney),
					                       MoneyManager.MoneySymbol);
				}
				else
				{
					toRet += string.Format(GetLocalizedString("MissingMoney"),
					                       Due_MathUtils.ToMoney_00(-differenceMoney),
					                       MoneyManager.MoneySymbol);
				}
			}

			return toRet;
		}

		/// <summary>
		/// Gets the money headings
		/// </summary>
		/// <returns></returns>
		private string RenderMoneyHeadingsBig(Due_OrderManDevice device, int windowWidth, decimal totalMoney)
		{
			string toRet = string.Format(GetLocalizedString("TitleTotalBig"),
			                             Due_MathUtils.ToMoney_00(totalMoney),
			                             MoneyManager.MoneySymbol);

			decimal totalPendingReceivedMoney = device.GetTotalPendingReceivedMoneyMainCurrency();
			int pendingReceivedMoneyCount = device.GetCountPendingReceivedMoney();
			if (totalPendingReceivedMoney > 0)
			{
				toRet += '\r';
				toRet += " " + pendingReceivedMoneyCount +
				         string.Format(GetLocalizedString("ReceivedMoneyBig"),
				                       Due_MathUtils.ToMoney_00(totalPendingReceivedMoney),
				                       MoneyManager.MoneySymbol);

				toRet += '\r';
				decimal differenceMoney = totalPendingReceivedMoney - totalMoney;

				if (differenceMoney > 0)
				{
					toRet += string.Format(GetLocalizedString("RemainingMoneyBig"),
					                       Due_MathUtils.ToMoney_00(differenceMoney),
					                       MoneyManager.MoneySymbol);
				}
				else
				{
					toRet += string.Format(GetLocalizedString("MissingMoneyBig"),
					                       Due_MathUtils.ToMoney_00(-differenceMoney),
					                       MoneyManager.MoneySymbol);
				}
			}

			return toRet;
		}

		/// <summary>
		/// Gets the money headings for the secondary currency
		/// </summary>
		/// <returns></returns>
		private string RenderMoneyHeadings2(Due_OrderManDevice device, int windowWidth, decimal totalMoney2)
		{
			string toRet = string.Format(GetLocalizedString("TitleTotal2"),
			                             Due_MathUtils.ToMoney_00(totalMoney2),
			                             MoneyManager.MoneySymbol2);

			decimal totalPendingReceivedMoney =
				device.GetTotalPendingReceivedMoneySecondaryCurrency();
			int pendingReceivedMoneyCount = device.GetCountPendingReceivedMoney();
			if (totalPendingReceivedMoney > 0)
			{
				toRet += '\r';
				toRet += " " + pendingReceivedMoneyCount +
				         string.Format(GetLocalizedString("ReceivedMoney"),
				                       Due_MathUtils.ToMoney_00(totalPendingReceivedMoney),
				                       MoneyManager.MoneySymbol2);

				toRet += '\r';
				decimal differenceMoney = totalPendingReceivedMoney - totalMoney2;

				if (differenceMoney > 0)
				{
					toRet += string.Format(GetLocalizedString("RemainingMoney"),
					                       Due_MathUtils.ToMoney_00(differenceMoney),
					                       MoneyManager.MoneySymbol2);
				}
				else
				{
					toRet += string.Format(GetLocalizedString("MissingMoney"),
					                       Due_MathUtils.ToMoney_00(-differenceMoney),
					                       MoneyManager.MoneySymbol2);
				}
			}

			return toRet;
		}
	}
}
