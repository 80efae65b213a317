/*
 * Carries one guest's booking, cabin, contact, loyalty and photo data as plain settable properties
 * with no logic. A PMS connector fills it, and the cache save receives the list unchanged.
 * PMSConnector.ToInHouseGuest then copies it field by field for the host.
 */
using System;

namespace GartaRel
{
    /// <summary>
    /// A guest as a PMS connector reads it, before it becomes an inHouseGuest or is saved to the
    /// Draneza cache.
    /// </summary>
    public class PMSGuest
    {
        public string PMSGuestID { get; set; }
        public string PMSBookingID { get; set; }
        public string PMSBoardCardID { get; set; }
        /// <summary>
        /// An enum value here, as opposed to the text IDs around it.
        /// </summary>
        public ResidentType ResidentTypeID { get; set; }
        public string RoomNum { get; set; }
        public DateTime Arrival { get; set; }
        public DateTime Departure { get; set; }
        public bool CheckedIn { get; set; }
        public int PMSBookingStatusID { get; set; }
        public string PMSReservationStatus { get; set; }
        public string PMSGroupID { get; set; }
        public string PMSGroupName { get; set; }
        public string Title { get; set; }
        public string FirstName { get; set; }
        public string Initials { get; set; }
        public string LastName { get; set; }
        /// <summary>
        /// Copied to the inHouseGuest's Details, not to a field of the same name.
        /// </summary>
        public string FullName { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string City { get; set; }
        public string Postcode { get; set; }
        public string County { get; set; }
        public string Country { get; set; }
        public string Telephone { get; set; }
        public string Mobile { get; set; }
        public string EMail { get; set; }
        /// <summary>
        /// Copied to the inHouseGuest's PMSVIPStatus.
        /// </summary>
        public string VIPStatus { get; set; }
        public string Analysis { get; set; }
        public string Seating { get; set; }
        public string RateCodeID { get; set; }
        /// <summary>
        /// A decimal, so a rate such as 199.99 keeps its exact cents.
        /// </summary>
        public decimal RoomRate { get; set; }
        public bool DoNotDisturb { get; set; }
        public bool WorldCruiser { get; set; }
        public int TotalVisits { get; set; }
        public DateTime ExpiryDate { get; set; }
        public int Adults { get; set; }
        public int Children { get; set; }
        public bool Inclusive { get; set; }
        public int InclusiveCovers { get; set; }
        public string Specials { get; set; }
        public string SiteLoyaltyIdentifier { get; set; }
        public string BrandLoyaltyIdentifier { get; set; }
        public string OrganisationLoyaltyIdentifier { get; set; }
        public string PMSExtIDNum { get; set; }
        public string PMSLoyaltyNum { get; set; }
        /// <summary>
        /// The only nullable date; null is turned into DateTime.MinValue when mapped to an
        /// inHouseGuest.
        /// </summary>
        public DateTime? DateofBirth { get; set; }
        /// <summary>
        /// Raw image bytes that may be null; the example host prints their length only when a
        /// picture is present.
        /// </summary>
        public byte[] GuestPicture { get; set; }
        public byte[] GuestThumbnail { get; set; }
    }
}
