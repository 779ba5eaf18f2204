/*
 * Reads orders from the shop service: all order ids, full orders within an id range, or one order
 * row from order_details. Each call goes through the base class GET helper. The single-row lookup
 * returns null unless exactly one row matches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class OrderDal : AbstractDal
    {
        #region Constructors
        public OrderDal(string host, string apiKey)
            : base(host, apiKey) { }

        #endregion

        #region Methods

        public List<int> Get()
        {
            // Only the id field is requested for display, and just those ids are projected into
            // the returned list.
            Response response = PerformGetRequest(
                new GetRequest("orders", new Tuple<string, object>("display", "[id]")), host, apiKey);

            return (from order in response.Orders
                    select order.Id).ToList();
        }

        public List<Order> Get(int fromOrderId, int toOrderId)
        {
            // Both bounds go into one bracketed filter value; for example, 10 and 20 produce
            // filter[id]=[10,20].
            Response response = PerformGetRequest(
                new GetRequest("orders", new Tuple<string, object>("filter[id]", string.Format("[{0},{1}]", fromOrderId, toOrderId)), new Tuple<string, object>("display", "full" )), host, apiKey);

            return response.Orders;
        }

        public DetailedOrderRow GetRow(int orderRowId)
        {
            Response response = PerformGetRequest(
                new GetRequest("order_details", new System.Tuple<string, object>("filter[id]", orderRowId), new Tuple<string, object>("display", "full" )), host, apiKey);
            if (response == null || response.OrderRows == null || response.OrderRows.Count != 1)
            {
                return null;
            }
            return response.OrderRows[0];
        }

        #endregion
    }
}
