/*
 * Answers the Draneza stored procedures from DataTables held in memory and filled from an XML data
 * file, not from a SQL Server database. Each procedure name is matched without regard to case and
 * handled under one lock. Results come back as plain column and row lists with a return value and
 * an optional row count.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml.Linq;

namespace DranezaDb
{
    /// <summary>
    /// The stored procedures of the Draneza database that the parts call, over tables held in
    /// memory and loaded from the data file.
    /// </summary>
    class Database
    {
        public class ResultSet
        {
            public List<(string name, Type type)> Columns = new List<(string, Type)>();
            public List<object[]> Rows = new List<object[]>();
        }

        public class Result
        {
            public List<ResultSet> Sets = new List<ResultSet>();
            public int ReturnValue;
            public long? RowsAffected;
        }

        readonly DataSet data = new DataSet("DranezaDb");
        readonly bool loyaltyColumns;
        readonly object sync = new object();

        static readonly (string, Type)[] ResidentColumns =
        {
            ("ResidentID", typeof(string)), ("SiteID", typeof(string)), ("PMSBookingID", typeof(string)), ("PMSGuestID", typeof(string)),
            ("RoomNum", typeof(string)), ("Arrival", typeof(DateTime)), ("Departure", typeof(DateTime)), ("CheckedIn", typeof(bool)),
            ("Details", typeof(string)), ("PMSGroupID", typeof(string)), ("PMSGroupName", typeof(string)), ("PMSBookingStatusID", typeof(int)),
            ("PMSBoardCardID", typeof(string)), ("Adults", typeof(int)), ("Children", typeof(int)), ("DoNotDisturb", typeof(bool)),
            ("WorldCruiser", typeof(bool)), ("RateCodeID", typeof(string)), ("RoomRate", typeof(decimal)), ("PMSVIPStatus", typeof(string)),
            ("Analysis", typeof(string)), ("Seating", typeof(string)), ("TotalVisits", typeof(int)), ("ResidentTypeID", typeof(int))
        };

        static readonly (string, Type)[] GuestColumns =
        {
            ("PMSGuestID", typeof(string)), ("SiteID", typeof(string)), ("Title", typeof(string)), ("Initials", typeof(string)),
            ("Forename", typeof(string)), ("Surname", typeof(string)), ("Address1", typeof(string)), ("Address2", typeof(string)),
            ("Address3", typeof(string)), ("Town", typeof(string)), ("County", typeof(string)), ("Postcode", typeof(string)),
            ("Country", typeof(string)), ("Telephone", typeof(string)), ("Mobile", typeof(string)), ("Email", typeof(string)),
            ("ExpiryDate", typeof(DateTime)), ("VIPStatus", typeof(string)), ("GuestPicture", typeof(byte[])), ("GuestThumbnail", typeof(byte[])),
            ("PMSExtIDNum", typeof(string)), ("PMSLoyaltyNum", typeof(string)), ("DateOfBirth", typeof(DateTime)),
            ("SiteLoyaltyIdentifier", typeof(string)), ("BrandLoyaltyIdentifier", typeof(string)), ("OrganisationLoyaltyIdentifier", typeof(string))
        };

        static readonly string[] LoyaltyColumns = { "SiteLoyaltyIdentifier", "BrandLoyaltyIdentifier", "OrganisationLoyaltyIdentifier" };

        static readonly (string, Type)[] CodeColumns =
        {
            ("SiteID", typeof(string)), ("PMSGuestID", typeof(string)), ("DinerSpecialCodeID", typeof(string)), ("Notes", typeof(string)),
            ("ValidFrom", typeof(DateTime)), ("ValidTo", typeof(DateTime)), ("IsHidden", typeof(bool)), ("CreatedBy", typeof(string)),
            ("CreatedDate", typeof(DateTime)), ("UpdatedBy", typeof(string)), ("UpdatedDate", typeof(DateTime)), ("RowVersion", typeof(int))
        };

        /// <summary>
        /// The parameters of each procedure, as the parameter query of DeriveParameters reports
        /// them: name and SqlDbType.
        /// </summary>
        readonly Dictionary<string, (string name, SqlDbType type)[]> procedureParameters;

        public Database(string dataFile, bool loyaltyColumns)
        {
            this.loyaltyColumns = loyaltyColumns;
            AddTable("Residents", ResidentColumns);
            AddTable("Guests", GuestColumns);
            AddTable("DinerSpecialCodes", CodeColumns);
            AddTable("ComponentBuilds", new[] { ("ComponentName", typeof(string)), ("BuildNumber", typeof(string)), ("Compatible", typeof(bool)) });
            data.ReadXml(dataFile, XmlReadMode.IgnoreSchema);

            var saveGuest = new List<(string, SqlDbType)> { ("@RETURN_VALUE", SqlDbType.Int) };
            foreach (var (name, type) in GuestColumns.Where(c => loyaltyColumns || !LoyaltyColumns.Contains(c.Item1)))
                saveGuest.Add(("@" + name, type == typeof(DateTime) ? SqlDbType.DateTime : type == typeof(byte[]) ? SqlDbType.VarBinary : SqlDbType.VarChar));
            saveGuest.Add(("@IncludePictures", SqlDbType.Bit));
            procedureParameters = new Dictionary<string, (string, SqlDbType)[]>(StringComparer.OrdinalIgnoreCase)
            {
                ["SavePMSGuestDetails"] = saveGuest.ToArray()
            };
        }

        void AddTable(string name, (string, Type)[] columns)
        {
            var table = data.Tables.Add(name);
            foreach (var (column, type) in columns) table.Columns.Add(column, type);
        }

        public Result Execute(string procedure, Dictionary<string, object> p)
        {
            lock (sync)
            {
                switch (procedure.ToLowerInvariant())
                {
                    case "residentsearch": return ResidentSearch(Text(p, "@SiteID"), Convert.ToInt32(p["@SearchType"]), Text(p, "@SearchString"), Convert.ToBoolean(p["@IncludePictures"]));
                    case "savepmsguestdetails": return SavePMSGuestDetails(p);
                    case "saveresidentfrompmsbookingid": return SaveResident(p);
                    case "residentspecialcodesearch": return SpecialCodeSearch(Text(p, "@SiteID"), Text(p, "@PMSGuestIDs"));
                    case "pms_syncpmsguestspecialrequests": return SyncSpecialRequests(Text(p, "@SiteID"), Text(p, "@RequestedBy"), Text(p, "@GuestSpecialRequests"));
                    case "isversioncompatible": return IsVersionCompatible(Text(p, "@ComponentName"), Text(p, "@BuildNumber"));
                    case "sp_procedure_params_100_managed": return ProcedureParameters(Text(p, "@procedure_name"));
                    // An unknown procedure throws InvalidOperationException here, whereas SQL
                    // Server reports a missing procedure to SqlClient as a SqlException.
                    default: throw new InvalidOperationException("Could not find stored procedure '" + procedure + "'.");
                }
            }
        }

        static string Text(Dictionary<string, object> p, string name) => p.TryGetValue(name, out object v) ? v as string : null;

        static object Db(object value) => value ?? DBNull.Value;

        Result ResidentSearch(string siteID, int searchType, string search, bool includePictures)
        {
            var residents = data.Tables["Residents"].Select().Where(r => (string)r["SiteID"] == siteID).ToList();
            DataRow Guest(DataRow resident) => data.Tables["Guests"].Select()
                .FirstOrDefault(g => (string)g["SiteID"] == siteID && (string)g["PMSGuestID"] == (string)resident["PMSGuestID"]);
            string Field(DataRow resident, string column) =>
                resident.Table.Columns.Contains(column) ? resident[column] as string : Guest(resident)?[column] as string;

            IEnumerable<DataRow> found;
            switch (searchType)
            {
                case 1: found = residents.Where(r => Field(r, "PMSBookingID") == search); break;
                case 3: found = residents.Where(r => Field(r, "PMSBoardCardID") == search); break;
                case 2:
                case 4:
                    string room = residents.Where(r => Field(r, searchType == 2 ? "PMSBookingID" : "PMSBoardCardID") == search).Select(r => (string)r["RoomNum"]).FirstOrDefault();
                    found = residents.Where(r => room != null && (string)r["RoomNum"] == room);
                    break;
                case 5: found = residents.Where(r => Field(r, "RoomNum") == search); break;
                case 6: found = residents.Where(r => Field(r, "PMSGroupID") == search); break;
                case 7: found = residents.Where(r => (Field(r, "Surname") ?? "").StartsWith(search ?? "", StringComparison.OrdinalIgnoreCase)); break;
                case 8: found = residents.Where(r => Field(r, "PMSExtIDNum") == search); break;
                case 9: found = residents.Where(r => Field(r, "PMSLoyaltyNum") == search); break;
                default: throw new InvalidOperationException("Unknown search type " + searchType);
            }

            var set = new ResultSet();
            set.Columns.AddRange(ResidentColumns);
            set.Columns.AddRange(GuestColumns.Where(c => c.Item1 != "PMSGuestID" && c.Item1 != "SiteID" && (loyaltyColumns || !LoyaltyColumns.Contains(c.Item1))));
            foreach (DataRow resident in found)
            {
                DataRow guest = Guest(resident);
                set.Rows.Add(set.Columns.Select(c =>
                {
                    if (resident.Table.Columns.Contains(c.name)) return resident[c.name];
                    if (guest == null || (!includePictures && c.type == typeof(byte[]))) return DBNull.Value;
                    return guest[c.name];
                }).ToArray());
            }
            return new Result { Sets = { set } };
        }

        Result SavePMSGuestDetails(Dictionary<string, object> p)
        {
            var guests = data.Tables["Guests"];
            string siteID = Text(p, "@SiteID"), guestID = Text(p, "@PMSGuestID");
            DataRow guest = guests.Select().FirstOrDefault(g => (string)g["SiteID"] == siteID && (string)g["PMSGuestID"] == guestID);
            if (guest == null)
            {
                guest = guests.NewRow();
                guests.Rows.Add(guest);
            }
            bool pictures = p.TryGetValue("@IncludePictures", out object include) && Convert.ToBoolean(include);
            foreach (DataColumn column in guests.Columns)
            {
                // Pictures are kept unless the search that found the guest returned them.
                if (p.TryGetValue("@" + column.ColumnName, out object value) && (pictures || column.DataType != typeof(byte[])))
                    guest[column] = Db(value);
            }
            return new Result { RowsAffected = 1 };
        }

        Result SaveResident(Dictionary<string, object> p)
        {
            var residents = data.Tables["Residents"];
            string siteID = Text(p, "@SiteID"), bookingID = Text(p, "@PMSBookingID");
            DataRow resident = residents.Select().FirstOrDefault(r => (string)r["SiteID"] == siteID && (string)r["PMSBookingID"] == bookingID);
            if (resident == null)
            {
                resident = residents.NewRow();
                int next = residents.Select().Select(r => int.TryParse(((string)r["ResidentID"]).TrimStart('R'), out int n) ? n : 0).DefaultIfEmpty(0).Max() + 1;
                resident["ResidentID"] = "R" + next;
                residents.Rows.Add(resident);
            }
            foreach (DataColumn column in residents.Columns)
                if (p.TryGetValue("@" + column.ColumnName, out object value))
                    resident[column] = Db(value);
            return new Result { RowsAffected = 1 };
        }

        Result SpecialCodeSearch(string siteID, string guestIDs)
        {
            var ids = (guestIDs ?? "").Split(',');
            var set = new ResultSet();
            set.Columns.AddRange(CodeColumns);
            foreach (DataRow code in data.Tables["DinerSpecialCodes"].Select("", "PMSGuestID, DinerSpecialCodeID"))
                if ((string)code["SiteID"] == siteID && ids.Contains((string)code["PMSGuestID"]))
                    set.Rows.Add(code.ItemArray);
            return new Result { Sets = { set } };
        }

        /// <summary>
        /// For each resident guest of the site named in the requests, the guest's diner special
        /// codes become the requested Draneza codes: each requested code is added or refreshed
        /// (action 1) and every other code of that guest is removed (action 2).
        /// </summary>
        Result SyncSpecialRequests(string siteID, string requestedBy, string requestsXml)
        {
            var codes = data.Tables["DinerSpecialCodes"];
            var set = new ResultSet();
            set.Columns.AddRange(new[] { ("ResidentID", typeof(string)), ("SiteID", typeof(string)), ("DinerSpecialCodeID", typeof(string)),
                ("EventDate", typeof(DateTime)), ("Comments", typeof(string)), ("SyncAction", typeof(int)), ("PMSGuestID", typeof(string)) });
            var requests = XElement.Parse(requestsXml).Elements("GuestSpecialRequest")
                .Where(r => !string.IsNullOrEmpty((string)r.Element("DranezaCode")))
                .GroupBy(r => (string)r.Element("PMSGuestBookingID"));
            DateTime now = DateTime.Now;
            foreach (var guestRequests in requests)
            {
                DataRow resident = data.Tables["Residents"].Select().FirstOrDefault(r => (string)r["SiteID"] == siteID && (string)r["PMSGuestID"] == guestRequests.Key);
                if (resident == null) continue;
                var existing = codes.Select().Where(c => (string)c["SiteID"] == siteID && (string)c["PMSGuestID"] == guestRequests.Key).ToList();
                foreach (var request in guestRequests)
                {
                    string code = (string)request.Element("DranezaCode");
                    DateTime eventDate = (DateTime)request.Element("EventDate");
                    object validDate = eventDate == DateTime.MinValue ? DBNull.Value : (object)eventDate;
                    DataRow row = existing.FirstOrDefault(c => (string)c["DinerSpecialCodeID"] == code);
                    if (row == null)
                    {
                        row = codes.NewRow();
                        row["SiteID"] = siteID; row["PMSGuestID"] = guestRequests.Key; row["DinerSpecialCodeID"] = code;
                        row["IsHidden"] = false; row["CreatedBy"] = requestedBy; row["CreatedDate"] = now; row["RowVersion"] = 0;
                        codes.Rows.Add(row);
                    }
                    else existing.Remove(row);
                    row["Notes"] = (string)request.Element("Comments");
                    row["ValidFrom"] = validDate; row["ValidTo"] = validDate;
                    row["UpdatedBy"] = requestedBy; row["UpdatedDate"] = now; row["RowVersion"] = (int)row["RowVersion"] + 1;
                    set.Rows.Add(new object[] { resident["ResidentID"], siteID, code, validDate, row["Notes"], 1, guestRequests.Key });
                }
                foreach (DataRow removed in existing)
                {
                    set.Rows.Add(new object[] { resident["ResidentID"], siteID, removed["DinerSpecialCodeID"], DBNull.Value, removed["Notes"], 2, guestRequests.Key });
                    removed.Delete();
                }
            }
            codes.AcceptChanges();
            return new Result { Sets = { set } };
        }

        Result IsVersionCompatible(string component, string build)
        {
            DataRow row = data.Tables["ComponentBuilds"].Select().FirstOrDefault(r => (string)r["ComponentName"] == component && (string)r["BuildNumber"] == build);
            return new Result { ReturnValue = row != null && (bool)row["Compatible"] ? 1 : 0, RowsAffected = -1 };
        }

        /// <summary>
        /// Only SavePMSGuestDetails is known here, and every varchar parameter is reported with a
        /// fixed length of 255. Any other name, including procedures this stub does answer, gives
        /// an empty set. SQL Server's procedure reports the declared parameters of any procedure
        /// that exists.
        /// </summary>
        Result ProcedureParameters(string procedure)
        {
            var set = new ResultSet();
            set.Columns.AddRange(new[] { ("PARAMETER_NAME", typeof(string)), ("PARAMETER_TYPE", typeof(short)), ("MANAGED_DATA_TYPE", typeof(short)),
                ("CHARACTER_MAXIMUM_LENGTH", typeof(int)), ("NUMERIC_PRECISION", typeof(short)), ("NUMERIC_SCALE", typeof(short)) });
            if (procedureParameters.TryGetValue(procedure ?? "", out var parameters))
                foreach (var (name, type) in parameters)
                    set.Rows.Add(new object[] { name, (short)(name == "@RETURN_VALUE" ? 4 : 1), (short)type,
                        type == SqlDbType.VarChar ? 255 : type == SqlDbType.VarBinary ? 0 : (object)DBNull.Value, DBNull.Value, DBNull.Value });
            return new Result { Sets = { set } };
        }
    }
}
