/*
 * Every call comes through FidelioSPMSWSXML and is routed by function name. Login and Logout go
 * straight to FidelioStore's session set. Any other function first needs a session that IsSession
 * knows. A guest inquiry filters the store's guests by the one field its search type picks. It
 * also keeps only guests with reservation status C, unless not-checked-in guests are asked for.
 * Future cruises and special requests come back as a DataSet with one table, built from the
 * store's lists.
 */
using System;
using System.Data;
using System.Linq;
using System.Web.Services;
using System.Xml.Serialization;
using GartaRel.FidelioCruiseWS;

namespace SoapHost
{
    /// <summary>
    /// STAND-IN for the Fidelio cruise PMS web service: FidelioSPMSWSXML with Login, Logout,
    /// FCUIGuestInquiry, WSFunction CCIGetFutureCruises and SearchSpecialRequest, over the data of
    /// FidelioStore. A call with an unknown session fails with no data.
    /// </summary>
    [WebService(Namespace = FidelioStore.Ns)]
    [WebServiceBinding(Name = "FidelioSPMSWSSoap", Namespace = FidelioStore.Ns)]
    public class FidelioSPMSWS : WebService
    {
        [WebMethod]
        [XmlInclude(typeof(string[])), XmlInclude(typeof(object[]))]
        public CResponseXml FidelioSPMSWSXML(string sFunction, string sSessionID, object[] oParams)
        {
            switch (sFunction)
            {
                case "Login":
                    string session = FidelioStore.LogIn((string)oParams[0], (string)oParams[1]);
                    return session == null
                        ? Failure("Login failed: unknown user or wrong password")
                        : new CResponseXml { bSuccess = true, oObj = new object[] { session } };
                case "Logout":
                    FidelioStore.LogOut(sSessionID);
                    return new CResponseXml { bSuccess = true };
            }
            if (!FidelioStore.IsSession(sSessionID))
                return Failure("Session " + sSessionID + " is not logged in");
            switch (sFunction)
            {
                case "FCUIGuestInquiry":
                    return GuestInquiry((string)oParams[0], Convert.ToInt32(oParams[1]), Convert.ToInt32(oParams[2]) == 2, Convert.ToBoolean(oParams[4]));
                case "WSFunction" when (string)oParams[0] == "CCIGetFutureCruises":
                    return FutureCruises();
                case "SearchSpecialRequest":
                    return SpecialRequests((string[])oParams[6]);
                default:
                    return Failure("Function " + sFunction + " is not supported");
            }
        }

        static CResponseXml Failure(string message) => new CResponseXml { bSuccess = false, sErrMsg = message };

        static CResponseXml GuestInquiry(string search, int searchType, bool includeNotCheckedIn, bool withPicture)
        {
            Func<GuestInfo, bool> matches;
            switch (searchType)
            {
                case 0: matches = g => g.gsBoardCard == search; break;
                case 1: matches = g => g.gsCabin == search; break;
                case 2: matches = g => (g.gsLastName ?? "").StartsWith(search, StringComparison.OrdinalIgnoreCase); break;
                case 3: matches = g => g.gnAccID.ToString() == search; break;
                case 5: matches = g => g.gsBookNo == search; break;
                case 11: matches = g => g.gsFreqCardNo == search; break;
                default: return Failure("Search type " + searchType + " is not supported");
            }
            GuestInfo[] guests = FidelioStore.Data.Guests
                .Where(g => matches(g) && (includeNotCheckedIn || string.Equals(g.gsResStatus, "C", StringComparison.OrdinalIgnoreCase)))
                .Select(g => withPicture ? g : WithoutPicture(g))
                .ToArray();
            return new CResponseXml { bSuccess = true, oGuest = guests };
        }

        static GuestInfo WithoutPicture(GuestInfo guest)
        {
            var serializer = new XmlSerializer(typeof(GuestInfo));
            var text = new System.IO.StringWriter();
            serializer.Serialize(text, guest);
            var copy = (GuestInfo)serializer.Deserialize(new System.IO.StringReader(text.ToString()));
            copy.gbyPicture = null;
            return copy;
        }

        static CResponseXml FutureCruises()
        {
            var table = new DataTable("Cruises");
            table.Columns.Add("Cruise", typeof(string));
            table.Columns.Add("Start", typeof(DateTime));
            table.Columns.Add("End", typeof(DateTime));
            foreach (var cruise in FidelioStore.Data.Cruises.Where(c => c.End >= DateTime.Today))
                table.Rows.Add(cruise.Cruise, cruise.Start, cruise.End);
            var dataSet = new DataSet("CruiseData");
            dataSet.Tables.Add(table);
            return new CResponseXml { bSuccess = true, oDataSet = dataSet };
        }

        static CResponseXml SpecialRequests(string[] codes)
        {
            var table = new DataTable("SpecialRequests");
            table.Columns.Add("ACCID", typeof(decimal));
            table.Columns.Add("CABINID", typeof(string));
            table.Columns.Add("NAME", typeof(string));
            table.Columns.Add("STRCODE", typeof(string));
            table.Columns.Add("STRNAME", typeof(string));
            table.Columns.Add("SRT_EVENTDATE", typeof(DateTime));
            table.Columns.Add("SRT_DESCR", typeof(string));
            foreach (var request in FidelioStore.Data.SpecialRequests.Where(r => codes.Contains(r.Code)))
            {
                GuestInfo guest = FidelioStore.Data.Guests.FirstOrDefault(g => g.gnAccID == request.AccID);
                table.Rows.Add(request.AccID, guest?.gsCabin, guest?.gsName, request.Code, request.Name,
                    request.EventDateSpecified ? (object)request.EventDate : DBNull.Value, request.Description);
            }
            var dataSet = new DataSet("SpecialRequestData");
            dataSet.Tables.Add(table);
            return new CResponseXml { bSuccess = true, oDataSet = dataSet };
        }
    }
}
