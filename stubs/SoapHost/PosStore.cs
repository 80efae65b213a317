/*
 * Restaurants are loaded on first use from the file whose path is kept under DataFileKey, and
 * every call works under the one lock, sync. Find matches the qualifier and identifier, with null
 * parts read as empty, or takes the first restaurant when there is no locator. It throws a client
 * SoapException when nothing matches. The bill calls look bills up by billing ID in the restaurant
 * Find returns. OpenBill is the only call that changes the data, and the data is never written
 * back to the file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web.Services.Protocols;
using System.Xml;
using System.Xml.Serialization;
using LansaRen.net.draneza.epos;

namespace SoapHost
{
    /// <summary>
    /// The POS stand-in's data: restaurants with their areas, tables, servers and bills, loaded
    /// from the data file and changed by OpenBill.
    /// </summary>
    [XmlRoot("PosData", Namespace = PosStore.Ns), XmlType(Namespace = PosStore.Ns)]
    public class PosData
    {
        [XmlElement("Restaurant")] public List<PosRestaurant> Restaurants = new List<PosRestaurant>();
    }

    [XmlType(Namespace = PosStore.Ns)]
    public class PosRestaurant
    {
        [XmlAttribute] public string Qualifier = "";
        [XmlAttribute] public string Identifier = "";
        public CashBackHandlingSchemeEnum CashBackHandlingScheme;
        public Area[] Areas = new Area[0];
        public Table[] Tables = new Table[0];
        public Server[] Servers = new Server[0];
        [XmlElement("Bill")] public List<PosBill> Bills = new List<PosBill>();
    }

    [XmlType(Namespace = PosStore.Ns)]
    public class PosBill
    {
        [XmlAttribute] public string TableID;
        [XmlAttribute] public BillingStatus Status = BillingStatus.Open;
        public BillDetails Details;
        public SalesItem[] SalesItems = new SalesItem[0];
    }

    public static class PosStore
    {
        public const string Ns = "http://epos.draneza.net/ws10";
        public const string DataFileKey = "PosDataFile";
        static PosData data;
        static readonly object sync = new object();

        static PosData Data
        {
            get
            {
                if (data == null)
                    using (var reader = File.OpenText((string)AppDomain.CurrentDomain.GetData(DataFileKey)))
                        data = (PosData)new XmlSerializer(typeof(PosData)).Deserialize(reader);
                return data;
            }
        }

        /// <summary>The restaurant a POSLocator names; the first one when there is no locator.</summary>
        public static PosRestaurant Find(POSLocator locator)
        {
            lock (sync)
            {
                PosRestaurant found = locator == null
                    ? Data.Restaurants.FirstOrDefault()
                    : Data.Restaurants.FirstOrDefault(r => r.Qualifier == (locator.RestaurantQualifier ?? "") && r.Identifier == (locator.RestaurantIdentifier ?? ""));
                if (found == null)
                    throw new SoapException("Unknown restaurant " + locator?.RestaurantQualifier + "/" + locator?.RestaurantIdentifier, SoapException.ClientFaultCode);
                return found;
            }
        }

        public static BillDetails GetBillDetails(POSLocator locator, string billingID)
        {
            PosRestaurant restaurant = Find(locator);
            lock (sync)
            {
                PosBill bill = restaurant.Bills.FirstOrDefault(b => b.Details.BillingID == billingID);
                if (bill == null)
                    throw new SoapException("Unknown billing ID " + billingID, SoapException.ClientFaultCode);
                return bill.Details;
            }
        }

        public static Transactions GetTransactions(POSLocator locator, string[] billingIDs)
        {
            PosRestaurant restaurant = Find(locator);
            lock (sync)
            {
                var bills = restaurant.Bills.Where(b => billingIDs != null && billingIDs.Contains(b.Details.BillingID)).ToList();
                var salesItems = bills.SelectMany(b => b.SalesItems ?? new SalesItem[0]).ToArray();
                var settlements = bills.SelectMany(b => b.Details.Settlements ?? new Settlement[0]).ToArray();
                // An empty list is left out of the answer.
                return new Transactions
                {
                    SalesItems = salesItems.Length > 0 ? salesItems : null,
                    Settlements = settlements.Length > 0 ? settlements : null
                };
            }
        }

        public static BillingStatusItem[] GetBillStatus(POSLocator locator, string[] billingIDs)
        {
            PosRestaurant restaurant = Find(locator);
            lock (sync)
            {
                return (billingIDs ?? new string[0]).Select(id => new BillingStatusItem
                {
                    BillingID = id,
                    Status = restaurant.Bills.FirstOrDefault(b => b.Details.BillingID == id)?.Status ?? BillingStatus.Unknown
                }).ToArray();
            }
        }

        /// <summary>
        /// Opens a bill on the requested table with a new billing ID, one above the highest
        /// numeric billing ID of the restaurant.
        /// </summary>
        public static OpenBillResponse OpenBill(POSLocator locator, OpenBillRequest request)
        {
            PosRestaurant restaurant = Find(locator);
            lock (sync)
            {
                string tableID = request?.Table?.ID;
                if (!restaurant.Tables.Any(t => t.ID == tableID))
                    return new OpenBillResponse { Result = "Failed", POSErrorCode = "UnknownTable", POSErrorDescription = "No table with ID " + tableID };
                int next = restaurant.Bills.Select(b => int.TryParse(b.Details.BillingID, out int n) ? n : 0).DefaultIfEmpty(0).Max() + 1;
                var details = new BillDetails
                {
                    BillingID = next.ToString(),
                    BillOpened = DateTime.Now,
                    OrderItems = new OrderItem[0],
                    Settlements = new Settlement[0]
                };
                restaurant.Bills.Add(new PosBill { TableID = tableID, Details = details });
                Diner primary = request.Diners?.FirstOrDefault(d => d != null && d.Primary);
                return new OpenBillResponse
                {
                    BillingID = details.BillingID,
                    Result = "OK",
                    Covers = request.Covers,
                    PartyName = primary?.Name,
                    OrderItems = new OrderItem[0],
                    TableStatus = "Occupied"
                };
            }
        }
    }
}
