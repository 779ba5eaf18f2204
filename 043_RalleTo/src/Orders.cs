/*
 * Imports shop orders read through the PrestaSharp web-service factories into a local SQL Server
 * database. The two public ProcessOrders overloads differ only in the filter they pass to
 * ProcessOrderFilter. That method walks each remote order and resolves its customer, addresses,
 * state, country, carrier and payment type. It then writes the order header, its detail lines, a
 * shipping line and an optional discount line, and records each remote-to-local key pair through
 * Util_AssKey. Errors for one order are collected and rethrown together after the loop. When
 * moduloPanifici is set, valorizzaQTAeUM rewrites the units and quantities of each detail row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PrestaSharp;
using PrestaSharp.Factories;
using PrestaSharp.Entities;
using System.Data.SqlClient;
using System.Data;

namespace RalleTo
{
    /// <summary>
    /// Every factory and SQL call in this class reads the credentials, the connection string and
    /// the language id from instance fields. The class keeps no other state between calls, so one
    /// instance can run several imports one after another.
    /// </summary>
    public class Orders
    {

        /// <summary>
        /// Default endpoint, credentials and connection string. The only constructor overwrites all
        /// four, so these values are never used by an instance.
        /// </summary>
        string BaseUrl = "http://ecommerce.example/TestApi/api";
        string Account = "YOUR_API_KEY";
        string Password = "";
        string ConnectionStringDB = "Data Source=db-server.example\\SQLEXPRESS_DEV;Initial Catalog=DD_CALVAVIA_INTERFACE;Integrated Security=True";
        /// <summary>
        /// Language id used to pick one entry from a country's multilingual name list when the
        /// country name is sent to the database.
        /// </summary>
        private long defaultLanguageId;


        /// <summary>
        /// Copies the web-service endpoint, the key and secret, the database connection string and
        /// the language id into fields that every later call reads.
        /// </summary>
        public Orders(string P_BaseUrl, string P_Account, string P_SecretKey, string DB_ConnectionString, long defaultLanguageId)
        {
            BaseUrl = P_BaseUrl;
            Account = P_Account;
            Password = P_SecretKey;
            ConnectionStringDB = DB_ConnectionString;
            this.defaultLanguageId = defaultLanguageId;

        }

        /// <summary>
        /// Appends an order_history entry that moves a remote order to a new state on behalf of an
        /// employee. The three strings go through Convert.ToInt64, so non-numeric text throws
        /// FormatException and a null string becomes 0.
        /// </summary>
        public void SetOrder(string order_id, string order_state, string id_employee)
        {
            var factory = new OrderHistoryFactory(BaseUrl, Account, Password);
            var filters = new Dictionary<string, string>();
            filters.Add("id_order", order_id);

            var x = factory.GetByFilter(filters);
            var oh = new order_history();
            oh.id_employee = Convert.ToInt64(id_employee);
            oh.id_order = Convert.ToInt64(order_id);
            oh.id_order_state = Convert.ToInt64(order_state);
            // Add posts the new history record to the web service, which is what changes the
            // order's state remotely.
            var xy = factory.Add(oh);
        }

    
        /// <summary>
        /// Builds a filter value of the form [from,to], with both ends formatted as yyyy-MM-dd. The
        /// time of day is dropped, so the range covers whole days.
        /// </summary>
        public void ProcessOrders(DateTime from, DateTime to, Boolean mustBillToAThirdParty, int? thirdPartyCustomerIdForBilling, int? thirdPartyCustomerAddressIdForBilling, Boolean overwriteOrders, String b2b, bool? moduloPanifici)
        {
            ProcessOrderFilter(string.Format("[{0},{1}]", from.ToString("yyyy-MM-dd"), to.ToString("yyyy-MM-dd")), mustBillToAThirdParty, thirdPartyCustomerIdForBilling, thirdPartyCustomerAddressIdForBilling, overwriteOrders, b2b, moduloPanifici);
        }

        /// <summary>
        /// Passes a null interval, which makes ProcessOrderFilter fetch every order instead of
        /// filtering by date.
        /// </summary>
        public void ProcessOrders( Boolean mustBillToAThirdParty, int? thirdPartyCustomerIdForBilling, int? thirdPartyCustomerAddressIdForBilling, Boolean overwriteOrders, String b2b, bool? moduloPanifici)
        {
            ProcessOrderFilter(null, mustBillToAThirdParty, thirdPartyCustomerIdForBilling,thirdPartyCustomerAddressIdForBilling, overwriteOrders, b2b, moduloPanifici);
        }


        /// <summary>
        /// Each flag steers one part of the import. mustBillToAThirdParty replaces the customer and
        /// invoice address with the supplied third-party ids. overwriteOrders re-imports orders
        /// that are already mapped. b2b controls whether known customers and addresses are
        /// rewritten. moduloPanifici switches to the alternate header procedure and the unit
        /// conversion. A failure inside one order does not stop the others.
        /// </summary>
        private void ProcessOrderFilter(String DateTimeInterval, Boolean mustBillToAThirdParty, int? thirdPartyCustomerIdForBilling, int? thirdPartyCustomerAddressIdForBilling, Boolean overwriteOrders, String b2b, bool? moduloPanifici)
        {
            bool isEdited = false;
            // Turning null into false lets every later moduloPanifici.Value and == false test run
            // without an InvalidOperationException.
            moduloPanifici = moduloPanifici ?? false;
            // The data context is created outside the try so that the finally block can dispose it
            // whether the import succeeds or throws.
            DataClassesCalvaViaDataContext db = new DataClassesCalvaViaDataContext(ConnectionStringDB);
            try
            {
            var factory = new OrderFactory(BaseUrl, Account, Password);
            List<order> ordersList;

            // A null interval comes only from the parameterless overload and loads all orders.
            if (DateTimeInterval == null)
                ordersList = factory.GetAll();
            else
            {
                // By default the interval filters on the update date. Bakery mode filters on the
                // creation date instead, so later edits do not pull an order back in.
                var dateUpdString = "date_upd";
                try
                {
                    if ( moduloPanifici.Value)
                        dateUpdString = "date_add";
                }
                catch { }

                // The single filter entry maps the chosen date field to the bracketed interval
                // built by the caller.
                var filter = new Dictionary<string, string>() { { dateUpdString, DateTimeInterval } };
                ordersList = factory.GetByFilter(filter);
            }


            // un ordine non importato non ferma gli altri, ma l'errore arriva al chiamante alla fine
            var orderErrors = new List<Exception>();
            // Each order is handled inside its own try, so a failure leaves earlier orders already
            // written and moves on to the next one.
            foreach (var order in ordersList)
            {
                try
                {

                    // The order with remote id 1 is always skipped.
                    if (order.id == 1)
                        continue;

                    //Defining customer who made the order
                    var idOrderPresta = Util_AssKey.GetLocalIDFromRemoteID_orNull(order.id, Util_AssKey.EntityType.Order, this.ConnectionStringDB);
                    // The local id is an int?, so isEdited is simply whether a local order mapping
                    // already exists. It later decides how the status code is set.
                    isEdited = idOrderPresta == null ? false : idOrderPresta.HasValue == true ? true : false;

                    // Without overwrite, orders that were already imported with a positive local
                    // id are skipped. With overwrite, the existing local id is kept and passed by
                    // ref to the header procedure.
                    if (overwriteOrders == false && idOrderPresta.HasValue && idOrderPresta.Value > 0)
                        continue;

                    var customerFactory = new CustomerFactory(BaseUrl, Account, Password);
                    var filters = new Dictionary<string, string>();
                    filters.Add("id", order.id_customer.ToString());
                    // First throws when the customer filter returns nothing, which fails only this
                    // order.
                    var customer = customerFactory.GetByFilter(filters).First();

                    string deliveryAddressFinalName = string.Empty;

                    var deliveryFactory = new AddressFactory(BaseUrl, Account, Password);
                    var filtersDel = new Dictionary<string, string>();
                    filtersDel.Add("id", order.id_address_delivery.ToString());
                    var invoiceFactory = new AddressFactory(BaseUrl, Account, Password);
                    var filterInv = new Dictionary<string, string>();
                    filterInv.Add("id", order.id_address_invoice.ToString());
                    address deliveryAddress_ = null;
                    address invoiceAddress_ = null;

                    // The address lookups swallow errors, leaving the address null. Later code
                    // then either skips fields inside its own try or fails the order where no try
                    // is present.
                    try
                    {
                        deliveryAddress_ = deliveryFactory.GetByFilter(filtersDel).First();
                    }
                    catch (Exception) { }

                    try
                    {
                        invoiceAddress_ = invoiceFactory.GetByFilter(filterInv).First();
                    }
                    catch (Exception) { }

                    var countryFactory = new CountryFactory(BaseUrl, Account, Password);
                    var stateFactory = new StateFactory(BaseUrl, Account, Password);

                    state deliveryState = null;
                    state invoiceState = null;

                    // A null address makes the .id_state access throw. The empty catch leaves the
                    // state null, and the ISO code is then sent as null.
                    try
                    {
                        deliveryState = stateFactory.Get(deliveryAddress_.id_state);
                    }
                    catch (Exception) { }

                    try
                    {
                        invoiceState = stateFactory.Get(invoiceAddress_.id_state);
                    }
                    catch (Exception) { }

                    country countryD = null;
                    // The country is fetched only for a known address. A failing Get here is not
                    // caught locally, so it fails the whole order.
                    if (deliveryAddress_ != null)
                        countryD = countryFactory.Get(Convert.ToInt64(deliveryAddress_.id_country));
                    country countryI = null;
                    if (invoiceAddress_ != null)
                        countryI = countryFactory.Get(Convert.ToInt64(invoiceAddress_.id_country));

                    string invoiceCountryName = null;
                    string deliveryCountryName = null;

                    try
                    {

                        // Both names are read in one try. If the delivery country is null, the
                        // exception also skips the invoice name, leaving both null.
                        deliveryCountryName = countryD.name.Where(ln => ln.id == this.defaultLanguageId).Select(ln => ln.Value).FirstOrDefault();
                        invoiceCountryName = countryI.name.Where(ln => ln.id == this.defaultLanguageId).Select(ln => ln.Value).FirstOrDefault();
                    }
                    catch (Exception) { }


                    int? localCustomerId = null;
                    // The remote customer id is cast to int and looked up under the entity name
                    // "customer" in the association table.
                    int webId = (int)customer.id.Value;
                    localCustomerId = GetLocalIdBy(webId, "customer", ConnectionStringDB);
                    bool customerExists = localCustomerId.HasValue ? true : false;
                    // With third-party billing, the configured customer id is used and no customer
                    // record is written. In bakery mode no customer is written either. Otherwise
                    // the customer is written when b2b is null or "false", or when no mapping
                    // exists yet.
                    if (mustBillToAThirdParty)
                        localCustomerId = thirdPartyCustomerIdForBilling;
                    else if (moduloPanifici == false)
                    {
                        if (b2b == null || b2b == "false" || !customerExists)
                        {
                            int? OurReferenceToTheCustomerFromHimself = Util_AssKey.GetLocalIDFromRemoteID_orNull(customer.id, Util_AssKey.EntityType.Customer, this.ConnectionStringDB);
                            // The customer record is filled from the invoice address. If that
                            // address failed to load, the dereference throws and the order is
                            // recorded as failed. localCustomerId is passed by ref to the
                            // procedure.
                            db.setCliente(ref localCustomerId, string.Format("{0} {1}", customer.firstname, customer.lastname), customer.company, invoiceAddress_.address1, invoiceAddress_.postcode, invoiceAddress_.city, invoiceState != null ? invoiceState.iso_code : null, invoiceCountryName, invoiceAddress_.vat_number, invoiceAddress_.dni, null, invoiceAddress_.phone, invoiceAddress_.phone_mobile, customer.email, customer.website, customer.note, null, null, null, string.Empty);
                            // Records the remote-to-local customer pair so that later lookups
                            // resolve the same local record.
                            Util_AssKey.CreateAssociation(customer.id, localCustomerId, Util_AssKey.EntityType.Customer, this.ConnectionStringDB);
                        }
                    }


                    int? idIndirizzoD = null;
                    try
                    {
                        int? OurReferenceToTheCustomerAdressFromHimself = Util_AssKey.GetLocalIDFromRemoteID_orNull(deliveryAddress_.id, Util_AssKey.EntityType.Address, this.ConnectionStringDB);
                    }
                    catch (Exception) { }



                    // Builds the recipient name. Names "A" and "B" with company "C" give "A B -
                    // C". A blank first name gives "B" after Trim. With no names, only the company
                    // is used. With nothing at all, the literal placeholder "DATI NON INSERITI" is
                    // used.
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deliveryAddress_.firstname) || !string.IsNullOrWhiteSpace(deliveryAddress_.lastname))
                        {
                            deliveryAddressFinalName = string.Format("{0} {1}", deliveryAddress_.firstname, deliveryAddress_.lastname).Trim();
                            if (!string.IsNullOrWhiteSpace(deliveryAddress_.company))
                                deliveryAddressFinalName = string.Format("{0} - {1}", deliveryAddressFinalName, deliveryAddress_.company);
                        }
                        else
                            if (!string.IsNullOrWhiteSpace(deliveryAddress_.company))
                            deliveryAddressFinalName = deliveryAddress_.company;
                        else
                            deliveryAddressFinalName = "DATI NON INSERITI";
                    }
                    catch (Exception) { }


                    // Joins the phone numbers with " - " only when both are present and differ.
                    // Phone "1" and mobile "2" give "1 - 2". Equal numbers give "1". A mobile
                    // number alone gives "2". A null address leaves the string empty.
                    var deliveryAddressTelephones = string.Empty;

                    var phoneAndMobileDiffer = true;
                    try
                    {
                        phoneAndMobileDiffer = (!string.IsNullOrWhiteSpace(deliveryAddress_.phone) && !string.IsNullOrWhiteSpace(deliveryAddress_.phone_mobile)) &&
                                               !(deliveryAddress_.phone.Equals(deliveryAddress_.phone_mobile));

                        if (!string.IsNullOrWhiteSpace(deliveryAddress_.phone))
                            deliveryAddressTelephones = deliveryAddress_.phone;

                        if (phoneAndMobileDiffer)
                            deliveryAddressTelephones += " - ";

                        if (!string.IsNullOrWhiteSpace(deliveryAddress_.phone_mobile))
                            if (!deliveryAddress_.phone_mobile.Equals(deliveryAddress_.phone))
                                deliveryAddressTelephones += deliveryAddress_.phone_mobile;

                    }
                    catch (Exception) { }

                    // Picks the owner of the delivery address: the third-party id, or the mapped
                    // local customer. A failure here also skips the address-id lookup below, since
                    // both sit in the same try.
                    int? deliveryAddressIDCliente = null;
                    try
                    {
                        if (mustBillToAThirdParty)
                            deliveryAddressIDCliente = thirdPartyCustomerIdForBilling;
                        else
                            deliveryAddressIDCliente = Util_AssKey.GetLocalIDFromRemoteID(customer.id, Util_AssKey.EntityType.Customer, this.ConnectionStringDB);

                        webId = (int)deliveryAddress_.id.Value;
                        // Addresses are looked up under the entity name "addresses". A null result
                        // means the delivery address has not been imported yet.
                        idIndirizzoD = GetLocalIdBy(webId, "addresses", ConnectionStringDB);
                    }
                    catch (Exception)
                    {
                    }

                    // In non-bakery mode the delivery address is written when b2b is null or the
                    // address is unmapped. Unlike the customer step, b2b == "false" does not force
                    // a rewrite here.
                    if (moduloPanifici == false)
                    {
                        if (b2b == null || (idIndirizzoD.HasValue == false))
                        {

                            // The VAT number is sent when present, otherwise the dni field. A null
                            // delivery address throws here and fails the order.
                            db.setIndirizzo(ref idIndirizzoD, deliveryAddressIDCliente, deliveryAddressFinalName, deliveryAddress_.address1, deliveryAddress_.postcode, deliveryAddress_.city, deliveryState != null ? deliveryState.iso_code : null, deliveryCountryName, string.IsNullOrWhiteSpace(deliveryAddress_.vat_number) ? deliveryAddress_.dni : deliveryAddress_.vat_number, deliveryAddressTelephones);
                            Util_AssKey.CreateAssociation(deliveryAddress_.id, idIndirizzoD, Util_AssKey.EntityType.Address, this.ConnectionStringDB);

                            // The new address becomes the customer's default only when the
                            // customer has none yet. HasDefaultAddress is not guarded, so a
                            // database error fails the order.
                            var hasDefaultAddress = this.HasDefaultAddress(deliveryAddressIDCliente);
                            if (hasDefaultAddress == false)
                            {
                                this.SetDefaultAddress(deliveryAddressIDCliente, idIndirizzoD);
                            }
                        }
                    }

                    // The invoice address is the configured third-party address, or the mapped or
                    // newly written local address outside bakery mode. In bakery mode it stays
                    // null.
                    int? invoiceAddressIDDest = null;
                    if (mustBillToAThirdParty)
                        invoiceAddressIDDest = thirdPartyCustomerAddressIdForBilling;
                    else if ( moduloPanifici == false)
                    {
                        int? OurReferenceToTheCustomerAdressFromHimself_ = Util_AssKey.GetLocalIDFromRemoteID_orNull(invoiceAddress_.id, Util_AssKey.EntityType.Address, this.ConnectionStringDB);

                        string invoiceAddressFinalName = string.Empty;
                        if (!string.IsNullOrWhiteSpace(invoiceAddress_.firstname) || !string.IsNullOrWhiteSpace(invoiceAddress_.lastname))
                        {
                            invoiceAddressFinalName = string.Format("{0} {1}", invoiceAddress_.firstname, invoiceAddress_.lastname).Trim();
                            if (!string.IsNullOrWhiteSpace(invoiceAddress_.company))
                                invoiceAddressFinalName = string.Format("{0} - {1}", invoiceAddressFinalName, invoiceAddress_.company);
                        }
                        else
                            if (!string.IsNullOrWhiteSpace(invoiceAddress_.company))
                            invoiceAddressFinalName = invoiceAddress_.company;
                        else
                            invoiceAddressFinalName = "DATI NON INSERITI";

                        var invoiceAddressTelephones = string.Empty;

                        // Same phone-joining rule as for the delivery address. Here there is no
                        // try, so a null invoice address fails the order.
                        bool phoneAndMobileDiffer2 = (!string.IsNullOrWhiteSpace(invoiceAddress_.phone) && !string.IsNullOrWhiteSpace(invoiceAddress_.phone_mobile)) &&
                                                        !(invoiceAddress_.phone.Equals(invoiceAddress_.phone_mobile));

                        if (!string.IsNullOrWhiteSpace(invoiceAddress_.phone))
                            invoiceAddressTelephones = invoiceAddress_.phone;

                        if (phoneAndMobileDiffer2)
                            invoiceAddressTelephones += " - ";

                        if (!string.IsNullOrWhiteSpace(invoiceAddress_.phone_mobile))
                            if (!invoiceAddress_.phone_mobile.Equals(invoiceAddress_.phone))
                                invoiceAddressTelephones += invoiceAddress_.phone_mobile;

                        // Looks up the invoice address under "addresses". It is written when b2b
                        // is null or the address is unmapped, mirroring the delivery step.
                        webId = (int)invoiceAddress_.id.Value;
                        invoiceAddressIDDest = GetLocalIdBy(webId, "addresses", ConnectionStringDB);
                        if (b2b == null || invoiceAddressIDDest.HasValue == false)
                        {
                            db.setIndirizzo(ref invoiceAddressIDDest, Util_AssKey.GetLocalIDFromRemoteID(customer.id, Util_AssKey.EntityType.Customer, this.ConnectionStringDB), invoiceAddressFinalName, invoiceAddress_.address1, invoiceAddress_.postcode, invoiceAddress_.city, invoiceState != null ? invoiceState.iso_code : null, invoiceCountryName, string.IsNullOrWhiteSpace(invoiceAddress_.vat_number) ? invoiceAddress_.dni : invoiceAddress_.vat_number, invoiceAddressTelephones);
                            Util_AssKey.CreateAssociation(invoiceAddress_.id, invoiceAddressIDDest, Util_AssKey.EntityType.Address, this.ConnectionStringDB);
                        }
                    }

                    // The carrier is fetched by id and written by name, reusing any existing
                    // mapping passed by ref. Any failure is ignored, and the carrier id stays null
                    // in the header.
                    try
                    {
                        var carrierFactory = new CarrierFactory(BaseUrl, Account, Password);
                        var filterCarriers = new Dictionary<string, string>();
                        filterCarriers.Add("id", order.id_carrier.ToString());
                        var carrier = carrierFactory.GetByFilter(filterCarriers).First();
                        var idCarrier_ = Util_AssKey.GetLocalIDFromRemoteID_orNull(carrier.id, Util_AssKey.EntityType.Carrier, this.ConnectionStringDB);

                        db.setCorriere(ref idCarrier_, carrier.name);
                        Util_AssKey.CreateAssociation(carrier.id, idCarrier_, Util_AssKey.EntityType.Carrier, this.ConnectionStringDB);
                    }
                    catch (Exception) { }

                    // The payment type is matched by the order's payment text. An existing match
                    // supplies its first ID, otherwise a new type is created and its id comes back
                    // by ref. Errors leave it null.
                    int? idPagamento_ = null;
                    try
                    {
                        IEnumerable<getTipologiaPagamentoResult> tipologiaPagamento = db.getTipologiaPagamento(order.payment);
                        if (tipologiaPagamento.Any())
                            idPagamento_ = db.getTipologiaPagamento(order.payment).First().ID;
                        else
                            db.setTipologiaPagamento(ref idPagamento_, order.payment);
                    }
                    catch (Exception)
                    {
                    }

           

                    // Fallback customer id for the header, used when localCustomerId was not set
                    // above.
                    int? idCliente_ = null;
                    if (mustBillToAThirdParty)
                        idCliente_ = thirdPartyCustomerIdForBilling;
                    else
                        try { idCliente_ = Util_AssKey.GetLocalIDFromRemoteID(customer.id, Util_AssKey.EntityType.Customer, this.ConnectionStringDB); }
                        catch (Exception) { }



                    // Fallback delivery-address id taken straight from the order's delivery
                    // address mapping. It is used when idIndirizzoD is null.
                    int? idAdfrPartenza = null;
                    try { idAdfrPartenza = Util_AssKey.GetLocalIDFromRemoteID(order.id_address_delivery, Util_AssKey.EntityType.Address, this.ConnectionStringDB); } catch (Exception) { }


                    int? idCorriere = null;
                    try { idCorriere = Util_AssKey.GetLocalIDFromRemoteID(order.id_carrier, Util_AssKey.EntityType.Carrier, this.ConnectionStringDB); }
                    catch (Exception) { }

                    // Fallback invoice-address id: the third-party address, or the mapping of the
                    // order's invoice address.
                    int? idAdfrArrivo = null;
                    try
                    {
                        if (mustBillToAThirdParty)
                            idAdfrArrivo = thirdPartyCustomerAddressIdForBilling;
                        else
                            idAdfrArrivo = Util_AssKey.GetLocalIDFromRemoteID(order.id_address_invoice, Util_AssKey.EntityType.Address, this.ConnectionStringDB);
                    }
                    catch (Exception) { }


                    DateTime? dataDiConsegna_ = null;

                    #region
                    // Bakery mode copies the creation date into delivery_date and parses it with
                    // the current culture. A value that fails to parse leaves the delivery date
                    // null.
                    if (moduloPanifici.Value)
                    {
                        order.delivery_date = order.date_add;
                        DateTime dataDiConsegna;
                        if (DateTime.TryParse(order.delivery_date, out dataDiConsegna))
                            dataDiConsegna_ = dataDiConsegna;

                    }
                    #endregion
                    // New orders get status "A". An edited non-bakery order is re-read from its
                    // current state, where the delivery flag gives "S" and the deleted flag gives
                    // "C". Deleted wins because it is checked last.
                    string statusOrder = "A";
                    // aggiornamento ordine 
                    if (isEdited && (moduloPanifici == false))
                    {
                        var factoryOrder = new OrderStateFactory(BaseUrl, Account, Password);
                        var factoryStateOrder = new PrestaSharp.Factories.OrderStateFactory(BaseUrl, Account, Password);
                        // current_state.Value throws when the order has no current state, which
                        // fails the order.
                        var orderStated = factoryStateOrder.Get(order.current_state.Value);

                        if (orderStated.delivery == 1) statusOrder = "S"; // spedito
                        if (orderStated.deleted == 1) statusOrder = "C"; // eliminato


                    }

                    // Edited orders in bakery mode send a null status to the header procedure.
                    if (isEdited && (moduloPanifici.Value))
                        statusOrder = null;

                    var descOrderGift = order.gift_message;

                    #region

                    // Tax is total incl minus total excl, so 122 and 100 give 22. Each null local
                    // id falls back to its mapping-based counterpart. The bakery procedure takes
                    // the same arguments plus the remote order id as text.
                    if (moduloPanifici.Value == false)
                        db.setTestataOrdineCliente(ref idOrderPresta, localCustomerId == null ? idCliente_ : localCustomerId, idPagamento_, (int?)order.id, System.Convert.ToDateTime(order.date_add), order.total_paid_tax_excl, order.total_paid_tax_incl - order.total_paid_tax_excl,
                                                                       order.total_paid_tax_incl, null, idIndirizzoD == null ? idAdfrPartenza : idIndirizzoD, order.conversion_rate,
                                                                       idCorriere, invoiceAddressIDDest == null ? idAdfrArrivo : invoiceAddressIDDest, dataDiConsegna_, descOrderGift, statusOrder);
                    else
                       db.setTestataOrdineClientePanifici(ref idOrderPresta, localCustomerId == null ? idCliente_ : localCustomerId, idPagamento_, (int?)order.id, System.Convert.ToDateTime(order.date_add), order.total_paid_tax_excl, order.total_paid_tax_incl - order.total_paid_tax_excl,
                                                                       order.total_paid_tax_incl, null, idIndirizzoD == null ? idAdfrPartenza : idIndirizzoD, order.conversion_rate,
                                                                       idCorriere, invoiceAddressIDDest == null ? idAdfrArrivo : invoiceAddressIDDest, dataDiConsegna_, descOrderGift, statusOrder, order.id.ToString());

                    #endregion

                    // The mapping is stored before the local id is read back, because the detail
                    // and extra lines are keyed to it.
                    Util_AssKey.CreateAssociation(order.id, idOrderPresta, Util_AssKey.EntityType.Order, this.ConnectionStringDB);

                    int localOrderID = Util_AssKey.GetLocalIDFromRemoteID(order.id, Util_AssKey.EntityType.Order, this.ConnectionStringDB);

                    var orderDetailsFactory = new OrderDetailsFactory(BaseUrl, Account, Password);
                    var orderDetailsFilter = new Dictionary<string, string>() { { "id_order", order.id.ToString() } };
                    // Loads every detail line whose id_order matches the remote order.
                    var orderDetails = orderDetailsFactory.GetByFilter(orderDetailsFilter);

                    // dettaglio ordine inizio
                    int numeroRiga = 1;
                    // numeroRiga numbers the lines from 1 and ends one past the last line. With
                    // three lines, the rows are 1 to 3, shipping is 4 and the discount is 5.
                    foreach (order_detail orderDettail in orderDetails)
                    {

                        // Both mappings may be null. A null product id in bakery mode makes
                        // valorizzaQTAeUM look the product up by barcode.
                        var localOrderDetailId = Util_AssKey.GetLocalIDFromRemoteID_orNull(orderDettail.id, Util_AssKey.EntityType.OrderDetails, this.ConnectionStringDB);
                        var productId = Util_AssKey.GetLocalIDFromRemoteID_orNull(orderDettail.product_id, Util_AssKey.EntityType.articoli, this.ConnectionStringDB);

                        // The line description joins reference, name and EAN13 with " - ". Null
                        // parts become empty text.
                        string Descrizione = orderDettail.product_reference + " - " + orderDettail.product_name + " - " + orderDettail.product_ean13;
                        #region
                        // The unit price excluding tax is passed twice. The line tax is the total
                        // incl minus the total excl.
                        db.setDettaglioOrdineCliente(ref localOrderDetailId, localOrderID, productId,
                                                    orderDettail.product_ean13, orderDettail.product_quantity, orderDettail.unit_price_tax_excl, orderDettail.unit_price_tax_incl,
                                                    orderDettail.unit_price_tax_excl, numeroRiga, orderDettail.total_price_tax_incl, orderDettail.total_price_tax_excl,
                                                    orderDettail.total_price_tax_incl - orderDettail.total_price_tax_excl, Descrizione);

                        // Bakery mode then rewrites this row's units and quantities from the
                        // product's settings. Errors inside that step are swallowed.
                        if (moduloPanifici.Value)
                            this.valorizzaQTAeUM(localOrderID, localOrderDetailId, productId, orderDettail.product_ean13, orderDettail.product_quantity);

                        #endregion
                        Util_AssKey.CreateAssociation(orderDettail.id, localOrderDetailId, Util_AssKey.EntityType.OrderDetails, this.ConnectionStringDB);
                        numeroRiga++;
                    }


                    // dettaglio ordine fine

                    // spese trasporto inizio
                    try
                    {
                        #region
                        // The shipping line is mapped under the remote order id with the
                        // SpeseTrasporto entity, so a re-import reuses the same local row.
                        // Failures are ignored.
                        var idDetailOrder = Util_AssKey.GetLocalIDFromRemoteID_orNull(order.id, Util_AssKey.EntityType.SpeseTrasporto, this.ConnectionStringDB);
                        db.setDettaglioSpeseTrasportoOrdineCliente(ref idDetailOrder, Util_AssKey.GetLocalIDFromRemoteID(order.id, Util_AssKey.EntityType.Order, this.ConnectionStringDB), "Spese di trasporto",
                                                                                                            order.carrier_tax_rate, order.total_shipping_tax_excl, order.total_shipping_tax_incl
                                                                                                          , order.total_shipping_tax_excl, numeroRiga, order.total_shipping_tax_incl, order.total_shipping_tax_excl, order.total_shipping_tax_incl - order.total_shipping_tax_excl);
                        Util_AssKey.CreateAssociation(order.id, idDetailOrder, Util_AssKey.EntityType.SpeseTrasporto, this.ConnectionStringDB);
                        #endregion
                    }
                    catch (Exception)
                    { }
                    // spese trasporto fine
                    // sconto sul totale
                    numeroRiga++;
                    // A discount line is written only for a non-null, non-zero total discount
                    // including tax. It is not guarded, so a failure here fails the order.
                    if (order.total_discounts_tax_incl != null && order.total_discounts_tax_incl != 0)
                    {
                        #region
                        var idDetailOrder = Util_AssKey.GetLocalIDFromRemoteID_orNull(order.id, Util_AssKey.EntityType.ScontoSulTotale, this.ConnectionStringDB);
                        db.setDettaglioScontoSulTotaleOrdineCliente(ref idDetailOrder, Util_AssKey.GetLocalIDFromRemoteID(order.id, Util_AssKey.EntityType.Order, this.ConnectionStringDB), "Sconto sul totale",
                                                                                                                               order.total_discounts_tax_incl);
                        Util_AssKey.CreateAssociation(order.id, idDetailOrder, Util_AssKey.EntityType.ScontoSulTotale, this.ConnectionStringDB);
                        #endregion
                    }

                }
                catch (Exception exception)
                {
                    // Wraps the cause with the remote order id, so the caller can tell which
                    // orders were not imported.
                    orderErrors.Add(new Exception("Ordine " + order.id + " non importato", exception));
                }
            }
            // The errors are raised only after every order has been tried. Orders that succeeded
            // stay written.
            if (orderErrors.Count > 0)
                throw new AggregateException(orderErrors);
            }
            finally
            {
                // Runs on both the normal and the exception path.
                db.Dispose();
            }
        }

        /// <summary>
        /// Reads the product's unit settings and updates the units and quantities of one order
        /// detail row. When no product can be found, no settings row exists, or a read fails, the
        /// row is left as is.
        /// </summary>
        private void valorizzaQTAeUM(int? idOrdine, int? idDetailOrder, int? productId, string ean13p, int? quantity)
        {
            string umCQ = null;
            string umVen = null;
            int? ums = null;
            int? abs = null;
            double? cfc = null;
            var umCQorigin = string.Empty;
            var umVENorigin = string.Empty;
            // -1 marks that no converted quantity was chosen. The update below runs only for
            // results above it.
            double? qtaFinale = -1;

            try
            {
                // Without a product mapping, the product is taken from the first barcode row
                // matching the EAN13. A null EAN13 is searched as an empty string.
                if (productId == null)
                {
                    using (var connection = new SqlConnection(this.ConnectionStringDB))
                    {
                        connection.Open();
                        using (var command = connection.CreateCommand())
                        {

                            command.CommandType = CommandType.Text;
                            command.CommandText = "select idArticolo from dbo.tabBarcode where BarCode=@barCode";
                            command.Parameters.AddWithValue("@barCode", ean13p ?? string.Empty);
                            using (var reader = command.ExecuteReader())
                            {
                                if (reader.Read())
                                {
                                    productId = reader.GetInt32(0);
                                }
                            }
                        }
                    }
                }

                using (var connection = new SqlConnection(this.ConnectionStringDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {

                        command.CommandType = CommandType.Text;
                        // If productId is still null, the concatenated text ends with no value
                        // after the equals sign. The command then fails and the catch returns
                        // without changes.
                        command.CommandText = "select UM,UM2,CoeffConversione,TipoUmVen,TipoUmMag from dbo.tabArticoli where idArticolo=" + productId;
                        using (var reader = command.ExecuteReader())
                        {
                            if (reader.Read())
                            {
                                if (!reader.IsDBNull(0))
                                    umCQ = reader.GetString(0);

                                if (!reader.IsDBNull(1))
                                    umVen = reader.GetString(1);

                                if (!reader.IsDBNull(2))
                                    cfc = reader.GetDouble(2);

                                if (!reader.IsDBNull(3))
                                    ums = reader.GetInt32(3);

                                if (!reader.IsDBNull(4))
                                    abs = reader.GetInt32(4);
                            }
                            else
                                return;
                        }
                    }
                }
            }
            catch (Exception)
            {
                return;
            }

            // Nothing is updated unless the product has a primary unit.
            if (umCQ != null)
            {

                try
                {
                    // A TipoUmVen of 1 makes the primary unit the sales unit, otherwise UM2 is.
                    if (ums == 1)
                        umVENorigin = umCQ;
                    else
                        umVENorigin = umVen;

                    var qta2 = quantity.HasValue ? (double)quantity.Value : (double?)null;

                    // Without a secondary unit, only UM2 and Quantita2 are set, with the quantity
                    // left unconverted.
                    if (umVen == null)
                    {
                        this.updateRigaOrdine(idOrdine, idDetailOrder, umVENorigin, qta2);
                        return;
                    }


                    // A TipoUmMag of 1 writes the primary unit into UM, otherwise UM2 is written
                    // there.
                    if (abs == 1)
                        umCQorigin = umCQ;
                    else
                        umCQorigin = umVen;

                    // With equal units, the quantity is kept. Quantity 6 with a factor of 0.5
                    // gives 3 when the sales unit is UM and 12 when it is UM2. A null quantity or
                    // factor gives null, and null > -1 is false, so nothing is written.
                    if (umCQ == umVen)
                        qtaFinale = quantity;
                    else if (umCQ == umVENorigin)
                        qtaFinale = quantity * cfc;
                    else if (umVen == umVENorigin)
                        qtaFinale = quantity / cfc;

                    if (qtaFinale > -1)
                        this.updateRigaOrdine(idOrdine, idDetailOrder, qtaFinale, umCQorigin, umVENorigin, qta2);

                }
                catch (Exception ex)
                {

                }
            }
        }

        /// <summary>
        /// Sets only UM2 and Quantita2 on the row matching the order id and row id. A null unit is
        /// written as an empty string, and any error is swallowed.
        /// </summary>
        private void updateRigaOrdine(int? idOrdine, int? idDetailOrder, string umVEN, double? qta2)
        {
            try
            {
                using (var connection = new SqlConnection(this.ConnectionStringDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {

                        command.CommandType = CommandType.Text;
                        command.CommandText = "update dbo.tabDettaglioOrdiniCliente set UM2=@umVen, Quantita2=@qta2 where idOrdine=" + idOrdine +
                            " and idRiga=" + idDetailOrder;
                        command.Parameters.AddWithValue("@umVen", umVEN ?? string.Empty);
                        command.Parameters.AddWithValue("@qta2", qta2);
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception)
            {

            }
        }




        /// <summary>
        /// Sets both unit columns and both quantity columns on the row matching the order id and
        /// row id. Null units become empty strings, and any error is swallowed.
        /// </summary>
        private void updateRigaOrdine(int? idOrdine, int? idDetailOrder, double? qtaFinale, string umACQ, string umVEN, double? qta2)
        {
            try
            {
                using (var connection = new SqlConnection(this.ConnectionStringDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {

                        command.CommandType = CommandType.Text;
                        command.CommandText = "update dbo.tabDettaglioOrdiniCliente set UM=@umAcq, UM2=@umVen" +
                        ", Quantita=@qta1, Quantita2=@qta2 where idOrdine=" + idOrdine + " and idRiga=" + idDetailOrder;
                        command.Parameters.AddWithValue("@umAcq", umACQ ?? string.Empty);
                        command.Parameters.AddWithValue("@umVen", umVEN ?? string.Empty);
                        command.Parameters.AddWithValue("@qta1", qtaFinale);
                        command.Parameters.AddWithValue("@qta2", qta2);
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Sets predefinita to 1 on the destination belonging to the given customer. Any error is
        /// swallowed, so the address simply stays non-default.
        /// </summary>
        private void SetDefaultAddress(int? customerIdForAddress, int? deliveryAddressLocalId)
        {
            try
            {
                using (var connection = new SqlConnection(this.ConnectionStringDB))
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        command.CommandType = CommandType.Text;
                        command.CommandText = "update dbo.tabdestinazioni set predefinita=1 where idDestinazione=" + deliveryAddressLocalId + " and idCliente=" + customerIdForAddress;
                        command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Returns true when at least one destination of the customer has predefinita set to 1.
        /// Errors are not caught here, so they reach ProcessOrderFilter and fail that order.
        /// </summary>
        private bool HasDefaultAddress(int? customerIdForAddress)
        {
            using (var connection = new SqlConnection(this.ConnectionStringDB))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {

                    command.CommandType = CommandType.Text;
                    command.CommandText = "select idDestinazione from dbo.tabdestinazioni where predefinita=1 and idCliente=" + customerIdForAddress;
                    using (var reader = command.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            return true;
                        }
                        else
                            return false;
                    }
                }
            }
        }
        /// <summary>
        /// Parses the date with the invariant culture, resets all seven flags to false, then sets
        /// only the one matched in the switch. For example, a Sunday sets isDom. Null input returns
        /// early and leaves the flags untouched, while unparsable text throws FormatException.
        /// </summary>
        private void getGiornoDellaSettimana(string p, ref bool? isLun, ref bool? isMar, ref bool? isMerc, ref bool? isGio, ref bool? isVen, ref bool? isSab, ref bool? isDom)
        {
            if (p == null)
                return;

            DateTime dt = DateTime.Parse(p, System.Globalization.CultureInfo.InvariantCulture);
            DayOfWeek day = dt.DayOfWeek;

            isLun = isMar = isMerc = isGio = isVen = isSab = isDom = false;

            switch (day)
            {
                case DayOfWeek.Sunday:
                    isDom = true;
                    break;
                case DayOfWeek.Monday:
                    isLun = true;
                    break;
                case DayOfWeek.Tuesday:
                    isMar = true;
                    break;
                case DayOfWeek.Wednesday:
                    isMerc = true;
                    break;
                case DayOfWeek.Thursday:
                    isGio = true;
                    break;
                case DayOfWeek.Friday:
                    isVen = true;
                    break;
                case DayOfWeek.Saturday:
                    isSab = true;
                    break;
                default:
                    break;
            }
        }



        /// <summary>
        /// Reads LocalKey from AssociationKey for the entity name and remote id, using the
        /// connection string it is given. Only the first row is read, and null is returned when
        /// none matches.
        /// </summary>
        public int? GetLocalIdBy(int idWeb, string Entity, string connString)
        {
            int? LocalKey = null;
            using (var connection = new SqlConnection(connString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "select LocalKey from [dbo].[AssociationKey] where [Entity] = @Entity and [RemoteKey]=  @RemoteKey";
                    command.Parameters.AddWithValue("@Entity", Entity);
                    command.Parameters.AddWithValue("@RemoteKey", idWeb);

                    using (var reader = command.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            LocalKey = Convert.ToInt32(reader["LocalKey"]);
                        }
                    }
                }
            }
            return LocalKey;
        }
    }
}
