/*
 * Parses the Fidelio connector's XML configuration text into its properties. Initialise parses the
 * text once, then reads each setting by name from a direct child of the root through two local
 * readers: one gives a single text value and the other gives the texts of an element's children as
 * a list. The flag and the number fall back to false and 0 when absent or unparseable. Text and
 * list settings become null when their element is absent, except the separator, which keeps its
 * default. A later call overwrites every property again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace GartaRel
{
    /// <summary>
    /// The Fidelio connector's configuration, read from an XML text such as
    /// &lt;Configurations&gt;&lt;URL&gt;...&lt;/URL&gt;&lt;Username&gt;...&lt;/Username&gt;
    /// &lt;DranezaVIPMappings&gt;&lt;Mapping&gt;GOLD=VIP1&lt;/Mapping&gt;&lt;/DranezaVIPMappings&gt;
    /// ...&lt;/Configurations&gt;. A missing element leaves its default.
    /// </summary>
    internal class FidelioPMSConfigurations
    {
        public string URL { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public bool NonMD5 { get; set; }
        public double ThumbnailMaxSize { get; set; }
        public string SiteLoyaltyIdentifierField { get; set; }
        public string BrandLoyaltyIdentifierField { get; set; }
        public string OrganisationLoyaltyIdentifierField { get; set; }
        public string MapsToSeparator { get; set; } = "=";
        public List<string> DranezaResidentTypeMappings { get; set; }
        public List<string> CabinTypeVIPMappings { get; set; }
        public List<string> DranezaVIPMappings { get; set; }
        public List<string> GuestSpecialRequestCodeMappings { get; set; }

        public void Initialise(string configurationStr, string clientVersionNo)
        {
            XElement root;
            try
            {
                root = XDocument.Parse(configurationStr).Root;
            }
            catch (Exception ex)
            {
                // A null, empty or malformed text all end here, since any parser exception is
                // caught; the original exception is kept as the inner exception.
                throw new ApplicationException("The Fidelio configuration is not valid XML. " + ex.Message, ex);
            }

            // The explicit string cast of an XElement gives null for a missing element and
            // otherwise the element's whole text content; only direct children of the root with no
            // namespace are found.
            Func<string, string> value = name => (string)root.Element(name);
            // Takes every child's text regardless of the child's name, in document order; a
            // missing list element gives null, an empty one gives an empty list.
            Func<string, List<string>> list = name => root.Element(name)?.Elements().Select(e => e.Value).ToList();

            URL = value("URL");
            Username = value("Username");
            Password = value("Password");
            // bool.TryParse ignores case and surrounding white space, so "True" sets the flag,
            // while "yes", "1" or a missing element all give false.
            NonMD5 = bool.TryParse(value("NonMD5"), out bool nonMD5) && nonMD5;
            // The invariant culture makes "1.5" read as 1.5 on any machine locale; "1,5" does not
            // parse under NumberStyles.Float and gives 0.
            ThumbnailMaxSize = double.TryParse(value("ThumbnailMaxSize"), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double size) ? size : 0;
            SiteLoyaltyIdentifierField = value("SiteLoyaltyIdentifierField");
            BrandLoyaltyIdentifierField = value("BrandLoyaltyIdentifierField");
            OrganisationLoyaltyIdentifierField = value("OrganisationLoyaltyIdentifierField");
            // A present but empty element sets the separator to an empty string; only an absent
            // element keeps "=".
            MapsToSeparator = value("MapsToSeparator") ?? MapsToSeparator;
            DranezaResidentTypeMappings = list("DranezaResidentTypeMappings");
            CabinTypeVIPMappings = list("CabinTypeVIPMappings");
            DranezaVIPMappings = list("DranezaVIPMappings");
            GuestSpecialRequestCodeMappings = list("GuestSpecialRequestCodeMappings");
        }
    }
}
