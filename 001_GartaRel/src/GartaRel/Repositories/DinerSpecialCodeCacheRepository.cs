/*
 * Runs two stored procedures against the Draneza database. Load sends a set of PMS guest IDs and
 * groups the returned diner special code rows by guest. Sync sends the PMS's special requests as
 * one XML text and turns each returned row into a sync action. Both go through Execute, which
 * creates a connection per call, lets the caller add the parameters, and fills a DataTable. When a
 * Logger is set, it receives one summary line after each call.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Xml.Linq;

namespace GartaRel.Repositories
{
    /// <summary>
    /// Reads and syncs diner special codes in the Draneza database through its stored procedures.
    /// </summary>
    internal class DinerSpecialCodeCacheRepository : IDinerSpecialCodeCacheRepository
    {
        public string ConnectionStr { get; set; }
        /// <summary>
        /// May be null; both methods log through ?. and simply skip logging then.
        /// </summary>
        public iLogger Logger { get; set; }

        internal DinerSpecialCodeCacheRepository(string connectionStr, iLogger logger)
        {
            ConnectionStr = connectionStr;
            Logger = logger;
        }

        /// <summary>
        /// The diner special codes of the guests, keyed by PMS guest ID; guests without codes are
        /// left out. The IDs go to the procedure as one comma-separated list.
        /// </summary>
        public Dictionary<string, List<DinerSpecialCode>> Load(List<string> guestIds, string siteID)
        {
            var codes = new Dictionary<string, List<DinerSpecialCode>>();
            // An empty ID list returns an empty dictionary without contacting the database.
            if (guestIds.Count == 0)
            {
                return codes;
            }

            DataTable table = Execute(Constants.ResidentSpecialCodeSearchSP, cmd =>
            {
                cmd.Parameters.Add("@SiteID", SqlDbType.VarChar, 14).Value = siteID;
                // A size of -1 makes the parameter varchar(max); for example, IDs G1 and G2 are
                // sent as "G1,G2".
                cmd.Parameters.Add("@PMSGuestIDs", SqlDbType.VarChar, -1).Value = string.Join(",", guestIds);
            });

            foreach (DataRow row in table.Rows)
            {
                // DBNull.ToString gives "", so a null guest ID groups its rows under the empty
                // key.
                string guestID = row["PMSGuestID"].ToString();
                if (!codes.ContainsKey(guestID))
                {
                    codes[guestID] = new List<DinerSpecialCode>();
                }
                // Codes are appended in the order the procedure returns them, so each guest's list
                // keeps that row order.
                codes[guestID].Add(new DinerSpecialCode
                {
                    DinerSpecialCodeID = row["DinerSpecialCodeID"].ToString(),
                    Notes = row["Notes"] as string,
                    ValidFrom = row["ValidFrom"] as DateTime? ?? DateTime.MinValue,
                    ValidTo = row["ValidTo"] as DateTime? ?? DateTime.MinValue,
                    IsHidden = row["IsHidden"] as bool? ?? false,
                    CreatedBy = row["CreatedBy"] as string,
                    CreatedDate = row["CreatedDate"] as DateTime? ?? DateTime.MinValue,
                    UpdatedBy = row["UpdatedBy"] as string,
                    UpdatedDate = row["UpdatedDate"] as DateTime? ?? DateTime.MinValue,
                    RowVersion = row["RowVersion"] as int? ?? 0
                });
            }
            Logger?.LogMessage("Loaded diner special codes for " + codes.Count + " of " + guestIds.Count + " guests", LogLevelType.Debug);
            return codes;
        }

        /// <summary>
        /// Syncs the PMS's special requests into the Draneza database; the procedure answers with
        /// the actions it took. The requests go to it as one XML text.
        /// </summary>
        public List<DinerSpecialCodeSyncAction> Sync(List<GuestSpecialRequest> pmsguestspecialrequests, string siteID, string requestedBy)
        {
            // A null property becomes an empty element, because XElement with null content writes
            // no text.
            var requests = new XElement("GuestSpecialRequests",
                pmsguestspecialrequests.Select(r => new XElement("GuestSpecialRequest",
                    new XElement("PMSGuestBookingID", r.PMSGuestBookingID),
                    new XElement("RoomNum", r.RoomNum),
                    new XElement("GuestName", r.GuestName),
                    new XElement("PMSSpecialRequestCode", r.PMSSpecialRequestCode),
                    new XElement("PMSDescription", r.PMSDescription),
                    new XElement("DranezaCode", r.DranezaCode),
                    new XElement("EventDate", r.EventDate),
                    new XElement("Comments", r.Comments))));

            DataTable table = Execute(Constants.SyncPMSGuestSpecialRequestsSP, cmd =>
            {
                cmd.Parameters.Add("@SiteID", SqlDbType.VarChar, 14).Value = siteID;
                cmd.Parameters.Add("@RequestedBy", SqlDbType.VarChar, 50).Value = requestedBy;
                // nvarchar keeps non-ASCII guest names and comments intact in the XML text.
                cmd.Parameters.Add("@GuestSpecialRequests", SqlDbType.NVarChar, -1).Value = requests.ToString();
            });

            // SyncAction goes through Convert.ToInt32, which throws on DBNull, so every returned
            // row must carry a value there.
            var actions = table.Rows.Cast<DataRow>().Select(row => new DinerSpecialCodeSyncAction
            {
                ResidentID = row["ResidentID"].ToString(),
                SiteId = row["SiteID"].ToString(),
                DinerSpecialCodeID = row["DinerSpecialCodeID"].ToString(),
                EventDate = row["EventDate"] as DateTime? ?? DateTime.MinValue,
                Comments = row["Comments"] as string,
                SyncAction = Convert.ToInt32(row["SyncAction"]),
                PMSGuestID = row["PMSGuestID"].ToString()
            }).ToList();
            Logger?.LogMessage("Synced " + pmsguestspecialrequests.Count + " special requests into " + actions.Count + " actions", LogLevelType.Info);
            return actions;
        }

        /// <summary>
        /// SqlDataAdapter.Fill opens the closed connection itself and closes it afterwards; only
        /// the first result set of the procedure reaches the table.
        /// </summary>
        private DataTable Execute(string procedure, Action<SqlCommand> addParameters)
        {
            var table = new DataTable();
            using (var cn = new SqlConnection(ConnectionStr))
            using (var cmd = new SqlCommand(procedure, cn) { CommandType = CommandType.StoredProcedure })
            {
                addParameters(cmd);
                new SqlDataAdapter(cmd).Fill(table);
            }
            return table;
        }
    }
}
