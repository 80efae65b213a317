/*
 * Checks the guest cache that the connector keeps in a SQL Server database. Each test starts its
 * own database process through StandIns.StartDatabase, so rows saved in one test never reach
 * another. A connector from NewConnector holds that connection string and the encrypted settings
 * from GartaRelTests.Config. A search with avpmsgiSaveToCache reads live guests over SOAP and
 * writes them to the database, while avpmsgiLoadFromCache answers from the database alone. Steps
 * inside each test depend on their order: a save must come before the load that checks it.
 */
using System;
using System.Collections;
using System.Linq;
using GartaRel;
using Xunit;

namespace Backend.Tests
{
    public class DranezaCacheTests
    {
        /// <summary>
        /// Passes the database connection string as the first argument, where
        /// GartaRelTests.NewConnector passes an empty one; the settings go through Encrypt before
        /// Initialise in both.
        /// </summary>
        static PMSConnector NewConnector(string connectionStr)
        {
            var connector = new PMSConnector();
            connector.Initialise(connectionStr, "fidelio_spms_7_3_xx", connector.Encrypt(GartaRelTests.Config()));
            return connector;
        }

        /// <summary>
        /// Casts every entry of the returned ArrayList, so an entry that is not an inHouseGuest
        /// throws InvalidCastException here rather than failing an assertion.
        /// </summary>
        static inHouseGuest[] Search(PMSConnector connector, SearchType type, string search, SearchOptions options) =>
            connector.GuestSearch(GartaRelTests.Settings(type, search, options)).Cast<inHouseGuest>().ToArray();

        [Fact]
        public void GuestsSavedToTheCacheAreFoundThereWithPicturesOnlyWhenAsked()
        {
            var connector = NewConnector(StandIns.StartDatabase());
            // The save also asks for photos, so the stored rows carry the pictures that later
            // loads compare against live[0].
            var live = Search(connector, SearchType.RoomNumber, "7101", SearchOptions.avpmsgiSaveToCache | SearchOptions.avpmsgiReturnGuestPhotos);
            Assert.Equal(2, live.Length);

            // A load without avpmsgiReturnGuestPhotos leaves GuestPicture null even though
            // pictures were saved, and a guest saved by a live search has no diner special codes
            // yet.
            var cached = Search(connector, SearchType.RoomNumber, "7101", SearchOptions.avpmsgiLoadFromCache);
            Assert.Equal(new[] { "1001", "1002" }, cached.Select(g => g.PMSGuestID));
            var ann = cached[0];
            Assert.False(string.IsNullOrEmpty(ann.ResidentID));
            Assert.Equal(("Ann Marie", "Hall", "Hall, Ann Marie", "VIP1", "G12", "Rotary Club"), (ann.FirstName, ann.LastName, ann.Details, ann.PMSVIPStatus, ann.PMSGroupID, ann.PMSGroupName));
            Assert.Equal("LOY-5001", ann.SiteLoyaltyIdentifier); // the site loyalty identifier, not the VIP status
            Assert.Equal(new DateTime(1970, 5, 20), ann.DateofBirth);
            Assert.Equal(new DateTime(2030, 3, 1, 14, 0, 0), ann.Arrival);
            Assert.Equal(ResidentType.Guest, ann.ResidentTypeID);
            Assert.Null(ann.GuestPicture);
            Assert.Null(ann.DinerSpecialCodes);

            // Loads by board card rather than room number, showing that cached rows answer other
            // search types too; the bytes must equal the ones the live search returned.
            var withPhotos = Search(connector, SearchType.PMSBoardCardID, "BC1001", SearchOptions.avpmsgiLoadFromCache | SearchOptions.avpmsgiReturnGuestPhotos)[0];
            Assert.Equal(live[0].GuestPicture, withPhotos.GuestPicture);
            Assert.Equal(live[0].GuestThumbnail, withPhotos.GuestThumbnail);

            // A later search without photos keeps the stored pictures.
            Search(connector, SearchType.RoomNumber, "7101", SearchOptions.avpmsgiSaveToCache);
            Assert.Equal(live[0].GuestPicture, Search(connector, SearchType.PMSBookingID, "1001", SearchOptions.avpmsgiLoadFromCache | SearchOptions.avpmsgiReturnGuestPhotos)[0].GuestPicture);

            // Loading from the cache needs a SiteID, and an empty one is rejected with an
            // ApplicationException.
            var noSite = GartaRelTests.Settings(SearchType.RoomNumber, "7101", SearchOptions.avpmsgiLoadFromCache);
            noSite.SiteID = "";
            Assert.Contains("A SiteID must be provided", Assert.Throws<ApplicationException>(() => connector.GuestSearch(noSite)).Message);
        }

        [Fact]
        public void CacheSearchCarriesDinerSpecialCodesAndSyncReturnsItsActions()
        {
            var connector = NewConnector(StandIns.StartDatabase());
            // Booking 1003 is never saved in this test, so its resident ID, loyalty identifier and
            // single code come from the data file the database process was started with.
            var lena = Search(connector, SearchType.PMSExtIDNum, "EXT-78", SearchOptions.avpmsgiLoadFromCache)[0];
            Assert.Equal("R1", lena.ResidentID);
            Assert.Equal("SL-1003", lena.SiteLoyaltyIdentifier);
            var code = (DinerSpecialCode)Assert.Single(lena.DinerSpecialCodes);
            Assert.Equal(("DSC-WINDOW", "Window table", "frontdesk", 1), (code.DinerSpecialCodeID, code.Notes, code.CreatedBy, code.RowVersion));

            Search(connector, SearchType.RoomNumber, "7101", SearchOptions.avpmsgiSaveToCache);
            // The save on the line above puts booking 1001 in the cache first; sync then gives
            // actions only for that booking, both with SyncAction 1, one for each of its mapped
            // requests.
            var actions = connector.SyncGuestSpecialRequests(connector.LoadSupportedGuestSpecialRequests(), "SITE1", "tester").Cast<DinerSpecialCodeSyncAction>()
                .Select(a => a.PMSGuestID + ":" + a.DinerSpecialCodeID + ":" + a.SyncAction).ToArray();
            Assert.Equal(new[] { "1001:DSC-VEG:1", "1001:DSC-BDAY:1" }, actions);

            var ann = Search(connector, SearchType.PMSBookingID, "1001", SearchOptions.avpmsgiLoadFromCache)[0];
            // The cached codes come back in this order, not the order of the actions, and the BDAY
            // code's ValidFrom matches the event date that LoadSupportedGuestSpecialRequests gives
            // the BDAY request in GartaRelTests.
            Assert.Equal(new[] { "DSC-BDAY", "DSC-VEG" }, ann.DinerSpecialCodes.Cast<DinerSpecialCode>().Select(c => c.DinerSpecialCodeID));
            Assert.Equal(new DateTime(2030, 3, 5), ann.DinerSpecialCodes.Cast<DinerSpecialCode>().First().ValidFrom);

            // Lena's only request replaces her code: one refreshed, one removed.
            var lenaRequest = new ArrayList { new GuestSpecialRequest { PMSGuestBookingID = "1003", DranezaCode = "DSC-GLU", Comments = "Coeliac" } };
            // The hand-built list names only booking 1003, so its cached DSC-WINDOW code, absent
            // from the list, gets SyncAction 2 and DSC-GLU gets 1; each action also carries the
            // resident ID from the cache and the site passed in.
            var lenaActions = connector.SyncGuestSpecialRequests(lenaRequest, "SITE1", "tester").Cast<DinerSpecialCodeSyncAction>().ToArray();
            Assert.Equal(new[] { "DSC-GLU:1", "DSC-WINDOW:2" }, lenaActions.Select(a => a.DinerSpecialCodeID + ":" + a.SyncAction));
            Assert.All(lenaActions, a => Assert.Equal(("R1", "SITE1"), (a.ResidentID, a.SiteId)));
        }

        [Fact]
        public void OlderDatabaseWithoutLoyaltyColumnsGivesEmptyIdentifiers()
        {
            // The option goes onto the database process's command line and makes it serve a schema
            // without the loyalty columns; all three identifiers then come back as empty strings,
            // not nulls, while other columns still read.
            var connector = NewConnector(StandIns.StartDatabase(options: "--no-loyalty-columns"));
            var lena = Search(connector, SearchType.PMSBoardCardID, "BC1003", SearchOptions.avpmsgiLoadFromCache)[0];
            Assert.Equal(("", "", ""), (lena.SiteLoyaltyIdentifier, lena.BrandLoyaltyIdentifier, lena.OrganisationLoyaltyIdentifier));
            Assert.Equal("EXT-78", lena.PMSExtIDNum);
        }

        [Fact]
        public void CacheErrorsAreReported()
        {
            // A free port with nothing listening makes every database call fail, and Connect
            // Timeout=5 limits each attempt to five seconds.
            var connector = NewConnector("Data Source=127.0.0.1," + StandIns.FreePort() + ";User ID=x;Password=x;Encrypt=false;Connect Timeout=5");
            // Only the load path wraps the SqlException in an ApplicationException with this
            // prefix; sync and save let it through, as the next two lines expect.
            var ex = Assert.Throws<ApplicationException>(() => Search(connector, SearchType.RoomNumber, "7101", SearchOptions.avpmsgiLoadFromCache));
            Assert.StartsWith("Error occurred whilst searching for an InHouse guest in Draneza.", ex.Message);
            Assert.ThrowsAny<System.Data.SqlClient.SqlException>(() => connector.SyncGuestSpecialRequests(new ArrayList(), "SITE1", "tester"));
            Assert.ThrowsAny<System.Data.SqlClient.SqlException>(() => Search(connector, SearchType.RoomNumber, "7101", SearchOptions.avpmsgiSaveToCache));

            // The guest details save, but the resident's missing embarkation date is out of the database's range.
            var noArrival = NewConnector(StandIns.StartDatabase());
            // The failure surfaces as SqlTypeException from the range check, not as a wrapped
            // ApplicationException.
            Assert.Throws<System.Data.SqlTypes.SqlTypeException>(() => Search(noArrival, SearchType.PMSBoardCardID, "BC1004", SearchOptions.avpmsgiSaveToCache));
        }
    }
}
