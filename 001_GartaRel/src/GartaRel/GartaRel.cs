/*
 * Declares the COM-facing contract for guest lookups against a PMS. Its enums pick the search key,
 * option flags, data source mode and resident kind. Its IDispatch interfaces cover search
 * settings, in-house guest records, diner special codes and their sync actions, cruise dates and
 * guest special requests. _SearchSettings carries a SearchType and a SearchOptions value together,
 * while _InHouseGuest exposes a ResidentType and an ArrayList of codes. A logger interface and two
 * event delegates let search code report progress and failures.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel.DataAnnotations;
using GartaRel.FidelioCruiseWS;
using System.Collections;

namespace GartaRel
{
    /// <summary>
    /// The Guid and ComVisible attributes fix this enum's identity for COM clients, so changing the
    /// Guid breaks clients built against the registered type library.
    /// </summary>
    [ComVisible(true)]
    [Guid("d096053e-86a3-4b1f-bd9e-ff4ac88177cc")]
    public enum SearchType
    {
        /// <summary>
        /// Values start at 1, so an unset SearchType field holds 0, which matches no named member;
        /// each Display name repeats its member name.
        /// </summary>
        [Display(Name = "PMSBookingID")]
        PMSBookingID = 1,
        [Display(Name = "PMSBookingIDForRoomGuests")]
        PMSBookingIDForRoomGuests = 2,
        [Display(Name = "PMSBoardCardID")]
        PMSBoardCardID = 3,
        [Display(Name = "PMSBoardCardIDForRoomGuests")]
        PMSBoardCardIDForRoomGuests = 4,
        [Display(Name = "RoomNumber")]
        RoomNumber = 5,
        [Display(Name = "PMSGroupID")]
        PMSGroupID = 6,
        [Display(Name = "Name")]
        Name = 7,
        [Display(Name = "PMSExtIDNum")]
        PMSExtIDNum = 8,
        [Display(Name = "PMSLoyaltyNum")]
        PMSLoyaltyNum = 9
    }


    /// <summary>
    /// Marked Flags so options combine with bitwise OR; for example ReturnGuestPhotos |
    /// LoadFromCache gives 0x5, and avpmsgiNone (0) means no option is set.
    /// </summary>
    [Flags, ComVisible(true), Guid("6ecb8a19-3333-4bc6-9a1f-035d1be53435")]
    public enum SearchOptions
    {
        avpmsgiNone = 0x00000000,
        avpmsgiReturnGuestPhotos = 0x00000001,
        avpmsgiSaveToCache = 0x00000002,
        avpmsgiLoadFromCache = 0x00000004,
        avpmsgiIncludeNonCheckedInGuests = 0x00000008
    }

    /// <summary>
    /// Not a Flags enum: a value is a single mode, and Realtime is 0, so an uninitialized field
    /// reads as Realtime.
    /// </summary>
    [ComVisible(true), Guid("b2d821f8-b856-43cf-ba72-0d5b34473df8")]
    public enum DataSourceModeType
    { 
        //DataSource Modes
        Realtime = 0x00000000,
        Cached = 0x00000001
    }

    /// <summary>
    /// Passenger is 3, the same bits as Guest | CrewMember, so a bit test for Guest or for
    /// CrewMember also succeeds on a Passenger value.
    /// </summary>
    [Flags, ComVisible(true), Guid("6ecb8a19-3964-4bc6-9a1f-035d1be53637")]
    public enum ResidentType
    {
        Guest            = 0x00000001,
        CrewMember       = 0x00000002,
        Passenger        = 0x00000003
    }

    #region Interface/Enum Definition


    // Interface for the LogWriter.  This allows the WSClass to implement it so it can be passed in to 
    // Classes that will use the same Logger Interface.
    public interface iLogger
    {
        void LogMessage(string message, LogLevelType logLevel);
        void LogError(string message, Exception ex);
    }

    /// <summary>
    /// Info is 0, which is also the default value of a LogLevelType field.
    /// </summary>
    public enum LogLevelType
    {
        Info = 0,
        Debug = 1
    }


    #endregion

    /// <summary>
    /// InterfaceIsIDispatch exposes this contract to COM only through late binding, so clients
    /// reach members by the DispId values below rather than by vtable slot.
    /// </summary>
    [Guid("5d6a949f-026b-454f-a8d1-390d876e3c24"),
    ComVisible(true),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DinerSpecialCodeSyncAction
    {
        /// <summary>
        /// Each DispId is the number a script or COM client uses to reach the property; renumbering
        /// or reusing one breaks callers already written against it.
        /// </summary>
        [DispId(1)]
        string ResidentID { get; set; }
        [DispId(2)]
        string SiteId { get; set; }
        [DispId(3)]
        string DinerSpecialCodeID { get; set; }
        [DispId(4)]
        DateTime EventDate { get; set; }
        [DispId(5)]
        string Comments { get; set; }
        [DispId(6)]
        int SyncAction { get; set; }
        [DispId(7)]
        string PMSGuestID { get; set; }
    }

    /// <summary>
    /// The largest contract here, with 51 properties numbered DispId 1 to 51 without gaps.
    /// </summary>
    [Guid("71f6c06a-ac6f-494b-b24c-50f22ba36f5c"),
    ComVisible(true),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _InHouseGuest 
    {
        [DispId(1)]
        string ResidentID  { get; set; }

        [DispId(2)]
        string SiteID  { get; set; }

        [DispId(3)]
        string PMSBookingID  { get; set; }

        [DispId(4)]
        int Adults { get; set; }

        [DispId(5)]
        int Children  { get; set; }

        [DispId(6)]
        string RoomNum  { get; set; }

        [DispId(7)]
        DateTime Arrival { get; set; }

        [DispId(8)]
        DateTime Departure { get; set; }

        [DispId(9)]
        bool CheckedIn  { get; set; }
        
        [DispId(10)]
        string RateCodeID { get; set; }

        /// <summary>
        /// Typed object, so COM clients see it as a VARIANT rather than a fixed numeric type.
        /// </summary>
        [DispId(11)]
        object RoomRate   { get; set; }

        [DispId(12)]
        bool DoNotDisturb { get; set; }

        [DispId(13)]
        string PMSGuestID { get; set; }

        [DispId(14)]
        string PMSVIPStatus { get; set; }

        [DispId(15)]
        string PMSGroupID { get; set; }

        [DispId(16)]
        string PMSGroupName { get; set; }

        [DispId(17)]
        string Analysis { get; set; }

        [DispId(18)]
        int PMSBookingStatusID { get; set; }

        [DispId(19)]
        string Seating { get; set; }

        [DispId(20)]
        bool WorldCruiser { get; set; }

        [DispId(21)]
        int TotalVisits { get; set; }

        /// <summary>
        /// byte[] crosses to COM as a SAFEARRAY of bytes; nothing here limits its length.
        /// </summary>
        [DispId(22)]
        byte[] GuestPicture { get; set; }

        [DispId(23)]
        byte[] GuestThumbnail { get; set; }

        /// <summary>
        /// Uses the ResidentType values declared above, including the combined Passenger value 3.
        /// </summary>
        [DispId(24)]
        ResidentType ResidentTypeID { get; set; }
        
        [DispId(25)]
        string PMSBoardCardID { get; set; }

        [DispId(26)]
        string Title { get; set; }

        [DispId(27)]
        string Initials { get; set; }

        [DispId(28)]
        string FirstName { get; set; }

        [DispId(29)]
        string LastName { get; set; }

        [DispId(30)]
        string Details { get; set; }

        [DispId(31)]
        string Address1 { get; set; }

        [DispId(32)]
        string Address2 { get; set; }

        [DispId(33)]
        string Address3 { get; set; }

        [DispId(34)]
        string City { get; set; }

        [DispId(35)]
        string Postcode { get; set; }

        [DispId(36)]
        string County { get; set; }

        [DispId(37)]
        string Country { get; set; }

        [DispId(38)]
        string Telephone { get; set; }

        [DispId(39)]
        string Mobile { get; set; }

        [DispId(40)]
        string EMail { get; set; }

        [DispId(41)]
        DateTime ExpiryDate { get; set; }

        [DispId(42)]
        string PMSReservationStatus { get; set; }

        [DispId(43)]
        string GuestHistoryNumber { get; set; }

        [DispId(44)]
        bool Inclusive { get; set; }

        [DispId(45)]
        int InclusiveCovers { get; set; }

        [DispId(46)]
        string Specials { get; set; }

        [DispId(47)]
        string BrandLoyaltyIdentifier { get; set; }

        [DispId(48)]
        string OrganisationLoyaltyIdentifier { get; set; }

        [DispId(49)]
        string SiteLoyaltyIdentifier { get; set; }

        [DispId(50)]
        DateTime DateofBirth { get; set; }

        /// <summary>
        /// A non-generic ArrayList, so nothing here fixes the element type and readers must cast
        /// each item.
        /// </summary>
        [DispId(51)]
        ArrayList DinerSpecialCodes { get; set; }
    }

    [Guid("cff67259-03d5-4ead-9521-453857f817ff"),
    ComVisible(true),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DinerSpecialCode
    {
        [DispId(1)]
        string DinerSpecialCodeID { get; set; }

        [DispId(2)]
        string Notes { get; set; }

        [DispId(3)]
        DateTime ValidFrom { get; set; }

        [DispId(4)]
        DateTime ValidTo { get; set; }

        [DispId(5)]
        bool IsHidden { get; set; }

        [DispId(6)]
        string CreatedBy { get; set; }

        [DispId(7)]
        DateTime CreatedDate { get; set; }

        [DispId(8)]
        DateTime UpdatedDate { get; set; }

        [DispId(9)]
        string UpdatedBy { get; set; }

        [DispId(10)]
        int RowVersion { get; set; }
    }

    /// <summary>
    /// SearchType and SearchOptions reuse the enums above, so a COM client sets the key kind as a
    /// value from 1 to 9 and the options as an OR of the flag bits.
    /// </summary>
    [Guid("8a24ee45-668f-4e1c-9f10-fc929f77b584"),
    ComVisible(true),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _SearchSettings
    {
        [DispId(1)]
        string SearchID { get; set; }

        [DispId(2)]
        SearchType SearchType { get; set; }

        [DispId(3)]
        string SiteID { get; set; }

        [DispId(4)]
        string SearchString { get; set; }

        [DispId(5)]
        DateTime ReferenceDate { get; set; }

        [DispId(6)]
        SearchOptions SearchOptions { get; set; }
    }


    /// <summary>
    /// Start and End are DateTime, which COM sees as DATE values.
    /// </summary>
    [Guid("393589f4-f405-40e8-81ac-bce6722e9741"),
    ComVisible(true),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _CruiseData
    {
        [DispId(1)]
        string CruiseID { get; set; }

        [DispId(2)]
        DateTime Start { get; set; }

        [DispId(3)]
        DateTime End { get; set; }

    }

    /// <summary>
    /// Carries one special request with both a PMS code and a DranezaCode, plus EventDate and
    /// Comments as in _DinerSpecialCodeSyncAction.
    /// </summary>
    [Guid("e1129908-a601-40c9-8d5e-57ec64c48837"),
    ComVisible(true),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _GuestSpecialRequest
    {
        [DispId(1)]
        string PMSGuestBookingID { get; set; }

        [DispId(2)]
        string RoomNum { get; set; }

        [DispId(3)]
        string GuestName { get; set; }

        [DispId(4)]
        string PMSSpecialRequestCode { get; set; }

        [DispId(5)]
        string PMSDescription { get; set; }

        [DispId(6)]
        string DranezaCode { get; set; }

        [DispId(7)]
        DateTime EventDate { get; set; }

        [DispId(8)]
        string Comments { get; set; }
    }

    /// <summary>
    /// Handler signature for search events, following the sender-plus-arguments pattern of .NET
    /// events.
    /// </summary>
    public delegate void GuestSearchEventHandler(object sender, GuestSearchArgs args);


    /// <summary>
    /// Same shape as the search handler but with an error-argument type, letting subscribers handle
    /// failures separately.
    /// </summary>
    public delegate void GuestSearchFailureEventHandler(object sender, GuestSearchErrorArgs args);
}
