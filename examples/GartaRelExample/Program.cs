/*
 * Reads the configuration file named by the first argument and encrypts it so that Initialise can
 * decrypt it again. It then drives one PMSConnector in order: synchronous searches, an optional
 * cache round trip, two concurrent asynchronous searches awaited together, and the cruise and
 * special request loads. Closing the PMS connection comes last. The cache steps run only when a
 * connection string is passed as the second argument.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Threading;
using GartaRel;

// Does the host's part for GartaRel: encrypts the configuration, initialises the PMS connector
// for the Fidelio cruise PMS, searches guests in several ways, searches asynchronously, and loads
// cruises and special requests.
// Usage: GartaRelExample.exe CONFIGURATION.xml [CONNECTIONSTRING]
class Program
{
    static void Main(string[] args)
    {
        var connector = new PMSConnector();
        Console.WriteLine("GartaRel version " + connector.Version());
        // args[0] is required; running with no arguments throws IndexOutOfRangeException here.
        string encrypted = connector.Encrypt(File.ReadAllText(args[0]));
        string connectionStr = args.Length > 1 ? args[1] : "";
        // The SystemID text must match the one PMSConnector.Initialise2 accepts, or an
        // ApplicationException is thrown.
        connector.Initialise(connectionStr, "fidelio_spms_7_3_xx", encrypted);
        Console.WriteLine("Data source mode: " + connector.DataSourceMode);
        // The log-in comes before any search that reaches the PMS.
        connector.OpenPMSConnection();

        Print("Board card BC1003 (with photo, not checked in included)", connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1003", SearchOptions.avpmsgiReturnGuestPhotos | SearchOptions.avpmsgiIncludeNonCheckedInGuests)));
        // The same board card is searched again with no options, so its count can be compared with
        // the search above.
        Print("Board card BC1003 (checked in only)", connector.GuestSearch(Settings(SearchType.PMSBoardCardID, "BC1003", SearchOptions.avpmsgiNone)));
        Print("Room guests of board card BC1001", connector.GuestSearch(Settings(SearchType.PMSBoardCardIDForRoomGuests, "BC1001", SearchOptions.avpmsgiNone)));
        Print("Room guests of booking 1001", connector.GuestSearch(Settings(SearchType.PMSBookingIDForRoomGuests, "1001", SearchOptions.avpmsgiNone)));
        Print("Booking 2001", connector.GuestSearch(Settings(SearchType.PMSBookingID, "2001", SearchOptions.avpmsgiNone)));
        Print("Room 7101 (with photos)", connector.GuestSearch(Settings(SearchType.RoomNumber, "7101", SearchOptions.avpmsgiReturnGuestPhotos)));
        Print("Name 'hall'", connector.GuestSearch(Settings(SearchType.Name, "hall", SearchOptions.avpmsgiNone)));
        Print("Ext ID EXT-78", connector.GuestSearch(Settings(SearchType.PMSExtIDNum, "EXT-78", SearchOptions.avpmsgiIncludeNonCheckedInGuests)));
        Print("Loyalty LOY-5001", connector.GuestSearch(Settings(SearchType.PMSLoyaltyNum, "LOY-5001", SearchOptions.avpmsgiNone)));

        // An empty connection string means no database, so the cache and sync steps are skipped.
        if (connectionStr != "")
        {
            string siteID = "SITE1";
            // SaveToCache still runs the live search and then stores its results. The site ID is
            // set because the cache rows are looked up by site.
            var save = Settings(SearchType.RoomNumber, "7101", SearchOptions.avpmsgiSaveToCache | SearchOptions.avpmsgiReturnGuestPhotos);
            save.SiteID = siteID;
            Print("Room 7101 saved to the cache", connector.GuestSearch(save));
            // With LoadFromCache the connector reads only the cache, so this shows what the save
            // above stored.
            var load = Settings(SearchType.RoomNumber, "7101", SearchOptions.avpmsgiLoadFromCache);
            load.SiteID = siteID;
            Print("Room 7101 from the cache", connector.GuestSearch(load));
            // Special requests loaded from the PMS are synced into the database with "example" as
            // the requester; the search after the loop shows the changed codes.
            foreach (DinerSpecialCodeSyncAction action in connector.SyncGuestSpecialRequests(connector.LoadSupportedGuestSpecialRequests(), siteID, "example"))
                Console.WriteLine("  Sync action " + action.SyncAction + ": guest " + action.PMSGuestID + " resident " + action.ResidentID + " code " + action.DinerSpecialCodeID + " " + action.Comments);
            Print("Room 7101 from the cache after the sync", connector.GuestSearch(load));
        }

        // The count of 2 matches the two searches below, and each search signals exactly once,
        // from either handler, so Wait returns only after both have finished.
        var done = new CountdownEvent(2);
        // Handlers are attached before the searches start, so no event is missed. They run on the
        // searches' background threads, so the two printouts can interleave.
        connector.GuestSearchAsyncCompleted += (sender, e) => { Print("Async search " + e.SearchID, e.Guests); done.Signal(); };
        connector.GuestSearchAsyncError += (sender, e) => { Console.WriteLine("Async search " + e.SearchID + " failed: " + e.ErrorDescription); done.Signal(); };
        // Explicit search IDs tell the two results apart in the events.
        connector.GuestSearchAsync(Settings(SearchType.Name, "Berg", SearchOptions.avpmsgiIncludeNonCheckedInGuests, "async-1"));
        connector.GuestSearchAsync(Settings(SearchType.PMSGroupID, "G12", SearchOptions.avpmsgiNone, "async-2"));
        done.Wait();

        foreach (CruiseData cruise in connector.LoadCruiseItinerary(new DateTime(2030, 1, 1), new DateTime(2030, 3, 31)))
            Console.WriteLine("Cruise " + cruise.CruiseID + ": " + cruise.Start.ToString("yyyy-MM-dd") + " to " + cruise.End.ToString("yyyy-MM-dd"));
        foreach (GuestSpecialRequest request in connector.LoadSupportedGuestSpecialRequests())
            Console.WriteLine("Special request " + request.PMSSpecialRequestCode + " -> " + request.DranezaCode + " for booking " + request.PMSGuestBookingID + " (" + request.GuestName + ", cabin " + request.RoomNum + ") " + request.Comments);

        connector.ClosePMSConnection();
    }

    /// <summary>
    /// Without an explicit ID, the search type's name serves as the search ID, as in the
    /// synchronous searches above.
    /// </summary>
    static SearchSettings Settings(SearchType type, string search, SearchOptions options, string id = null) =>
        new SearchSettings { SearchID = id ?? type.ToString(), SearchType = type, SearchString = search, SearchOptions = options };

    static void Print(string title, ArrayList guests)
    {
        Console.WriteLine(title + ": " + guests.Count + " guest(s)");
        // The foreach cast assumes every element is an inHouseGuest; an element of another type
        // throws InvalidCastException.
        foreach (inHouseGuest g in guests)
        {
            Console.WriteLine("  " + g.PMSGuestID + " " + g.Title + " " + g.FirstName + " " + g.LastName + " (" + g.Initials + "), cabin " + g.RoomNum +
                ", card " + g.PMSBoardCardID + ", " + g.ResidentTypeID + ", VIP '" + g.PMSVIPStatus + "', group '" + g.PMSGroupID + "/" + g.PMSGroupName +
                "', checked in " + g.CheckedIn + ", loyalty '" + g.SiteLoyaltyIdentifier + "'" +
                (g.GuestPicture != null ? ", photo " + g.GuestPicture.Length + " bytes JPEG, thumbnail " + g.GuestThumbnail.Length + " bytes" : "") +
                (g.DinerSpecialCodes != null ? ", special codes " + string.Join(",", g.DinerSpecialCodes.ToArray().Select(c => ((DinerSpecialCode)c).DinerSpecialCodeID)) : ""));
        }
    }
}
