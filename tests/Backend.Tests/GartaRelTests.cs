/*
 * Exercises PMSConnector against the SOAP process that StandIns.SoapBaseUrl starts once and shares
 * across tests. The tests cover login, guest search by each search type, field mappings, photos,
 * asynchronous search, cruise itineraries, special requests and session recovery. Config builds
 * the XML settings every test starts from. NewConnector encrypts them and initialises a connector
 * with the fixed system ID and an empty connection string, so these searches never touch a cache
 * database. Settings gives each search an ID made from its text and SiteID SITE1, and
 * DranezaCacheTests reuses both Config and Settings, so changing them changes both test classes.
 */
using System;
using System.Collections;
using System.Linq;
using System.Reflection;
using GartaRel;
using Xunit;

namespace Backend.Tests
{
    public class GartaRelTests
    {
        /// <summary>
        /// The one system ID these tests initialise with;
        /// UnknownSystemIDAndUninitialisedConnectorAreErrors shows another value being rejected.
        /// </summary>
        const string Fidelio = "fidelio_spms_7_3_xx";

        /// <summary>
        /// The mappings use = as MapsToSeparator, so "4=Passenger" maps resident type code 4 to
        /// Passenger. The extra text is placed before the closing tag to add settings, and password
        /// and nonMD5 feed the login test.
        /// </summary>
        internal static string Config(string password = "Secret#1", bool nonMD5 = false, string extra = "") =>
            "<Configurations><URL>" + StandIns.SoapBaseUrl() + "FidelioSPMSWS.asmx</URL><Username>draneza</Username>" +
            "<Password>" + password + "</Password><NonMD5>" + nonMD5 + "</NonMD5><ThumbnailMaxSize>30</ThumbnailMaxSize>" +
            "<SiteLoyaltyIdentifierField>gsFreqCardNo</SiteLoyaltyIdentifierField><MapsToSeparator>=</MapsToSeparator>" +
            "<DranezaResidentTypeMappings><Mapping>4=Passenger</Mapping></DranezaResidentTypeMappings>" +
            "<CabinTypeVIPMappings><Mapping>SUITE=VIP2</Mapping></CabinTypeVIPMappings>" +
            "<DranezaVIPMappings><Mapping>GOLD=VIP1</Mapping></DranezaVIPMappings>" +
            "<GuestSpecialRequestCodeMappings><Mapping>VEG=DSC-VEG</Mapping><Mapping>BDAY=DSC-BDAY</Mapping></GuestSpecialRequestCodeMappings>" +
            extra + "</Configurations>";

        /// <summary>
        /// Passes an empty connection string, so only the SOAP service is used; config defaults to
        /// Config() when null.
        /// </summary>
        internal static PMSConnector NewConnector(string config = null)
        {
            var connector = new PMSConnector();
            connector.Initialise("", Fidelio, connector.Encrypt(config ?? Config()));
            return connector;
        }

        /// <summary>
        /// SearchID is derived from the search text, for example "7101" gives "S-7101", which lets
        /// the asynchronous test tell its two results apart.
        /// </summary>
        internal static SearchSettings Settings(SearchType type, string search, SearchOptions options = SearchOptions.avpmsgiNone) =>
            new SearchSettings { SearchID = "S-" + search, SearchType = type, SearchString = search, SearchOptions = options, SiteID = "SITE1" };

        static inHouseGuest[] Guests(ArrayList list) => list.Cast<inHouseGuest>().ToArray();

        [Fact]
        public void VersionAndEncryptedConfiguration()
        {
            var connector = new PMSConnector();
            // The expected version is pinned here, so changing the connector's version string
            // breaks this test.
            Assert.Equal("2.2.0.4", connector.Version());
            string encrypted = connector.Encrypt(Config());
            Assert.DoesNotContain("draneza", encrypted);
            Assert.DoesNotContain("\r\n", encrypted);
            connector.Initialise("", Fidelio, encrypted);
            // Initialising with this system ID gives Realtime mode, and open and close are then
            // called once each to show they succeed in that state.
            Assert.Equal(DataSourceModeType.Realtime, connector.DataSourceMode);
            connector.OpenPMSConnection();
            connector.ClosePMSConnection();

            // A value holding the line-break marker text comes back as it was encrypted.
            var marked = NewConnector(Config().Replace("GOLD=VIP1", "GOLD=DRANEZA"));
            Assert.Equal("DRANEZA", Guests(marked.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1001")))[0].PMSVIPStatus);
        }

        [Fact]
        public void UnknownSystemIDAndUninitialisedConnectorAreErrors()
        {
            var connector = new PMSConnector();
            // The error for an unrecognised system ID names the ID it was given.
            var ex = Assert.Throws<ApplicationException>(() => connector.Initialise2("", "opera_5", Config()));
            Assert.Contains("opera_5", ex.Message);
            // Reading DataSourceMode on a connector that was never initialised throws rather than
            // returning a default.
            Assert.Throws<ApplicationException>(() => connector.DataSourceMode);
        }

        [Fact]
        public void GuestSearchByEveryMappedSearchType()
        {
            var connector = NewConnector();
            // Each assertion pins which guest IDs one search type and text return, and in which
            // order.
            connector.OpenPMSConnection();
            // Booking 1003 is not checked in, so the same board card search returns it only with
            // avpmsgiIncludeNonCheckedInGuests and returns nothing without it.
            Assert.Equal(new[] { "1003" }, Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1003", SearchOptions.avpmsgiIncludeNonCheckedInGuests))).Select(g => g.PMSGuestID));
            Assert.Empty(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1003")));
            // The ForRoomGuests types widen one guest's board card or booking to everyone in that
            // room; an unknown booking gives an empty list, not an error.
            Assert.Equal(new[] { "1001", "1002" }, Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardIDForRoomGuests, "BC1002"))).Select(g => g.PMSGuestID));
            Assert.Equal(new[] { "1001", "1002" }, Guests(connector.GuestSearch(Settings(SearchType.PMSBookingIDForRoomGuests, "1001"))).Select(g => g.PMSGuestID));
            Assert.Empty(connector.GuestSearch(Settings(SearchType.PMSBookingIDForRoomGuests, "9999")));
            Assert.Equal(new[] { "2001" }, Guests(connector.GuestSearch(Settings(SearchType.PMSBookingID, "2001"))).Select(g => g.PMSGuestID));
            Assert.Equal(new[] { "1001", "1002" }, Guests(connector.GuestSearch(Settings(SearchType.RoomNumber, "7101"))).Select(g => g.PMSGuestID));
            Assert.Equal(new[] { "1001", "1002" }, Guests(connector.GuestSearch(Settings(SearchType.Name, "HALL"))).Select(g => g.PMSGuestID));
            Assert.Equal(new[] { "1003" }, Guests(connector.GuestSearch(Settings(SearchType.PMSExtIDNum, "EXT-78", SearchOptions.avpmsgiIncludeNonCheckedInGuests))).Select(g => g.PMSGuestID));
            Assert.Equal(new[] { "1001" }, Guests(connector.GuestSearch(Settings(SearchType.PMSLoyaltyNum, "LOY-5001"))).Select(g => g.PMSGuestID));

            // PMSGroupID has no SOAP mapping. The exact message is asserted, so rewording it
            // breaks this test and the asynchronous one that looks for PMSGroupID in it.
            var ex = Assert.Throws<ApplicationException>(() => connector.GuestSearch(Settings(SearchType.PMSGroupID, "G12")));
            Assert.Equal("The SearchType - PMSGroupID cannot be mapped to a valid FidelioCruise search type", ex.Message);
        }

        [Fact]
        public void GuestFieldsAndMappings()
        {
            var connector = NewConnector();
            var ann = Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1001")))[0];
            Assert.Equal(("Mrs", "Ann Marie", "AM", "Hall", "Hall, Ann Marie"), (ann.Title, ann.FirstName, ann.Initials, ann.LastName, ann.Details));
            Assert.Equal(("G12", "Rotary Club"), (ann.PMSGroupID, ann.PMSGroupName));
            Assert.Equal("VIP1", ann.PMSVIPStatus);                   // classification mapping wins over the cabin type
            Assert.Equal(ResidentType.Guest, ann.ResidentTypeID);     // "4=" does not match Passenger (1)
            Assert.Equal("+44 23 8000 0000 extensio", ann.Telephone); // cut to 25 characters
            Assert.Equal("LOY-5001", ann.SiteLoyaltyIdentifier);
            Assert.Equal(("EXT-77", "LOY-5001"), (ann.PMSExtIDNum, ann.PMSLoyaltyNum));
            Assert.True(ann.CheckedIn);
            Assert.Equal(1, ann.PMSBookingStatusID);
            Assert.Equal(new DateTime(1970, 5, 20), ann.DateofBirth);
            Assert.Equal("SITE1", ann.SiteID);
            Assert.Null(ann.GuestPicture);

            var peter = Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1002")))[0];
            Assert.Equal("VIP2", peter.PMSVIPStatus);                  // cabin type mapping only
            Assert.Equal(("", ""), (peter.Telephone, peter.EMail));    // one-character placeholders
            var lena = Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1003", SearchOptions.avpmsgiIncludeNonCheckedInGuests)))[0];
            Assert.Equal(("", ""), (lena.PMSGroupID, lena.PMSGroupName)); // group "0"
            Assert.False(lena.CheckedIn);
            Assert.Equal(0, lena.PMSBookingStatusID);
            // Booking 2001 comes out as CrewMember although Config has no mapping for it.
            Assert.Equal(ResidentType.CrewMember, Guests(connector.GuestSearch(Settings(SearchType.PMSBookingID, "2001")))[0].ResidentTypeID);
            var omar = Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1004")))[0]; // no phone, e-mail or loyalty card
            // Unlike the one-character placeholders, which become empty strings, missing phone and
            // e-mail give null; the missing loyalty card gives an empty identifier.
            Assert.Equal(((string)null, (string)null, ""), (omar.Telephone, omar.EMail, omar.SiteLoyaltyIdentifier));

            // With the mapping changed to 1=Passenger, the first guest's type code matches, so the
            // mapping now applies.
            var mapped = NewConnector(Config(extra: "").Replace("<Mapping>4=Passenger</Mapping>", "<Mapping>1=Passenger</Mapping>"));
            Assert.Equal(ResidentType.Passenger, Guests(mapped.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1001")))[0].ResidentTypeID);
            // A mapping to a name that is not a ResidentType value gets past Initialise and only
            // fails on the search that uses it, with the bad name in the message.
            var badMapping = NewConnector(Config().Replace("<Mapping>4=Passenger</Mapping>", "<Mapping>1=Admiral</Mapping>"));
            Assert.Contains("Admiral", Assert.Throws<ApplicationException>(() => badMapping.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1001"))).Message);
        }

        [Fact]
        public void PhotosOnlyWhenAskedAsJpegAndScaledThumbnail()
        {
            var connector = NewConnector();
            // Photos are fetched only with avpmsgiReturnGuestPhotos; GuestFieldsAndMappings sees a
            // null picture without it.
            var guest = Guests(connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1001", SearchOptions.avpmsgiReturnGuestPhotos)))[0];
            using (var photo = System.Drawing.Image.FromStream(new System.IO.MemoryStream(guest.GuestPicture)))
            using (var thumbnail = System.Drawing.Image.FromStream(new System.IO.MemoryStream(guest.GuestThumbnail)))
            {
                // The picture is checked as JPEG by its format GUID rather than by its bytes.
                Assert.Equal(System.Drawing.Imaging.ImageFormat.Jpeg.Guid, photo.RawFormat.Guid);
                Assert.Equal((120, 80), (photo.Width, photo.Height));
                // The thumbnail keeps the photo's aspect ratio within ThumbnailMaxSize 30: the
                // long side 120 scales by 30/120 = 0.25, so 120x80 becomes 30x20.
                Assert.Equal((30, 20), (thumbnail.Width, thumbnail.Height));
            }
        }

        [Fact]
        public void AsyncSearchRaisesCompletedOrError()
        {
            var connector = NewConnector();
            GuestSearchArgs completed = null;
            GuestSearchErrorArgs failed = null;
            // One search should complete and one should fail, so the countdown reaches zero only
            // after both events have fired; the 60-second wait stops a hang from blocking the run.
            // If both searches raised the same event, the wait would still end, but completed or
            // failed would stay null and the assertions would fail.
            var done = new System.Threading.CountdownEvent(2);
            connector.GuestSearchAsyncCompleted += (s, e) => { completed = e; done.Signal(); };
            connector.GuestSearchAsyncError += (s, e) => { failed = e; done.Signal(); };
            connector.GuestSearchAsync(Settings(SearchType.RoomNumber, "7101"));
            connector.GuestSearchAsync(Settings(SearchType.PMSGroupID, "G12"));
            Assert.True(done.Wait(60000));
            Assert.Equal("S-7101", completed.SearchID);
            Assert.Equal(2, completed.Guests.Count);
            Assert.Equal("S-G12", failed.SearchID);
            Assert.Contains("PMSGroupID", failed.ErrorDescription);
        }

        [Fact]
        public void CruisesWithinTheStartRange()
        {
            var connector = NewConnector();
            // Only cruises starting within the range come back, in the asserted order; two
            // DateTime.MinValue bounds return three cruises, more than the bounded range does.
            var cruises = connector.LoadCruiseItinerary(new DateTime(2030, 3, 15, 14, 0, 0), new DateTime(2030, 6, 1, 14, 0, 0)).Cast<CruiseData>().ToArray();
            Assert.Equal(new[] { "MED30B", "NOR30A" }, cruises.Select(c => c.CruiseID));
            Assert.Equal(new DateTime(2030, 3, 29, 8, 0, 0), cruises[0].End);
            Assert.Equal(3, connector.LoadCruiseItinerary(DateTime.MinValue, DateTime.MinValue).Count);
        }

        [Fact]
        public void SupportedSpecialRequestsAreTheMappedCodes()
        {
            var requests = NewConnector().LoadSupportedGuestSpecialRequests().Cast<GuestSpecialRequest>().ToArray();
            // Only requests whose PMS code has a GuestSpecialRequestCodeMappings entry are
            // returned, each carrying both codes; a request without an event date has
            // DateTime.MinValue.
            Assert.Equal(new[] { "VEG:DSC-VEG", "BDAY:DSC-BDAY" }, requests.Select(r => r.PMSSpecialRequestCode + ":" + r.DranezaCode));
            Assert.Equal(("1001", "7101", "Hall, Ann Marie", "Vegetarian", "No fish either"),
                (requests[0].PMSGuestBookingID, requests[0].RoomNum, requests[0].GuestName, requests[0].PMSDescription, requests[0].Comments));
            Assert.Equal(DateTime.MinValue, requests[0].EventDate);
            Assert.Equal(new DateTime(2030, 3, 5), requests[1].EventDate);

            // The greedy pattern removes the whole mappings element, which works because Config is
            // a single line; with no mappings the list is empty.
            string noMappings = System.Text.RegularExpressions.Regex.Replace(Config(), "<GuestSpecialRequestCodeMappings>.*</GuestSpecialRequestCodeMappings>", "");
            Assert.Empty(NewConnector(noMappings).LoadSupportedGuestSpecialRequests());
        }

        [Fact]
        public void LoginSendsMd5UnlessNonMD5AndLogsInAgainAfterALostSession()
        {
            string md5OfPassword;
            // The password hashed with MD5 and written as upper-case hex over Encoding.Default
            // bytes.
            using (var md5 = System.Security.Cryptography.MD5.Create())
                md5OfPassword = string.Concat(md5.ComputeHash(System.Text.Encoding.Default.GetBytes("Secret#1")).Select(b => b.ToString("X2")));
            // With NonMD5 true the password goes out as written, so both the hash and the plain
            // text log in; with NonMD5 false a password that is already a hash is hashed again and
            // refused.
            NewConnector(Config(md5OfPassword, nonMD5: true)).OpenPMSConnection();
            NewConnector(Config("Secret#1", nonMD5: true)).OpenPMSConnection();
            var hashedTwice = NewConnector(Config(md5OfPassword, nonMD5: false));
            Assert.StartsWith("Unable to login to the Fidelio Cruise Web Services.", Assert.Throws<ApplicationException>(() => hashedTwice.OpenPMSConnection()).Message);

            var connector = NewConnector();
            connector.OpenPMSConnection();
            // Reaches the private fields _connector and _sessionID by reflection to plant a
            // session the service does not know, so renaming either field breaks this test. Both
            // calls below must still succeed, which needs the connector to log in again after the
            // rejected session.
            object fidelio = typeof(PMSConnector).GetField("_connector", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(connector);
            fidelio.GetType().GetField("_sessionID", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(fidelio, "expired-session");
            Assert.Equal(2, connector.GuestSearch(Settings(SearchType.RoomNumber, "7101")).Count);
            Assert.Equal(2, connector.LoadSupportedGuestSpecialRequests().Count);
        }
    }
}
