/*
 * Reads and writes a SQL Server cache of resident and guest data for one site. GuestSearch stores
 * the search settings and site ID in fields, runs the ResidentSearch stored procedure into a
 * DataTable and maps each row to an inHouseGuest; when DinerSpecialCodesSupported is set, it loads
 * codes keyed by PMS guest ID and attaches them to the matching guests. SaveGuestsToCache goes the
 * other way and writes each guest through two stored procedures, each call opening its own
 * connection. The private loaders and savers read _searchSettings and _siteID, so each public
 * method sets them first, and concurrent calls on one instance share those fields.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using GartaRel.Enums;
using GartaRel.Repositories;

namespace GartaRel
{
    /// <summary>
    /// A class for searching the Draneza specific repositories, of PMS data.
    /// </summary>
    internal class DranezaCacheEx
    {
        private SearchSettings _searchSettings {get; set;}
        private string _connectionStr { get; set; }
        /// <summary>
        /// Assigned only through SetSiteID, so once set it is never null or whitespace.
        /// </summary>
        private string _siteID { get; set; }
        /// <summary>
        /// Flag set fixed at construction, NonSelected by default; GuestSearch and
        /// SaveGuestsToCache test single bits of it.
        /// </summary>
        private DataOptions _dataOptions { get; set; }
        private iLogger _logger { get; set; }

        /// <summary>
        /// Stores the connection string, logger and option flags without checking them; the site
        /// and search settings arrive with each call instead.
        /// </summary>
        internal DranezaCacheEx(string connectionStr, iLogger logger, DataOptions options = DataOptions.NonSelected)
        {
            this._connectionStr = connectionStr;
            this._dataOptions = options;
            this._logger = logger;
        }


        internal List<inHouseGuest> GuestSearch(SearchSettings searchSettings)
        {

            _searchSettings = searchSettings;

            try
            {
                
                // The field is assigned before this check, so a null argument reaches here; the
                // outer catch then wraps this exception, and callers see the "Error occurred
                // whilst searching" message with this text appended.
                if (_searchSettings == null)
                {
                    throw new ApplicationException("This DranezaCache class needs to be created or initialised with Search Settings");
                }
                
                // Must run before LoadGuests, because the @SiteID parameter and every guest's
                // SiteID come from _siteID.
                SetSiteID(searchSettings.SiteID);

                DataTable results = LoadGuests();

                var guestList = LoadGuestData(results);

                if (_dataOptions.HasFlag(DataOptions.DinerSpecialCodesSupported))
                {   
                    // The IDs sent to the repository come from the guests just loaded, so every
                    // key in the returned dictionary should match one of those guests.
                    var guestIDs = HelperMethods.GetPMSGuestIDList(guestList);

                    var dinerSpecialCodeCacheRepository = new DinerSpecialCodeCacheRepository(this._connectionStr,this._logger);

                    Dictionary<string, List<DinerSpecialCode>> guestDinerSpecialCodes = dinerSpecialCodeCacheRepository.Load(guestIDs, this._siteID);
                    // AppendDinerSpecialCodes throws if a returned key has no matching guest, and
                    // the catch below wraps that failure too.
                    guestList = AppendDinerSpecialCodes(guestList, guestDinerSpecialCodes);

                }
             
                return guestList;

            }
            catch (Exception exc)
            {
                // The original exception is kept as InnerException, and its message is also copied
                // into the new message.
                throw new ApplicationException("Error occurred whilst searching for an InHouse guest in Draneza. The following error was returned: " + exc.Message, exc);
            }

        }

        /// <summary>
        /// Unlike GuestSearch, exceptions are not wrapped here. A null searchSettings throws
        /// NullReferenceException on the next line, and a blank SiteID throws before any database
        /// write.
        /// </summary>
        internal void SaveGuestsToCache(List<PMSGuest> objPMSGuests, SearchSettings searchSettings)
        {
            _searchSettings = searchSettings;
            
            SetSiteID(searchSettings.SiteID);

            // Same test as HasFlag. It rejects the whole batch before anything is saved.
            if ((_dataOptions & DataOptions.SaveDinerSpecialCodestWhenCachingGuest) == DataOptions.SaveDinerSpecialCodestWhenCachingGuest)
            {
                throw new ApplicationException("Saving Diner Special Codes to the Cache is not currently supported");
            }


            // Each save commits on its own connection, so if a later guest fails, the guests
            // before it stay written.
            foreach (PMSGuest guest in objPMSGuests)
            {
                // For each guest, the guest details are written before the resident and booking
                // row.
                SavePMSGuestDetails(guest);
                SaveResidentDetails(guest);
            }

        }


        /// <summary>
        /// Changes the guest objects in place and returns the same list. List.Find returns the
        /// first guest with that PMSGuestID, so if two guests share an ID only the first gets
        /// codes, and a guest with no dictionary entry keeps whatever DinerSpecialCodes it had
        /// (null for a freshly loaded one).
        /// </summary>
        internal List<inHouseGuest> AppendDinerSpecialCodes(List<inHouseGuest> guestList, Dictionary<string, List<DinerSpecialCode>> specialCodes)
        {  

            foreach (KeyValuePair<string, List<DinerSpecialCode>> guestSpecialCodes in specialCodes)
            {

                string PMSGuestID = guestSpecialCodes.Key;
                   

                inHouseGuest guest = guestList.Find(element => element.PMSGuestID == PMSGuestID);


                if (guest != null)
                {
                    // Copies the typed list into a new ArrayList, which is the collection type
                    // inHouseGuest exposes to COM.
                    guest.DinerSpecialCodes = new System.Collections.ArrayList(guestSpecialCodes.Value);
                }
                else
                {
                    throw new ApplicationException("Error trying to assign special codes to an inhouse guest. Unable to locate inhouse guest with ResidentID: " + PMSGuestID);
                }

            }

            return guestList;

        }


        /// <summary>
        /// Rejects null, empty and whitespace-only IDs such as "  ". Inside GuestSearch the
        /// exception is wrapped; in SaveGuestsToCache it propagates as is.
        /// </summary>
        private void SetSiteID(string siteID)
        {

            if (string.IsNullOrWhiteSpace(siteID))
            {
                throw new ApplicationException("A SiteID must be provided when using Draneza Cache");
            }

            this._siteID = siteID;
        }


        /// <summary>
        /// Calls ResidentSearch with the current site and search settings. SqlDataAdapter.Fill
        /// opens the closed connection itself and closes it again, so no explicit Open is needed. A
        /// search with no matches yields an empty table and, later, an empty list.
        /// </summary>
        private DataTable LoadGuests()
        {
            DataTable dt = new DataTable("Residents");

            using (SqlConnection cn = new SqlConnection(_connectionStr))
            {

                SqlCommand cmd = new SqlCommand("ResidentSearch", cn);
                cmd.Parameters.AddWithValue("@SiteID", _siteID);
                cmd.Parameters.AddWithValue("@SearchType", _searchSettings.SearchType);
                cmd.Parameters.AddWithValue("@SearchString", _searchSettings.SearchString);
                // Sends a boolean saying whether the avpmsgiReturnGuestPhotos flag is set;
                // LoadGuestData copies picture bytes only when those columns come back non-null.
                cmd.Parameters.AddWithValue("@IncludePictures", _searchSettings.SearchOptions.HasFlag(SearchOptions.avpmsgiReturnGuestPhotos));
                cmd.CommandType = CommandType.StoredProcedure;


                SqlDataAdapter adapter = new SqlDataAdapter();

                adapter.SelectCommand = cmd;
                adapter.Fill(dt);

            }

            return dt;
        }


        /// <summary>
        /// Maps each result row to a new inHouseGuest. Columns are read by name, so a missing
        /// column throws ArgumentException, except the five loyalty and ID columns and DateOfBirth,
        /// which are checked with Columns.Contains first. Directly cast columns (CheckedIn,
        /// PMSBookingStatusID, DoNotDisturb, WorldCruiser) throw InvalidCastException on NULL.
        /// Guarded columns leave the property at its default when NULL.
        /// </summary>
        private List<inHouseGuest> LoadGuestData(DataTable dt)
        {

            var guestList = new List<inHouseGuest>();

            inHouseGuest objInHouseGuest;

            foreach (DataRow row in dt.Rows)
            {

                objInHouseGuest = new inHouseGuest();

                // DBNull.ToString() returns an empty string, so unguarded string columns such as
                // PMSBookingID become "" rather than null when the database value is NULL.
                objInHouseGuest.ResidentID = row["ResidentID"].ToString();
                objInHouseGuest.SiteID = _siteID;
                objInHouseGuest.PMSBookingID = row["PMSBookingID"].ToString();


                objInHouseGuest.RoomNum = row["RoomNum"].ToString();

                // A NULL Arrival or Departure leaves the property at DateTime.MinValue.
                if (row["Arrival"] != DBNull.Value) {
                    objInHouseGuest.Arrival = Convert.ToDateTime(row["Arrival"]);
                }

                if (row["Departure"] != DBNull.Value)
                {
                    objInHouseGuest.Departure = Convert.ToDateTime(row["Departure"]);
                }

                objInHouseGuest.CheckedIn = (bool)row["CheckedIn"];
                objInHouseGuest.Details = row["Details"].ToString();
                objInHouseGuest.PMSGuestID = row["PMSGuestID"].ToString();
                objInHouseGuest.PMSGroupID = row["PMSGroupID"].ToString();
                objInHouseGuest.PMSGroupName = row["PMSGroupName"].ToString();
                // Unboxing with (int) requires the column to be exactly a SQL int; a bigint or
                // smallint value throws InvalidCastException.
                objInHouseGuest.PMSBookingStatusID = (int)row["PMSBookingStatusID"];
                objInHouseGuest.PMSBoardCardID = row["PMSBoardCardID"].ToString();
                // Convert.ToInt16 throws OverflowException above 32767 and InvalidCastException on
                // NULL; the result is then widened into the int property.
                objInHouseGuest.Adults = Convert.ToInt16(row["Adults"]);
                objInHouseGuest.Children = Convert.ToInt16(row["Children"]);
                objInHouseGuest.DoNotDisturb = (bool)row["DoNotDisturb"];
                objInHouseGuest.WorldCruiser = (bool)row["WorldCruiser"];

                if (row["RateCodeID"] != DBNull.Value)
                {
                    objInHouseGuest.RateCodeID = row["RateCodeID"].ToString();
                }

                if (row["RoomRate"] != DBNull.Value)
                {
                    // Stores a boxed decimal in the object-typed RoomRate; a NULL rate leaves it
                    // null.
                    objInHouseGuest.RoomRate = (decimal)row["RoomRate"];
                }

                if (row["PMSVIPStatus"] != DBNull.Value)
                {
                    // The VIPStatus column further down writes the same property, so a non-null
                    // VIPStatus overwrites this value. For example, PMSVIPStatus "A" with
                    // VIPStatus "B" gives "B", while "A" with a NULL VIPStatus keeps "A".
                    objInHouseGuest.PMSVIPStatus = row["PMSVIPStatus"].ToString();
                }

                if (row["Analysis"] != DBNull.Value)
                {
                    objInHouseGuest.Analysis = row["Analysis"].ToString();
                }

                if (row["Seating"] != DBNull.Value)
                {
                    objInHouseGuest.Seating = row["Seating"].ToString();
                }


                if (row["TotalVisits"] != DBNull.Value) {
                    objInHouseGuest.TotalVisits = (int)row["TotalVisits"];
                }


                // Enum.Parse accepts a member name or a numeric string; a numeric string such as
                // "7" converts even if no member has that value, and a NULL column (which becomes
                // "") throws ArgumentException.
                objInHouseGuest.ResidentTypeID = (ResidentType)Enum.Parse(typeof(ResidentType), row["ResidentTypeID"].ToString());

                if (row["GuestPicture"] != DBNull.Value)
                {
                    objInHouseGuest.GuestPicture = (byte[])row["GuestPicture"];
                }

                if (row["GuestThumbnail"] != DBNull.Value)
                {
                    objInHouseGuest.GuestThumbnail = (byte[])row["GuestThumbnail"];
                }

                if (row["Title"] != DBNull.Value)
                {
                    objInHouseGuest.Title = row["Title"].ToString();
                }

                if (row["Initials"] != DBNull.Value)
                {
                    objInHouseGuest.Initials = row["Initials"].ToString();
                }

                if (row["Forename"] != DBNull.Value)
                {
                    // Column names and property names differ here and below: Forename maps to
                    // FirstName, Surname to LastName, Town to City.
                    objInHouseGuest.FirstName = row["Forename"].ToString();
                }

                if (row["Surname"] != DBNull.Value)
                {
                    objInHouseGuest.LastName = row["Surname"].ToString();
                }

                if (row["Address1"] != DBNull.Value)
                {
                    objInHouseGuest.Address1 = row["Address1"].ToString();
                }

                if (row["Address2"] != DBNull.Value)
                {
                    objInHouseGuest.Address2 = row["Address2"].ToString();
                }

                if (row["Address3"] != DBNull.Value)
                {
                    objInHouseGuest.Address3 = row["Address3"].ToString();
                }

                if (row["Town"] != DBNull.Value)
                {
                    objInHouseGuest.City = row["Town"].ToString();
                }

                if (row["County"] != DBNull.Value)
                {
                    objInHouseGuest.County = row["County"].ToString();
                }

                if (row["Postcode"] != DBNull.Value)
                {
                    objInHouseGuest.Postcode = row["Postcode"].ToString();
                }

                if (row["Country"] != DBNull.Value)
                {
                    objInHouseGuest.Country = row["Country"].ToString();
                }

                if (row["Telephone"] != DBNull.Value)
                {
                    // Telephone, Mobile and Email go through FormatValue, so a one-character
                    // placeholder becomes an empty string.
                    objInHouseGuest.Telephone = FormatValue(row["Telephone"].ToString());
                }

                if (row["Mobile"] != DBNull.Value)
                {
                    objInHouseGuest.Mobile = FormatValue(row["Mobile"].ToString());
                }

                if (row["Email"] != DBNull.Value)
                {
                    objInHouseGuest.EMail = FormatValue(row["Email"].ToString());
                }

                if (row["ExpiryDate"] != DBNull.Value)
                {
                    objInHouseGuest.ExpiryDate = Convert.ToDateTime(row["ExpiryDate"]);
                }

                if (row["VIPStatus"] != DBNull.Value)
                {
                    objInHouseGuest.PMSVIPStatus = row["VIPStatus"].ToString();
                }


                // If the column is absent, the property is set to "". If it is present but NULL,
                // the property is left null. So callers can see "" or null for a missing
                // identifier depending on the result set.
                if (dt.Columns.Contains("SiteLoyaltyIdentifier"))
                {
                    if (row["SiteLoyaltyIdentifier"] != DBNull.Value)
                    {
                        objInHouseGuest.SiteLoyaltyIdentifier = row["SiteLoyaltyIdentifier"].ToString();
                    }
                }
                else
                {
                    objInHouseGuest.SiteLoyaltyIdentifier = "";
                }


                if (dt.Columns.Contains("BrandLoyaltyIdentifier"))
                {
                    if (row["BrandLoyaltyIdentifier"] != DBNull.Value)
                    {
                        objInHouseGuest.BrandLoyaltyIdentifier = row["BrandLoyaltyIdentifier"].ToString();
                    }
                }
                else
                {
                    objInHouseGuest.BrandLoyaltyIdentifier = "";
                }


                if (dt.Columns.Contains("OrganisationLoyaltyIdentifier"))
                {
                    if (row["OrganisationLoyaltyIdentifier"] != DBNull.Value)
                    {
                        objInHouseGuest.OrganisationLoyaltyIdentifier = row["OrganisationLoyaltyIdentifier"].ToString();
                    }
                }
                else
                {
                    objInHouseGuest.OrganisationLoyaltyIdentifier = "";
                }


                if (dt.Columns.Contains("PMSExtIDNum"))
                {
                    if (row["PMSExtIDNum"] != DBNull.Value)
                    {
                        objInHouseGuest.PMSExtIDNum = row["PMSExtIDNum"].ToString();
                    }
                }
                else
                {
                    objInHouseGuest.PMSExtIDNum = "";
                }


                if (dt.Columns.Contains("PMSLoyaltyNum"))
                {
                    if (row["PMSLoyaltyNum"] != DBNull.Value)
                    {
                        objInHouseGuest.PMSLoyaltyNum = row["PMSLoyaltyNum"].ToString();
                    }
                }
                else
                {
                    objInHouseGuest.PMSLoyaltyNum = "";
                }

                // Unlike the loyalty columns above, an absent DateOfBirth column sets nothing, so
                // the property stays DateTime.MinValue, the same as a NULL value.
                if (dt.Columns.Contains("DateOfBirth"))
                {
                    if (row["DateOfBirth"] != DBNull.Value)
                    {
                        objInHouseGuest.DateofBirth = Convert.ToDateTime(row["DateOfBirth"]);
                    }
                }
            

                guestList.Add(objInHouseGuest);

            }

            return guestList;
        }

        /// <summary>
        /// Turns any value of exactly one character into "", for example "-" becomes "". Other
        /// lengths, including an empty string, are returned unchanged. Callers check for DBNull
        /// first, so the value is never null here.
        /// </summary>
        private string FormatValue(string value)
        {

            if (value.Length == 1)
            {
                return "";
            }

            return value;

        }

        /// <summary>
        /// Writes the booking and resident fields through SaveResidentFromPMSBookingID, using
        /// explicitly typed parameters. The connection is opened by hand and always closed in
        /// finally; the catch rethrows with the original stack. Only RateCodeID, Analysis and
        /// Seating have blank values turned into NULL; every other value is sent as it is.
        /// </summary>
        private void SaveResidentDetails(PMSGuest guestItem)
        {

            SqlConnection cn = new SqlConnection(_connectionStr);
            SqlCommand cmd = new SqlCommand("", cn);

            try
            {

                cn.Open();

                cmd.CommandType = CommandType.StoredProcedure;

                cmd.CommandText = "SaveResidentFromPMSBookingID";

                // The declared sizes cap what is sent. For example, a SiteID longer than 14
                // characters is sent as its first 14, and Analysis is cut at 8000.
                cmd.Parameters.Add("@SiteID", SqlDbType.VarChar, 14);
                cmd.Parameters.Add("@PMSBookingID", SqlDbType.VarChar, 50);
                cmd.Parameters.Add("@Adults", SqlDbType.Int);
                cmd.Parameters.Add("@Children", SqlDbType.Int);
                cmd.Parameters.Add("@RoomNum", SqlDbType.VarChar, 50);
                // SqlDbType.DateTime only holds dates from 1753 onward, so Arrival and Departure
                // must hold real dates; an unset DateTime.MinValue is out of that range and fails
                // at execution.
                cmd.Parameters.Add("@Arrival", SqlDbType.DateTime);
                cmd.Parameters.Add("@Departure", SqlDbType.DateTime);
                cmd.Parameters.Add("@CheckedIn", SqlDbType.Bit);
                cmd.Parameters.Add("@Details", SqlDbType.VarChar, 50);
                cmd.Parameters.Add("@RateCodeID", SqlDbType.VarChar, 14);
                cmd.Parameters.Add("@RoomRate", SqlDbType.Money);
                cmd.Parameters.Add("@DoNotDisturb", SqlDbType.Bit);
                cmd.Parameters.Add("@PMSGuestID", SqlDbType.VarChar, 50);
                cmd.Parameters.Add("@PMSVIPStatus", SqlDbType.VarChar, 255);
                cmd.Parameters.Add("@PMSGroupID", SqlDbType.VarChar, 50);
                cmd.Parameters.Add("@PMSGroupName", SqlDbType.VarChar, 255);
                cmd.Parameters.Add("@Analysis", SqlDbType.VarChar, 8000);
                cmd.Parameters.Add("@PMSBookingStatusID", SqlDbType.Int);
                cmd.Parameters.Add("@Seating", SqlDbType.VarChar, 50);
                cmd.Parameters.Add("@WorldCruiser", SqlDbType.Bit);
                cmd.Parameters.Add("@TotalVisits", SqlDbType.Int);
                cmd.Parameters.Add("@ResidentTypeID", SqlDbType.Int);
                cmd.Parameters.Add("@PMSBoardCardID", SqlDbType.VarChar, 255);

                cmd.Parameters["@SiteID"].Value = _siteID;
                cmd.Parameters["@PMSBookingID"].Value = guestItem.PMSBookingID;
                cmd.Parameters["@Adults"].Value = guestItem.Adults;
                cmd.Parameters["@Children"].Value = guestItem.Children;
                cmd.Parameters["@RoomNum"].Value = guestItem.RoomNum;
                cmd.Parameters["@Arrival"].Value = guestItem.Arrival;
                cmd.Parameters["@Departure"].Value = guestItem.Departure;
                cmd.Parameters["@CheckedIn"].Value = guestItem.CheckedIn;
                // The @Details parameter receives the guest's FullName, matching how LoadGuestData
                // reads the Details column back.
                cmd.Parameters["@Details"].Value = guestItem.FullName;
                cmd.Parameters["@RateCodeID"].Value = GetNullableStringParameterValue(guestItem.RateCodeID);
                cmd.Parameters["@RoomRate"].Value = guestItem.RoomRate;
                cmd.Parameters["@DoNotDisturb"].Value = guestItem.DoNotDisturb;
                cmd.Parameters["@PMSGuestID"].Value = guestItem.PMSGuestID;
                cmd.Parameters["@PMSVIPStatus"].Value = guestItem.VIPStatus;
                cmd.Parameters["@PMSGroupID"].Value = guestItem.PMSGroupID;
                cmd.Parameters["@PMSGroupName"].Value = guestItem.PMSGroupName;
                cmd.Parameters["@Analysis"].Value = GetNullableStringParameterValue(guestItem.Analysis);
                cmd.Parameters["@Seating"].Value = GetNullableStringParameterValue(guestItem.Seating);
                cmd.Parameters["@PMSBookingStatusID"].Value = guestItem.PMSBookingStatusID;
                cmd.Parameters["@WorldCruiser"].Value = guestItem.WorldCruiser;
                cmd.Parameters["@TotalVisits"].Value = guestItem.TotalVisits;
                cmd.Parameters["@ResidentTypeID"].Value = guestItem.ResidentTypeID;
                cmd.Parameters["@PMSBoardCardID"].Value = guestItem.PMSBoardCardID;

                cmd.ExecuteNonQuery();

            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                cn.Close();
            }
        }

        /// <summary>
        /// Writes the guest's personal details through SavePMSGuestDetails. Instead of declaring
        /// parameters, it asks the server for the procedure's parameter list and fills only the
        /// names it recognises. A parameter the procedure does not declare is skipped, and one
        /// declared but not matched below keeps its derived default value.
        /// </summary>
        private void SavePMSGuestDetails(PMSGuest guestItem)
        {

            SqlConnection cn = new SqlConnection(_connectionStr);
            SqlCommand cmd = new SqlCommand("", cn);

            try
            {
                // The connection must be open before DeriveParameters, which queries the server
                // for the procedure's parameters and needs a StoredProcedure command type.
                cn.Open();

                cmd.CommandType = CommandType.StoredProcedure;

                cmd.CommandText = "SavePMSGuestDetails";

                SqlCommandBuilder.DeriveParameters(cmd);

                foreach (SqlParameter prm in cmd.Parameters)
                {

                    // Lowercasing makes the match case-insensitive, so "@PMSGuestID" and
                    // "@pmsguestid" both reach the first case.
                    string parameterName = prm.ParameterName.ToLower();

                    switch (parameterName)
                    {
                        case "@pmsguestid":
                            prm.Value = guestItem.PMSGuestID;
                            break;

                        case "@siteid":
                            prm.Value = _siteID;
                            break;

                        case "@title":
                            prm.Value = GetNullableStringParameterValue(guestItem.Title);
                            break;

                        case "@initials":
                            prm.Value = GetNullableStringParameterValue(guestItem.Initials);
                            break;

                        case "@forename":
                            prm.Value = GetNullableStringParameterValue(guestItem.FirstName);
                            break;

                        case "@surname":
                            prm.Value = GetNullableStringParameterValue(guestItem.LastName);
                            break;

                        case "@address1":
                            prm.Value = GetNullableStringParameterValue(guestItem.Address1);
                            break;

                        case "@address2":
                            prm.Value =  GetNullableStringParameterValue(guestItem.Address2);
                            break;

                        case "@address3":
                            prm.Value = GetNullableStringParameterValue(guestItem.Address3);
                            break;

                        case "@town":
                            prm.Value = GetNullableStringParameterValue(guestItem.City);
                            break;

                        case "@county":
                            prm.Value = GetNullableStringParameterValue(guestItem.County);
                            break;

                        case "@postcode":
                            prm.Value = GetNullableStringParameterValue(guestItem.Postcode);
                            break;

                        case "@country":
                            prm.Value = GetNullableStringParameterValue(guestItem.Country);
                            break;

                        case "@telephone":
                            prm.Value = GetNullableStringParameterValue(guestItem.Telephone);
                            break;

                        case "@mobile":
                            prm.Value = GetNullableStringParameterValue(guestItem.Mobile);
                            break;

                        case "@email":
                            prm.Value = GetNullableStringParameterValue(guestItem.EMail);
                            break;

                        case "@expirydate":
                            prm.Value = GetNullableDateParameterValue(guestItem.ExpiryDate);
                            break;

                        case "@vipstatus":
                            prm.Value = GetNullableStringParameterValue(guestItem.VIPStatus);
                            break;

                        case "@guestpicture":

                            // A null byte array becomes DBNull; a non-null array, even an empty
                            // one, is sent as is.
                            if (guestItem.GuestPicture == null)
                            {
                                prm.Value = DBNull.Value;
                            }
                            else
                            {
                                prm.Value = guestItem.GuestPicture;
                            }

                            break;

                        case "@guestthumbnail":

                            if (guestItem.GuestThumbnail == null)
                            {
                                prm.Value = DBNull.Value;
                            }
                            else
                            {
                                prm.Value = guestItem.GuestThumbnail;
                            }

                            break;

                        case "@includepictures":
                            // Reads the settings stored by SaveGuestsToCache, which assigns
                            // _searchSettings before calling this method.
                            prm.Value = _searchSettings.SearchOptions.HasFlag(SearchOptions.avpmsgiReturnGuestPhotos);
                            break;

                        case "@siteloyaltyidentifier":
                            prm.Value = GetNullableStringParameterValue(guestItem.SiteLoyaltyIdentifier);
                            break;

                        case "@brandloyaltyidentifier":
                            prm.Value = GetNullableStringParameterValue(guestItem.BrandLoyaltyIdentifier);
                            break;

                        case "@organisationloyaltyidentifier":
                            prm.Value = GetNullableStringParameterValue(guestItem.OrganisationLoyaltyIdentifier);
                            break;

                        case "@pmsloyaltynum":
                            // These two values are sent without GetNullableStringParameterValue,
                            // so a blank string stays blank instead of becoming NULL.
                            prm.Value = guestItem.PMSLoyaltyNum;
                            break;

                        case "@pmsextidnum":
                            prm.Value = guestItem.PMSExtIDNum;
                            break;

                        case "@dateofbirth":
                            // Only a date later than DateTime.MinValue is assigned; otherwise the
                            // parameter's value is left untouched.
                            if (guestItem.DateofBirth > DateTime.MinValue)
                            {
                                prm.Value = guestItem.DateofBirth;
                            }
                            break;

                    }
                }
    

                cmd.ExecuteNonQuery();

            }
            catch (Exception)
            {
                throw;
            }
            finally            
            {
                cn.Close();
            }
        }


        /// <summary>
        /// Maps null, "" and whitespace-only strings such as "   " to DBNull. Anything else is
        /// returned untrimmed, so " x " is sent with its spaces.
        /// </summary>
        private object GetNullableStringParameterValue(string value)
        {

            if (string.IsNullOrWhiteSpace(value))
            {
                return DBNull.Value;
            }

            return value;

        }


        /// <summary>
        /// Only exactly DateTime.MinValue, the default of an unset DateTime, becomes DBNull; every
        /// other date is passed through.
        /// </summary>
        private object GetNullableDateParameterValue(DateTime value)
        {

            if (value == DateTime.MinValue)
            {
                return DBNull.Value;
            }

            return value;

        }

    }
}
