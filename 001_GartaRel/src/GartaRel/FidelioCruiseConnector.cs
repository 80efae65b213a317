/*
 * Connects to a Fidelio Cruise web service in real time to find guests, list future cruises and
 * fetch special requests, and turns its responses into PMSGuest, CruiseData and
 * GuestSpecialRequest objects. Initialise loads the configuration and clears the session. Each
 * remote call then goes through a private helper that logs in when no session ID is held, sends
 * the request, and on a failed response logs in again and retries once before wrapping the error
 * in an ApplicationException. The session ID, the web service proxy and the loaded configuration
 * are instance state shared by all these calls, so one instance serves one configured connection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using GartaRel.FidelioCruiseWS;

namespace GartaRel
{
    class FidelioCruiseConnector : PMSDataConnector
    {
        private readonly string _systemID;
        /// <summary>
        /// One proxy per connector; its Url is set again from configuration before each login and
        /// logout.
        /// </summary>
        private FidelioCruiseWS.FidelioSPMSWS _webService = new FidelioCruiseWS.FidelioSPMSWS();
        /// <summary>
        /// Empty means not logged in: the search and load helpers call LogIn first when it is
        /// blank, and Initialise and a successful LogOut set it back to empty.
        /// </summary>
        private string _sessionID = "";
        /// <summary>
        /// Filled by Initialise. The URL, credentials, mapping lists, separator and thumbnail size
        /// are all read from here, so Initialise must run before any remote call.
        /// </summary>
        private FidelioPMSConfigurations _configurations = new FidelioPMSConfigurations();

        /// <summary>
        /// The security protocol is set on ServicePointManager for the whole process, so these TLS
        /// settings also apply to every other connection the process makes through it.
        /// </summary>
        public FidelioCruiseConnector(string SystemID)
        {
            //This statement is required for Fidelio as Fidelio requires a secure connection (TLS 1.2) to access the Fidelio WebServices
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls
                                   | System.Net.SecurityProtocolType.Tls11
                                   | System.Net.SecurityProtocolType.Tls12;

            _systemID = SystemID;
        }

        /// <summary>
        /// Overrides the base property, which throws NotSupportedException, so this connector
        /// reports Realtime.
        /// </summary>
        public override DataSourceModeType DataSourceMode
        {
            get
            {
                return DataSourceModeType.Realtime;
            }
        }

        public override List<PMSGuest> Search(SearchSettings searchSettings)
        {
            this.SearchSettings = searchSettings; //this will trap various errors and provide some helpful info to the client code

            try
            {
                if (this.SearchSettings == null)
                {
                    throw new ApplicationException("This FidelioCruiseConnector class needs to be created or initialised with Search Settings");
                }

                // Room-guest search types are turned into a room search inside SearchForGuests;
                // every other type goes straight to the service.
                List<PMSGuest> objGuests = SearchForGuests();
                return objGuests;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Clearing the session makes the next remote call log in again with the newly loaded
        /// credentials and URL.
        /// </summary>
        public override void Initialise(string ConfigurationStr, string ClientVersionNo)
        {
            _configurations.Initialise(ConfigurationStr, ClientVersionNo);
            _sessionID = "";
        }

        public override void LogIn()
        {
            // Replaces the process-wide certificate callback with one that accepts a server
            // certificate only when there are no SSL policy errors, so it affects every HTTPS call
            // in the process, not just this connector.
            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                delegate (object s, System.Security.Cryptography.X509Certificates.X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors
                sslPolicyErrors)
                { return sslPolicyErrors == System.Net.Security.SslPolicyErrors.None; };

            _webService.Url = _configurations.URL;
            CResponseXml oResponse;
            try
            {
                // With NonMD5 set, the configured password is sent as it is; otherwise it is sent
                // as the upper-case MD5 hex string built by GetMd5Password.
                if (_configurations.NonMD5)
                {
                    oResponse = _webService.FidelioSPMSWSXML("Login", "", new object[] { _configurations.Username, _configurations.Password });
                }
                else
                {
                    oResponse = _webService.FidelioSPMSWSXML("Login", "", new object[] { _configurations.Username, GetMd5Password(_configurations.Password) });
                }
                if (!oResponse.bSuccess)
                {
                    throw new ApplicationException(oResponse.sErrMsg);
                }

                // On success, the first element of the returned object array is the session ID
                // that every later call passes to the service.
                _sessionID = (string)((Object[])oResponse.oObj)[0];
            }
            catch (Exception ex)
            {
                // Any failure, including an unsuccessful response, is rethrown with the login
                // prefix and the inner exception kept.
                throw new ApplicationException("Unable to login to the Fidelio Cruise Web Services. " + ex.Message, ex);
            }
        }

        /// <summary>
        /// Sends Logout for the current session and then clears it; if the call throws, the session
        /// ID is left as it was.
        /// </summary>
        public override void LogOut()
        {
            try
            {
                _webService.Url = _configurations.URL;
                // Any failure is ignored.
                _webService.FidelioSPMSWSXML("Logout", _sessionID, null);
                _sessionID = "";
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Returns the cruises from the CCIGetFutureCruises result whose start date lies within the
        /// given range.
        /// </summary>
        public override List<CruiseData> LoadCruiseItinerary(DateTime CruiseStart, DateTime CruiseStartEnd)
        {
            List<CruiseData> listCruiseData = new List<CruiseData>();
            // A MinValue bound means that side is open: it is replaced by a date 100 years before
            // or after now. Passing MinValue for both bounds, for example, keeps every cruise the
            // service returns.
            DateTime compareCruiseStart = (CruiseStart == DateTime.MinValue) ? DateTime.Now.AddYears(-100) : CruiseStart;
            DateTime compareCruiseStartEnd = (CruiseStartEnd == DateTime.MinValue) ? DateTime.Now.AddYears(100) : CruiseStartEnd;

            var oResponse = LoadCruiseData();

            if (oResponse.bSuccess)
            {
                // Rows from every table in the returned DataSet are scanned, and a cruise is kept
                // when its Start falls within the range, with both ends inclusive.
                for (int tableCounter = oResponse.oDataSet.Tables.Count, tableLoopCounter = 0; tableLoopCounter < tableCounter; tableLoopCounter++)
                {
                    var dataTable = oResponse.oDataSet.Tables[tableLoopCounter];

                    for (int rowCounter = dataTable.Rows.Count, rowLoopCounter = 0; rowLoopCounter < rowCounter; rowLoopCounter++)
                    {
                        DateTime cruiseStart = dataTable.Rows[rowLoopCounter].Field<DateTime>("Start");
                        if (cruiseStart >= compareCruiseStart && cruiseStart <= compareCruiseStartEnd)
                        {
                            listCruiseData.Add(new CruiseData
                            {
                                CruiseID = dataTable.Rows[rowLoopCounter].Field<string>("Cruise"),
                                Start = dataTable.Rows[rowLoopCounter].Field<DateTime>("Start"),
                                End = dataTable.Rows[rowLoopCounter].Field<DateTime>("End")
                            });
                        }
                    }
                }
            }

            return listCruiseData;
        }

        public override List<GuestSpecialRequest> LoadSupportedGuestSpecialRequests()
        {
            List<GuestSpecialRequest> objSpecialRequests = new List<GuestSpecialRequest>();
            // Mappings come from configuration as PMS-code and Draneza-code pairs. Only their PMS
            // codes are sent to the service as the search filter.
            List<SimpleMapping> specialRequestMappings = GetSpecialRequestMappings();
            string[] specialRequestCodes = GetSupportedPMSSpecialRequestCodes(specialRequestMappings);

            CResponseXml oResponse;

            // With no mappings configured, the service is not called and an empty list is
            // returned.
            if (specialRequestMappings.Count > 0)
            {
                var searchCriteria = new GuestSpecialRequestSearchCriteria() { SpecialRequestCodes = specialRequestCodes };

                oResponse = LoadSpecialRequestData(searchCriteria);
            }
            else
            {
                return objSpecialRequests;
            }

            if (oResponse.bSuccess)
            {
                for (int tableCounter = oResponse.oDataSet.Tables.Count, tableLoopCounter = 0; tableLoopCounter < tableCounter; tableLoopCounter++)
                {
                    var dataTable = oResponse.oDataSet.Tables[tableLoopCounter];

                    for (int rowCounter = dataTable.Rows.Count, rowLoopCounter = 0; rowLoopCounter < rowCounter; rowLoopCounter++)
                    {
                        string pmsCode = dataTable.Rows[rowLoopCounter].Field<string>("STRCODE");
                        // The row's PMS code is translated with the first mapping whose PMSCode
                        // equals it exactly, case-sensitively.
                        string DranezaCode = specialRequestMappings.Where(p => p.PMSCode == pmsCode).FirstOrDefault().DranezaCode;

                        GuestSpecialRequest specialRequest = new GuestSpecialRequest();
                        // ACCID comes back as a decimal and is stored as its string form.
                        decimal bookingID = dataTable.Rows[rowLoopCounter].Field<decimal>("ACCID");
                        specialRequest.PMSGuestBookingID = Convert.ToString(bookingID);
                        specialRequest.RoomNum = dataTable.Rows[rowLoopCounter].Field<string>("CABINID");
                        specialRequest.GuestName = dataTable.Rows[rowLoopCounter].Field<string>("NAME");
                        specialRequest.PMSSpecialRequestCode = pmsCode;
                        specialRequest.PMSDescription = dataTable.Rows[rowLoopCounter].Field<string>("STRNAME");
                        specialRequest.DranezaCode = DranezaCode;
                        // EventDate is only set when the row carries a value; otherwise it keeps
                        // the GuestSpecialRequest default.
                        DateTime? requestedDate = dataTable.Rows[rowLoopCounter].Field<DateTime?>("SRT_EVENTDATE");
                        if (requestedDate.HasValue)
                        {
                            specialRequest.EventDate = requestedDate.Value;
                        }
                        specialRequest.Comments = dataTable.Rows[rowLoopCounter].Field<string>("SRT_DESCR");

                        objSpecialRequests.Add(specialRequest);
                    }
                }
            }

            return objSpecialRequests;
        }

        /// <summary>
        /// Hashes the password's bytes in Encoding.Default and returns the 16-byte digest as 32 hex
        /// characters: each byte is written as two lower-case hex digits and the whole string is
        /// then upper-cased.
        /// </summary>
        private string GetMd5Password(string psStr)
        {
            System.Security.Cryptography.MD5CryptoServiceProvider md5Hasher = new System.Security.Cryptography.MD5CryptoServiceProvider();
            System.Text.StringBuilder myStringBuilder = new System.Text.StringBuilder();
            int i = 0;

            byte[] oHash = md5Hasher.ComputeHash(Encoding.Default.GetBytes(psStr));

            for (i = 0; i <= (oHash.Length - 1); i++)
            {
                myStringBuilder.Append(oHash[i].ToString("x2"));
            }

            return myStringBuilder.ToString().ToUpper();

        }

        /// <summary>
        /// The two ForRoomGuests search types work in two steps. The search string is first looked
        /// up as a board card or booking ID to find that guest's cabin, and then every guest in
        /// that cabin is fetched with a room-number search. When the first step finds no guest, an
        /// empty list is returned without a second call.
        /// </summary>
        private List<PMSGuest> SearchForGuests()
        {
            if (this.SearchSettings.SearchType == SearchType.PMSBoardCardIDForRoomGuests
                || this.SearchSettings.SearchType == SearchType.PMSBookingIDForRoomGuests)
            {
                string searchString = GetAssociatesKey(this.SearchSettings.SearchType, this.SearchSettings.SearchString);
                if (string.IsNullOrWhiteSpace(searchString))
                {
                    return new List<PMSGuest>();
                }

                return GetGuestsFromPMS(SearchType.RoomNumber, searchString);
            }
            else
            {
                return GetGuestsFromPMS(this.SearchSettings.SearchType, this.SearchSettings.SearchString);
            }
        }

        private List<PMSGuest> GetGuestsFromPMS(SearchType searchType, string searchString)
        {
            CResponseXml oResponse;

            List<PMSGuest> objGuests = new List<PMSGuest>();

            // Both flags are read from the SearchOptions bit flags, so either, both or neither can
            // be set.
            bool includeNonCheckedInGuests = (this.SearchSettings.SearchOptions).HasFlag(SearchOptions.avpmsgiIncludeNonCheckedInGuests);
            bool returnGuestImage = (this.SearchSettings.SearchOptions).HasFlag(SearchOptions.avpmsgiReturnGuestPhotos);

            oResponse = SearchPMS(searchType, searchString, returnGuestImage, includeNonCheckedInGuests);

            if (oResponse.bSuccess)
            {
                // Each GuestInfo in the response becomes one PMSGuest in the same order. An
                // unsuccessful response that still carries guests gives an empty list here.
                int guestCount = oResponse.oGuest.Count();
                for (int guestCounter = 0; guestCounter < guestCount; guestCounter++)
                {
                    FidelioCruiseWS.GuestInfo oGuest = oResponse.oGuest[guestCounter];
                    objGuests.Add(PopulatePMSGuest(oGuest));
                }
            }

            return objGuests;
        }

        /// <summary>
        /// Returns the cabin of the first guest found, or an empty string when none is found;
        /// photos are never requested for this lookup.
        /// </summary>
        private string GetAssociatesKey(SearchType searchType, string searchString)
        {
            bool includeNonCheckedInGuests = (this.SearchSettings.SearchOptions).HasFlag(SearchOptions.avpmsgiIncludeNonCheckedInGuests);

            CResponseXml oResponse = SearchPMS(searchType, searchString, false, includeNonCheckedInGuests);

            int guestCount = oResponse.oGuest.Count();
            if (guestCount <= 0) { return ""; }
            var guest = oResponse.oGuest[0];

            return guest.gsCabin;
        }

        private CResponseXml SearchPMS(SearchType searchType, string searchString, bool returnGuestImage, bool includeNonCheckedInGuests)
        {
            CResponseXml oResponse;
            int pmsSearchType = GetSearchTypeID(searchType);
            // The service is passed 2 to include non-checked-in guests and 1 otherwise.
            int pmsIncludeNonCheckedInGuests = (includeNonCheckedInGuests == true) ? 2 : 1;

            if (string.IsNullOrWhiteSpace(_sessionID))
            {
                LogIn();
            }
            try
            {
                oResponse = _webService.FidelioSPMSWSXML("FCUIGuestInquiry", _sessionID, new object[] { searchString, pmsSearchType, pmsIncludeNonCheckedInGuests, 0, returnGuestImage });
                // A failed response with no guest data is treated as a possibly expired session:
                // login is repeated once and the query sent again. A failure that still returns
                // guest data is passed back unchanged, and callers check bSuccess themselves.
                if (!oResponse.bSuccess && oResponse.oGuest == null)
                {
                    //Login might have been the issue as we got a null xml data.
                    LogIn();
                    oResponse = _webService.FidelioSPMSWSXML("FCUIGuestInquiry", _sessionID, new object[] { searchString, pmsSearchType, pmsIncludeNonCheckedInGuests, 0, returnGuestImage });
                }
                if (!oResponse.bSuccess && oResponse.oGuest == null)
                {
                    throw new ApplicationException(oResponse.sErrMsg);
                }
            }
            catch (Exception ex)
            {
                //The error message should already contain all the key information
                throw new ApplicationException("Error when doing a Guest Search in the Fidelio Cruise Web Services. " + ex.Message, ex);
            }
            return oResponse;
        }

        /// <summary>
        /// Maps each SearchType to the numeric search type passed to FCUIGuestInquiry. The
        /// ForRoomGuests variants share the code of their base type because their first step
        /// searches by that same ID. Any other type throws, and the message names the type held in
        /// SearchSettings.
        /// </summary>
        private int GetSearchTypeID(SearchType searchType)
        {
            switch (searchType)
            {
                case SearchType.PMSBoardCardID:
                case SearchType.PMSBoardCardIDForRoomGuests:
                    return 0;
                case SearchType.RoomNumber: return 1;
                case SearchType.Name: return 2;
                case SearchType.PMSBookingID:
                case SearchType.PMSBookingIDForRoomGuests:
                    return 3;
                case SearchType.PMSLoyaltyNum: return 11;
                case SearchType.PMSExtIDNum: return 5;
                default:
                    string searchName = Enum.GetName(typeof(SearchType), this.SearchSettings.SearchType);
                    throw new ApplicationException("The SearchType - " + searchName + " cannot be mapped to a valid FidelioCruise search type");
            }
        }

        /// <summary>
        /// Copies a GuestInfo into a PMSGuest. Fields with no GuestInfo source, such as Analysis,
        /// Seating, rate and mobile, get empty or fixed values: one adult, no children, not
        /// inclusive. PMSBookingID and PMSGuestID both take the account ID.
        /// </summary>
        private PMSGuest PopulatePMSGuest(FidelioCruiseWS.GuestInfo oGuest)
        {
            PMSGuest objGuest = new PMSGuest();

            objGuest.PMSBookingID = oGuest.gnAccID.ToString();
            objGuest.ResidentTypeID = GetGuestType(oGuest.geAccountType);
            objGuest.PMSBoardCardID = oGuest.gsBoardCard;
            objGuest.RoomNum = oGuest.gsCabin;
            objGuest.Arrival = oGuest.gdEmbDate;
            objGuest.Departure = oGuest.gdDisDate;

            // GetGroupInfo splits the group string into an ID and a name; a group ID of "0" leaves
            // both empty.
            var groupInfo = GetGroupInfo(oGuest.gsGroup);
            objGuest.PMSGroupID = groupInfo.ID;
            objGuest.PMSGroupName = groupInfo.Name;

            objGuest.Title = oGuest.gsTitle;
            objGuest.FirstName = oGuest.gsFirstName;
            objGuest.Initials = GetInitials(oGuest.gsFirstName);
            objGuest.LastName = oGuest.gsLastName;
            objGuest.FullName = oGuest.gsName;
            objGuest.Address1 = oGuest.gsAddress;
            objGuest.Address2 = oGuest.gsStreet;
            objGuest.Address3 = "";
            objGuest.City = oGuest.gsCity;
            objGuest.Postcode = oGuest.gsZip;
            objGuest.County = oGuest.gsState;
            objGuest.Country = oGuest.gsCountry;
            // The phone number is first cut to 25 characters, and a result of a single character
            // then becomes empty.
            objGuest.Telephone = FormatValue(LimitStringLength(oGuest.gsTel, 25));
            objGuest.EMail = FormatValue(oGuest.gsEMail);
            objGuest.VIPStatus = GetVIPStatus(oGuest.gsClaasification, oGuest.gsCabinType);
            objGuest.PMSGuestID = oGuest.gnAccID.ToString();
            objGuest.CheckedIn = IsCheckedIn(oGuest.gsResStatus);
            objGuest.PMSBookingStatusID = GetBookingStatus(oGuest.gsResStatus);
            objGuest.Analysis = "";
            objGuest.Seating = "";
            objGuest.RateCodeID = "";
            objGuest.RoomRate = decimal.Zero;
            objGuest.Mobile = "";
            // Each loyalty identifier reads the GuestInfo property named in configuration; an
            // unset name gives an empty string.
            objGuest.SiteLoyaltyIdentifier = GetFieldValue(oGuest, _configurations.SiteLoyaltyIdentifierField);
            objGuest.BrandLoyaltyIdentifier = GetFieldValue(oGuest, _configurations.BrandLoyaltyIdentifierField);
            objGuest.OrganisationLoyaltyIdentifier = GetFieldValue(oGuest, _configurations.OrganisationLoyaltyIdentifierField);
            objGuest.PMSReservationStatus = "";
            objGuest.Adults = 1;
            objGuest.Children = 0;
            objGuest.Inclusive = false;
            objGuest.InclusiveCovers = 0;
            objGuest.Specials = "";

            // The full picture is re-encoded as JPEG. The thumbnail is scaled to ThumbnailMaxSize
            // when that is positive and otherwise to the base class default of 60. Any image error
            // is rethrown with its message only, without the inner exception.
            if (oGuest.gbyPicture != null)
            {
                try
                {
                    objGuest.GuestPicture = ConvertToJPG(oGuest.gbyPicture);
                    if (_configurations.ThumbnailMaxSize > 0)
                    {
                        objGuest.GuestThumbnail = GetScaledJPG(oGuest.gbyPicture, _configurations.ThumbnailMaxSize);
                    }
                    else
                    {
                        objGuest.GuestThumbnail = GetScaledJPG(oGuest.gbyPicture);
                    }
                }
                catch (Exception ex)
                {
                    throw new ApplicationException("Error loading Guest image from PMS. The error returned is: " + ex.Message);
                }
            }

            //Remember to map these back in any SaveRegisteredGuest Functions
            objGuest.PMSExtIDNum = (!string.IsNullOrWhiteSpace(oGuest.gsBookNo) ? oGuest.gsBookNo : "");
            objGuest.PMSLoyaltyNum = (!string.IsNullOrWhiteSpace(oGuest.gsFreqCardNo) ? oGuest.gsFreqCardNo : "");

            // The birth date is always wrapped as a value, so DateofBirth is never null, even when
            // gdBirthDate holds DateTime's default value.
            objGuest.DateofBirth = new DateTime?(oGuest.gdBirthDate);

            return objGuest;
        }

        /// <summary>
        /// Returns at most maxLength characters from the start, and null, empty or whitespace input
        /// comes back as it is. For example, "0123456789" with maxLength 4 gives "0123", and "012"
        /// with maxLength 4 gives "012".
        /// </summary>
        private string LimitStringLength(string input, int maxLength)
        {
            if (string.IsNullOrWhiteSpace(input))
            {
                return input;
            }

            int subLength = 0;
            if (maxLength > input.Length)
            {
                subLength = input.Length;
            }
            else
            {
                subLength = maxLength;
            }

            return input.Substring(0, subLength);
        }

        private string FormatValue(string value)
        {
            // A null value is returned as it is. A single character is treated as a placeholder
            // and becomes empty.
            if (value?.Length == 1)
            {
                return "";
            }
            else
            {
                return value;
            }
        }

        /// <summary>
        /// True only when the status is "c" in either case; the same letter maps to booking status
        /// 1 in GetBookingStatus.
        /// </summary>
        private bool IsCheckedIn(string ResStatus)
        {
            return ResStatus.ToLower() == "c";
        }

        /// <summary>
        /// Configured mappings are checked first. The key is the account type's numeric value
        /// followed by the separator, compared without regard to case, and the rest of the matching
        /// entry is parsed as a ResidentType name, also ignoring case. For example, with separator
        /// "=", account type 2 and entry "2=CrewMember", the result is CrewMember. A remainder that
        /// is not a ResidentType name throws. When no entry matches, crew accounts become
        /// CrewMember and all others become Guest.
        /// </summary>
        private ResidentType GetGuestType(FidelioCruiseWS.AccountType guestTypeID)
        {
            if (_configurations.DranezaResidentTypeMappings != null)
            {
                var mappingType = Convert.ToInt32(guestTypeID) + _configurations.MapsToSeparator;
                mappingType = mappingType.ToLower();
                foreach (string mapping in _configurations.DranezaResidentTypeMappings)
                {
                    // The entry must start with the key, so "2=" does not match an entry such as
                    // "12=Guest"; the first match wins.
                    if (mapping.ToLower().StartsWith(mappingType))
                    {
                        var dranezaType = System.Text.RegularExpressions.Regex.Replace(mapping, mappingType, "", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                        try
                        {
                            return (ResidentType)Enum.Parse(typeof(ResidentType), dranezaType, true);
                        }
                        catch (Exception)
                        {
                            throw new ApplicationException("The DranezaResidentType Mapping failed. We are unable to convert the mapping value of: " + dranezaType + " into a recognised DranezaResidentType.");
                        }
                    }
                }
            }

            if (guestTypeID == FidelioCruiseWS.AccountType.Crew)
            {
                return ResidentType.CrewMember;
            }
            else
            {
                return ResidentType.Guest;
            }
        }

        /// <summary>
        /// Splits on '-', taking the first part as the ID and the second as the name, so "12-Deck"
        /// gives ID "12" and name "Deck". Any parts after the second are ignored, and a first part
        /// of "0" leaves both fields empty.
        /// </summary>
        private GroupInfo GetGroupInfo(string strValue)
        {
            GroupInfo groupInfo = new GroupInfo();
            List<string> values = new List<string>(strValue.Split('-'));
            if (values.Count() > 0 && values[0] != "0")
            {
                groupInfo.ID = values[0];
                groupInfo.Name = values[1];
            }
            return groupInfo;
        }

        /// <summary>
        /// Reads a configured GuestInfo property by reflection and returns its value as a string. A
        /// configured name that matches no property throws, so every search that returns a guest
        /// fails until the configuration is corrected.
        /// </summary>
        private string GetFieldValue(FidelioCruiseWS.GuestInfo oGuest, string fieldName)
        {
            string fieldValue = "";

            // The field name is matched to a GuestInfo property by exact, case-sensitive name. An
            // empty name or a null property value gives "".
            if (!string.IsNullOrEmpty(fieldName))
            {
                var oType = typeof(FidelioCruiseWS.GuestInfo);
                var pInfo = oType.GetProperty(fieldName);
                if (pInfo == null)
                {
                    throw new ApplicationException("The configured property: " + fieldName + " cannot be found in the data returned by Fidelio. Please note that this configuration iten is case sensitive.");
                }
                fieldValue = Convert.ToString(pInfo.GetValue(oGuest, null));
            }

            return fieldValue;
        }

        /// <summary>
        /// Maps the reservation status letter without regard to case: "e" gives 0, "c" gives 1 and
        /// "d" gives 2. Any other letter also gives 0.
        /// </summary>
        private int GetBookingStatus(string strStatus)
        {
            int intStatus = 0;
            switch (strStatus.ToLower())
            {
                case "e": intStatus = 0; break;
                case "c": intStatus = 1; break;
                case "d": intStatus = 2; break;
            }
            return intStatus;
        }

        /// <summary>
        /// Builds the VIP status from two mapping lists, each keyed by a value plus the separator
        /// and compared without regard to case. Any entry that contains the key matches, the last
        /// match in a list wins, and the key is removed from the entry to leave the status. The
        /// cabin-type list runs first and a match in the VIP list then replaces its result, so a
        /// guest VIP mapping takes precedence. With no match in either list the result is empty.
        /// </summary>
        private string GetVIPStatus(string strVIPStatus, string strRoomCategory)
        {
            string DranezaVIPStatus = "";

            if (!string.IsNullOrWhiteSpace(strRoomCategory) && _configurations.CabinTypeVIPMappings != null)
            {
                var mappingType = strRoomCategory + _configurations.MapsToSeparator;
                mappingType = mappingType.ToLower();
                foreach (string theMapping in _configurations.CabinTypeVIPMappings)
                {
                    if (theMapping.ToLower().Contains(mappingType))
                    {
                        DranezaVIPStatus = System.Text.RegularExpressions.Regex.Replace(theMapping, mappingType, "", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                    }
                }
            }

            if (!string.IsNullOrWhiteSpace(strVIPStatus) && _configurations.DranezaVIPMappings != null)
            {
                var mappingType = strVIPStatus + _configurations.MapsToSeparator;
                mappingType = mappingType.ToLower();
                foreach (string theMapping in _configurations.DranezaVIPMappings)
                {
                    if (theMapping.ToLower().Contains(mappingType))
                    {
                        DranezaVIPStatus = System.Text.RegularExpressions.Regex.Replace(theMapping, mappingType, "", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                    }
                }
            }

            return DranezaVIPStatus;
        }

        /// <summary>
        /// Fetches future cruises with one WSFunction call. Unlike the guest search, any
        /// unsuccessful response triggers one re-login and retry, and a second failure throws.
        /// </summary>
        private CResponseXml LoadCruiseData()
        {
            CResponseXml oResponse;

            if (string.IsNullOrWhiteSpace(_sessionID))
            {
                LogIn();
            }
            try
            {
                oResponse = _webService.FidelioSPMSWSXML("WSFunction", _sessionID, new object[] { "CCIGetFutureCruises" });
                if (!oResponse.bSuccess)
                {
                    LogIn();
                    oResponse = _webService.FidelioSPMSWSXML("WSFunction", _sessionID, new object[] { "CCIGetFutureCruises" });
                }
                if (!oResponse.bSuccess)
                {
                    //The error message should already contain all the key information
                    throw new ApplicationException(oResponse.sErrMsg);
                }
            }
            catch (Exception ex)
            {
                //The error message should already contain all the key information
                throw new ApplicationException("Error when doing a Cruise Data Retrieval in the Fidelio Cruise Web Services. " + ex.Message, ex);
            }

            return oResponse;
        }

        /// <summary>
        /// Collects the PMS codes in mapping order; duplicates are kept.
        /// </summary>
        private string[] GetSupportedPMSSpecialRequestCodes(List<SimpleMapping> specialRequestMappings)
        {
            var specialRequestCodes = new List<string>();
            foreach (var mapping in specialRequestMappings)
            {
                specialRequestCodes.Add(mapping.PMSCode);
            }
            return specialRequestCodes.ToArray();
        }

        /// <summary>
        /// Builds PMS-to-Draneza code pairs from configuration, using the separator as a regular
        /// expression pattern for the split. With no mapping list the result is empty.
        /// </summary>
        private List<SimpleMapping> GetSpecialRequestMappings()
        {
            List<SimpleMapping> specialRequestMappings = new List<SimpleMapping>();

            if (_configurations.GuestSpecialRequestCodeMappings != null)
            {
                string[] parts;
                foreach (string mapping in _configurations.GuestSpecialRequestCodeMappings)
                {
                    // Each entry is split as "PMSCode<separator>DranezaCode"; an entry without
                    // the separator has no parts[1] and throws.
                    parts = System.Text.RegularExpressions.Regex.Split(mapping, _configurations.MapsToSeparator);
                    specialRequestMappings.Add(new SimpleMapping { DranezaCode = parts[1], PMSCode = parts[0] });
                }
            }

            return specialRequestMappings;
        }

        /// <summary>
        /// The first query runs outside the try block, so an exception from it is not wrapped; only
        /// the retry and a final failed response get the Special Requests error prefix. A failed
        /// response with no DataSet triggers one re-login and retry.
        /// </summary>
        private CResponseXml LoadSpecialRequestData(GuestSpecialRequestSearchCriteria searchParams)
        {

            if (string.IsNullOrWhiteSpace(_sessionID))
            {
                LogIn();
            }

            CResponseXml oResponse = SearchSpecialRequests(searchParams);

            try
            {
                if (!oResponse.bSuccess && oResponse.oDataSet == null)
                {
                    LogIn();
                    oResponse = SearchSpecialRequests(searchParams);
                }
                if (!oResponse.bSuccess && oResponse.oDataSet == null)
                {
                    //The error message should already contain all the key information
                    throw new ApplicationException(oResponse.sErrMsg);
                }
            }
            catch (Exception ex)
            {
                //The error message should already contain all the key information
                throw new ApplicationException("Error when doing a Special Requests search in the Fidelio Cruise Web Services. " + ex.Message, ex);
            }

            return oResponse;
        }

        /// <summary>
        /// Sends the special request search. Apart from the session and the requested codes, every
        /// argument is a fixed value or an empty array.
        /// </summary>
        private CResponseXml SearchSpecialRequests(GuestSpecialRequestSearchCriteria searchParams)
        {
            string[] emptyStrArray = { };

            CResponseXml oResponse =
                _webService.FidelioSPMSWSXML(
                    "SearchSpecialRequest",
                    _sessionID,
                    new object[] {
                        0,
                        "30-Dec-1899",
                        "30-Dec-1899",
                        "30-Dec-1899",
                        "30-Dec-1899",
                        "",
                        searchParams.SpecialRequestCodes,
                        emptyStrArray,
                        emptyStrArray,
                        emptyStrArray,
                        emptyStrArray,
                        emptyStrArray,
                        emptyStrArray,
                        emptyStrArray,
                        emptyStrArray});

            return oResponse;
        }
    }
}
