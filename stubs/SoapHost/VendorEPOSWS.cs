/*
 * Each web method hands its work to PosStore. The plain form passes a null locator and the MS form
 * passes the caller's. GetTablesMS packs the found restaurant's areas and tables into one
 * TableResults. An unknown restaurant reaches the caller as Find's client SoapException.
 */
using System.Web.Services;
using LansaRen.net.draneza.epos;

namespace SoapHost
{
    /// <summary>
    /// STAND-IN for the POS vendor's web service 1.0: the operations of the LansaRen proxy
    /// (net/draneza/epos/Reference.vb), each plain (first restaurant) and MS (restaurant of the
    /// POSLocator), over the data of PosStore.
    /// </summary>
    [WebService(Namespace = "http://epos.pos-vendor.example/ws10")]
    [WebServiceBinding(Name = "VendorEPOSWSSoap", Namespace = "http://epos.pos-vendor.example/ws10")]
    public class VendorEPOSWS : WebService
    {
        [WebMethod] public Server[] GetServers() => PosStore.Find(null).Servers;
        [WebMethod] public Server[] GetServersMS(POSLocator POSLocator) => PosStore.Find(POSLocator).Servers;
        [WebMethod] public TableResults GetTables() => GetTablesMS(null);
        [WebMethod] public TableResults GetTablesMS(POSLocator POSLocator)
        {
            PosRestaurant restaurant = PosStore.Find(POSLocator);
            return new TableResults { Areas = restaurant.Areas, Tables = restaurant.Tables };
        }
        [WebMethod] public Area[] GetAreas() => PosStore.Find(null).Areas;
        [WebMethod] public Area[] GetAreasMS(POSLocator POSLocator) => PosStore.Find(POSLocator).Areas;
        [WebMethod] public CashBackHandlingSchemeEnum GetCashBackHandlingScheme() => PosStore.Find(null).CashBackHandlingScheme;
        [WebMethod] public CashBackHandlingSchemeEnum GetCashBackHandlingSchemeMS(POSLocator POSLocator) => PosStore.Find(POSLocator).CashBackHandlingScheme;
        [WebMethod] public OpenBillResponse OpenBill(OpenBillRequest OpenBillRequest) => PosStore.OpenBill(null, OpenBillRequest);
        [WebMethod] public OpenBillResponse OpenBillMS(POSLocator POSLocator, OpenBillRequest OpenBillRequest) => PosStore.OpenBill(POSLocator, OpenBillRequest);
        [WebMethod] public BillDetails GetBillDetails(string BillingID) => PosStore.GetBillDetails(null, BillingID);
        [WebMethod] public BillDetails GetBillDetailsMS(POSLocator POSLocator, string BillingID) => PosStore.GetBillDetails(POSLocator, BillingID);
        [WebMethod] public Transactions GetTransactions(string[] BillingIDs) => PosStore.GetTransactions(null, BillingIDs);
        [WebMethod] public Transactions GetTransactionsMS(POSLocator POSLocator, string[] BillingIDs) => PosStore.GetTransactions(POSLocator, BillingIDs);
        [WebMethod] public BillingStatusItem[] GetBillStatus(string[] BillingIDs) => PosStore.GetBillStatus(null, BillingIDs);
        [WebMethod] public BillingStatusItem[] GetBillStatusMS(POSLocator POSLocator, string[] BillingIDs) => PosStore.GetBillStatus(POSLocator, BillingIDs);
    }
}
