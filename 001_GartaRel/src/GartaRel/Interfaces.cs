/*
 * Declares the COM-facing connector contract, its event interface and the internal contract that a
 * data source implements. COM clients reach iPMSConnector through its fixed Guid and DispId
 * numbers, so changing them breaks callers that are already compiled. Collections cross the COM
 * boundary as untyped ArrayList, while iPMSDataConnector works with typed lists of PMSGuest,
 * CruiseData and GuestSpecialRequest.
 */
using GartaRel.Enums;
using GartaRel.FidelioCruiseWS;
using GartaRel.Repositories;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;


namespace GartaRel
{
    [Guid("9999ed63-3848-4303-8fcc-df7275943a74")]
    [ComVisible(true)]
    public interface iPMSConnector
    {
        /// <summary>
        /// DispIds 1 to 12 are the member numbers that late-bound clients invoke, so each number
        /// must stay unique within the interface.
        /// </summary>
        [DispId(1)]
        string Version();

        [DispId(2)]
        string Encrypt([MarshalAs(UnmanagedType.BStr)] string value);

        [DispId(3)]
        DataSourceModeType DataSourceMode { get; }

        [DispId(4)]
        void Initialise([MarshalAs(UnmanagedType.BStr)] string connectionStr, [MarshalAs(UnmanagedType.BStr)] string SystemID, [MarshalAs(UnmanagedType.BStr)] string Configurations);

        [DispId(5)]
        void OpenPMSConnection();

        [DispId(6)]
        void ClosePMSConnection();

        [DispId(7)]
        ArrayList GuestSearch(SearchSettings searchSettings);

        [DispId(8)]
        void GuestSearchAsync(SearchSettings searchSettings);

        [DispId(9)]
        void Initialise2([MarshalAs(UnmanagedType.BStr)] string connectionStr, [MarshalAs(UnmanagedType.BStr)] string SystemID, [MarshalAs(UnmanagedType.BStr)] string ConfigurationsD);

        [DispId(10)]
        ArrayList LoadCruiseItinerary(DateTime CruiseStart, DateTime CruiseStartEnd);

        [DispId(11)]
        ArrayList LoadSupportedGuestSpecialRequests();

        [DispId(12)]
        ArrayList SyncGuestSpecialRequests(ArrayList guestspecialrequests, [MarshalAs(UnmanagedType.BStr)] string siteID, [MarshalAs(UnmanagedType.BStr)] string requestedBy);
    }

    /// <summary>
    /// This is a dispatch-only (IDispatch) interface, so event sinks are called late-bound. One
    /// callback carries a completed guest search and the other a search error.
    /// </summary>
    [ComVisible(true)]
    [Guid("ad72e4e7-5b1d-4dbe-aa61-f9bedf80e67d")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface iPMSConnectorEvents
    {
        void GuestSearchAsyncCompleted(object sender, GuestSearchArgs args);
        void GuestSearchAsyncError(object sender, GuestSearchErrorArgs args);
    }

    /// <summary>
    /// It is neither ComVisible nor public, so only this assembly can use it. Its Initialise takes
    /// a configuration string and a client version number instead of the three strings of the COM
    /// Initialise.
    /// </summary>
    interface iPMSDataConnector
    {
        List<PMSGuest> Search(SearchSettings settings);
        void LogIn();
        void LogOut();
        void Initialise(string configurationStr, string ClientVersionNo);
        SearchSettings SearchSettings { get; set; }
        DataSourceModeType DataSourceMode { get; }
        List<CruiseData> LoadCruiseItinerary(DateTime CruiseStart, DateTime CruiseStartEnd);
        List<GuestSpecialRequest> LoadSupportedGuestSpecialRequests();
    }
}
