/*
 * Implements the COM-visible connector a host calls. Initialise2 picks the PMS connector for the
 * SystemID and hands it the configuration; every later PMS call reaches that connector through the
 * Connector property, which throws until then. GuestSearch either answers from the Draneza cache
 * or runs the live search under a lock, optionally saves the raw results to the cache, and maps
 * each PMSGuest to an inHouseGuest. GuestSearchAsync runs the same search on a background thread
 * and reports through the two events. The instance itself is the iLogger handed to the cache and
 * repository objects, so their messages reach log4net.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using GartaRel.Enums;
using GartaRel.Repositories;
using log4net;

namespace GartaRel
{
    /// <summary>
    /// The COM class that hosts call: picks the PMS connector for a SystemID, searches through it
    /// or through the Draneza cache, and logs through log4net as the iLogger it hands on.
    /// </summary>
    [ComVisible(true)]
    [Guid("0f5b7d62-3c1e-4a8b-9d27-6e4f1a2b8c90")]
    [ProgId("GartaRel.PMSConnector")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(iPMSConnectorEvents))]
    public class PMSConnector : iPMSConnector, iLogger
    {
        /// <summary>
        /// Static, so every PMSConnector instance writes to the same log4net logger.
        /// </summary>
        private static readonly ILog Log = LogManager.GetLogger(typeof(PMSConnector));
        private PMSDataConnector _connector;
        private string _connectionStr;
        /// <summary>
        /// Stays NonSelected until Initialise2 accepts a SystemID; every cache object created in
        /// GuestSearch receives the current value.
        /// </summary>
        private DataOptions _dataOptions = DataOptions.NonSelected;
        // The PMS connector keeps the search it runs, so live searches go through it one at a time.
        private readonly object _searchLock = new object();

        /// <summary>
        /// Both events are raised on the background thread GuestSearchAsync starts, not on the
        /// thread that called it.
        /// </summary>
        public event GuestSearchEventHandler GuestSearchAsyncCompleted;
        public event GuestSearchFailureEventHandler GuestSearchAsyncError;

        public string Version()
        {
            return Assembly.GetExecutingAssembly().GetName().Version.ToString();
        }

        /// <summary>
        /// Pairs with Initialise, which decrypts its configuration with the same cipher class
        /// before passing it on.
        /// </summary>
        public string Encrypt(string value)
        {
            return new ConfigurationsCipher().Encrypt(value);
        }

        public DataSourceModeType DataSourceMode
        {
            get { return Connector.DataSourceMode; }
        }

        /// <summary>
        /// Takes the configuration encrypted; Initialise2 takes it as plain text.
        /// </summary>
        public void Initialise(string connectionStr, string SystemID, string Configurations)
        {
            Initialise2(connectionStr, SystemID, new ConfigurationsCipher().Decrypt(Configurations));
        }

        public void Initialise2(string connectionStr, string SystemID, string ConfigurationsD)
        {
            // An unsupported SystemID throws before any field is touched, so a connector from an
            // earlier call stays in place.
            switch (SystemID)
            {
                case Constants.FIDELIO_SYSTEM_V73XX:
                    _connector = new FidelioCruiseConnector(SystemID);
                    // The Fidelio PMS has special requests, so cached guests carry diner special codes.
                    _dataOptions = DataOptions.DinerSpecialCodesSupported;
                    break;
                default:
                    throw new ApplicationException("The SystemID - " + SystemID + " is not a supported PMS system");
            }
            // The connector is assigned before its configuration is applied, so if
            // _connector.Initialise throws, the new, unconfigured connector has already replaced
            // the old one.
            _connectionStr = connectionStr;
            _connector.Initialise(ConfigurationsD, Version());
            LogMessage("Initialised for " + SystemID, LogLevelType.Info);
        }

        public void OpenPMSConnection()
        {
            // Goes through Connector, so calling this before Initialise throws
            // ApplicationException.
            Connector.LogIn();
        }

        public void ClosePMSConnection()
        {
            Connector.LogOut();
        }

        public ArrayList GuestSearch(SearchSettings searchSettings)
        {
            // The cache flag is checked first, so with both cache flags set the search is answered
            // from the cache and the PMS is never asked. The cache's results are wrapped as they
            // come, without the mapping below.
            if (searchSettings.SearchOptions.HasFlag(SearchOptions.avpmsgiLoadFromCache))
            {
                return new ArrayList(new DranezaCacheEx(_connectionStr, this, _dataOptions).GuestSearch(searchSettings));
            }

            List<PMSGuest> pmsGuests;
            lock (_searchLock)
                pmsGuests = Connector.Search(searchSettings);
            // The unmapped PMSGuest list is saved, before the site ID is stamped on anything.
            if (searchSettings.SearchOptions.HasFlag(SearchOptions.avpmsgiSaveToCache))
            {
                new DranezaCacheEx(_connectionStr, this, _dataOptions).SaveGuestsToCache(pmsGuests, searchSettings);
            }

            var guests = new ArrayList();
            foreach (PMSGuest pmsGuest in pmsGuests)
            {
                // PMSGuest has no site, so the site ID from the search settings is put on every
                // mapped guest.
                guests.Add(ToInHouseGuest(pmsGuest, searchSettings.SiteID));
            }
            LogMessage("Found " + guests.Count + " guests by " + searchSettings.SearchType, LogLevelType.Debug);
            return guests;
        }

        /// <summary>
        /// Each call starts its own background thread, so a process can exit while a search is
        /// still running. Concurrent live searches still queue on _searchLock inside GuestSearch.
        /// </summary>
        public void GuestSearchAsync(SearchSettings searchSettings)
        {
            new Thread(() =>
            {
                try
                {
                    ArrayList guests = GuestSearch(searchSettings);
                    // If a Completed handler throws, the catch below also raises the error event
                    // for the same search.
                    GuestSearchAsyncCompleted?.Invoke(this, new GuestSearchArgs { SearchID = searchSettings.SearchID, Guests = guests });
                }
                catch (Exception ex)
                {
                    LogError("Guest search " + searchSettings.SearchID + " failed", ex);
                    // Only the exception message reaches the host. With no error handler attached,
                    // the failure is only logged.
                    GuestSearchAsyncError?.Invoke(this, new GuestSearchErrorArgs { SearchID = searchSettings.SearchID, ErrorDescription = ex.Message });
                }
            }) { IsBackground = true }.Start();
        }

        public ArrayList LoadCruiseItinerary(DateTime CruiseStart, DateTime CruiseStartEnd)
        {
            return new ArrayList(Connector.LoadCruiseItinerary(CruiseStart, CruiseStartEnd));
        }

        public ArrayList LoadSupportedGuestSpecialRequests()
        {
            return new ArrayList(Connector.LoadSupportedGuestSpecialRequests());
        }

        /// <summary>
        /// Uses only the database at the stored connection string; the PMS connector is not
        /// involved.
        /// </summary>
        public ArrayList SyncGuestSpecialRequests(ArrayList guestspecialrequests, string siteID, string requestedBy)
        {
            var repository = new DinerSpecialCodeCacheRepository(_connectionStr, this);
            return new ArrayList(repository.Sync(guestspecialrequests.ToList<GuestSpecialRequest>(), siteID, requestedBy));
        }

        /// <summary>
        /// Every level other than Debug is written as Info.
        /// </summary>
        public void LogMessage(string message, LogLevelType logLevel)
        {
            if (logLevel == LogLevelType.Debug)
                Log.Debug(message);
            else
                Log.Info(message);
        }

        public void LogError(string message, Exception ex)
        {
            Log.Error(message, ex);
        }

        private PMSDataConnector Connector
        {
            get
            {
                if (_connector == null)
                    throw new ApplicationException("The PMS connector has not been initialised");
                return _connector;
            }
        }

        /// <summary>
        /// Mostly a one-to-one copy, with three differences: VIPStatus becomes PMSVIPStatus,
        /// FullName becomes Details, and a null DateofBirth becomes DateTime.MinValue.
        /// </summary>
        private static inHouseGuest ToInHouseGuest(PMSGuest g, string siteID)
        {
            return new inHouseGuest
            {
                SiteID = siteID,
                PMSGuestID = g.PMSGuestID,
                PMSBookingID = g.PMSBookingID,
                PMSBoardCardID = g.PMSBoardCardID,
                ResidentTypeID = g.ResidentTypeID,
                RoomNum = g.RoomNum,
                Arrival = g.Arrival,
                Departure = g.Departure,
                CheckedIn = g.CheckedIn,
                PMSBookingStatusID = g.PMSBookingStatusID,
                PMSReservationStatus = g.PMSReservationStatus,
                PMSGroupID = g.PMSGroupID,
                PMSGroupName = g.PMSGroupName,
                PMSVIPStatus = g.VIPStatus,
                Title = g.Title,
                Initials = g.Initials,
                FirstName = g.FirstName,
                LastName = g.LastName,
                Details = g.FullName,
                Address1 = g.Address1,
                Address2 = g.Address2,
                Address3 = g.Address3,
                City = g.City,
                Postcode = g.Postcode,
                County = g.County,
                Country = g.Country,
                Telephone = g.Telephone,
                Mobile = g.Mobile,
                EMail = g.EMail,
                Analysis = g.Analysis,
                Seating = g.Seating,
                RateCodeID = g.RateCodeID,
                RoomRate = g.RoomRate,
                DoNotDisturb = g.DoNotDisturb,
                WorldCruiser = g.WorldCruiser,
                TotalVisits = g.TotalVisits,
                ExpiryDate = g.ExpiryDate,
                Adults = g.Adults,
                Children = g.Children,
                Inclusive = g.Inclusive,
                InclusiveCovers = g.InclusiveCovers,
                Specials = g.Specials,
                SiteLoyaltyIdentifier = g.SiteLoyaltyIdentifier,
                BrandLoyaltyIdentifier = g.BrandLoyaltyIdentifier,
                OrganisationLoyaltyIdentifier = g.OrganisationLoyaltyIdentifier,
                PMSExtIDNum = g.PMSExtIDNum,
                PMSLoyaltyNum = g.PMSLoyaltyNum,
                DateofBirth = g.DateofBirth.GetValueOrDefault(),
                GuestPicture = g.GuestPicture,
                GuestThumbnail = g.GuestThumbnail
            };
        }
    }
}
