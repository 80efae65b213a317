namespace GartaRel.FidelioCruiseWS {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class GuestInfo {
        private int gnAccIDField;
        
        private AccountType geAccountTypeField;
        
        private bool gbAllowPostingField;
        
        private string gsNameField;
        
        private string gsCabinField;
        
        private System.DateTime gdEmbDateField;
        
        private System.DateTime gdDisDateField;
        
        private System.DateTime gdBirthDateField;
        
        private string gsEMailField;
        
        private decimal gnBalanceField;
        
        private string gsFirstNameField;
        
        private string gsLastNameField;
        
        private string gsSalutationField;
        
        private string gsTitleField;
        
        private string gsGenderField;
        
        private iAgeGroup geAgeGroupField;
        
        private string gsLanguageField;
        
        private string gsResStatusField;
        
        private string gsGroupField;
        
        private string gsGroupShoreIDField;
        
        private string gsCategoryField;
        
        private string gsAddressField;
        
        private string gsStreetField;
        
        private string gsCityField;
        
        private string gsZipField;
        
        private string gsStateField;
        
        private string gsCountryField;
        
        private string gsTelField;
        
        private decimal gnCreditLimitField;
        
        private string gsShipEMailField;
        
        private string gsPinField;
        
        private string gsAuthKeyField;
        
        private string gsBookNoField;
        
        private string gsShoreIDField;
        
        private string gsVGuestIDField;
        
        private string gsAwardField;
        
        private string gsBoardCardField;
        
        private int gnRoutedAccField;
        
        private bool gbRoutedEnableField;
        
        private decimal gnRouteCreditLimitField;
        
        private string gsPassportCountryField;
        
        private byte[] gbyPictureField;
        
        private string gsCabinStewardNameField;
        
        private string gsHandicapField;
        
        private string gsHandicapRemarkField;
        
        private string gsMusterStationField;
        
        private bool gbOnboardField;
        
        private string gsSafetyNoField;
        
        private MusterStation goSafetyMusterStationField;
        
        private MusterStation[] goEmergencyMusterStationField;
        
        private bool gbNoSafetyDrillField;
        
        private PictureSource gePictureField;
        
        private System.DateTime gdLastPictureDateField;
        
        private string gsFreqCardNoField;
        
        private string gsPriceCategoryField;
        
        private string gsCabinTypeField;
        
        private decimal gnNoneRefundableCreditField;
        
        private int gnCurrentCruiseIDField;
        
        private string gsPassportNoField;
        
        private string gsPaymentDepField;
        
        private string gsClaasificationField;
        
        private System.DateTime gdSysdateField;
        
        private System.DateTime gdCurrentCruiseStartDateField;
        
        private int gnPGIDField;
        
        private string gsCruiseItnIDField;
        
        private string gsResRefrenceField;
        
        private string gsDeckField;
        
        private string gsExternalIDField;
        
        /// <remarks/>
        public int gnAccID {
            get {
                return this.gnAccIDField;
            }
            set {
                this.gnAccIDField = value;
            }
        }
        
        /// <remarks/>
        public AccountType geAccountType {
            get {
                return this.geAccountTypeField;
            }
            set {
                this.geAccountTypeField = value;
            }
        }
        
        /// <remarks/>
        public bool gbAllowPosting {
            get {
                return this.gbAllowPostingField;
            }
            set {
                this.gbAllowPostingField = value;
            }
        }
        
        /// <remarks/>
        public string gsName {
            get {
                return this.gsNameField;
            }
            set {
                this.gsNameField = value;
            }
        }
        
        /// <remarks/>
        public string gsCabin {
            get {
                return this.gsCabinField;
            }
            set {
                this.gsCabinField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdEmbDate {
            get {
                return this.gdEmbDateField;
            }
            set {
                this.gdEmbDateField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdDisDate {
            get {
                return this.gdDisDateField;
            }
            set {
                this.gdDisDateField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdBirthDate {
            get {
                return this.gdBirthDateField;
            }
            set {
                this.gdBirthDateField = value;
            }
        }
        
        /// <remarks/>
        public string gsEMail {
            get {
                return this.gsEMailField;
            }
            set {
                this.gsEMailField = value;
            }
        }
        
        /// <remarks/>
        public decimal gnBalance {
            get {
                return this.gnBalanceField;
            }
            set {
                this.gnBalanceField = value;
            }
        }
        
        /// <remarks/>
        public string gsFirstName {
            get {
                return this.gsFirstNameField;
            }
            set {
                this.gsFirstNameField = value;
            }
        }
        
        /// <remarks/>
        public string gsLastName {
            get {
                return this.gsLastNameField;
            }
            set {
                this.gsLastNameField = value;
            }
        }
        
        /// <remarks/>
        public string gsSalutation {
            get {
                return this.gsSalutationField;
            }
            set {
                this.gsSalutationField = value;
            }
        }
        
        /// <remarks/>
        public string gsTitle {
            get {
                return this.gsTitleField;
            }
            set {
                this.gsTitleField = value;
            }
        }
        
        /// <remarks/>
        public string gsGender {
            get {
                return this.gsGenderField;
            }
            set {
                this.gsGenderField = value;
            }
        }
        
        /// <remarks/>
        public iAgeGroup geAgeGroup {
            get {
                return this.geAgeGroupField;
            }
            set {
                this.geAgeGroupField = value;
            }
        }
        
        /// <remarks/>
        public string gsLanguage {
            get {
                return this.gsLanguageField;
            }
            set {
                this.gsLanguageField = value;
            }
        }
        
        /// <remarks/>
        public string gsResStatus {
            get {
                return this.gsResStatusField;
            }
            set {
                this.gsResStatusField = value;
            }
        }
        
        /// <remarks/>
        public string gsGroup {
            get {
                return this.gsGroupField;
            }
            set {
                this.gsGroupField = value;
            }
        }
        
        /// <remarks/>
        public string gsGroupShoreID {
            get {
                return this.gsGroupShoreIDField;
            }
            set {
                this.gsGroupShoreIDField = value;
            }
        }
        
        /// <remarks/>
        public string gsCategory {
            get {
                return this.gsCategoryField;
            }
            set {
                this.gsCategoryField = value;
            }
        }
        
        /// <remarks/>
        public string gsAddress {
            get {
                return this.gsAddressField;
            }
            set {
                this.gsAddressField = value;
            }
        }
        
        /// <remarks/>
        public string gsStreet {
            get {
                return this.gsStreetField;
            }
            set {
                this.gsStreetField = value;
            }
        }
        
        /// <remarks/>
        public string gsCity {
            get {
                return this.gsCityField;
            }
            set {
                this.gsCityField = value;
            }
        }
        
        /// <remarks/>
        public string gsZip {
            get {
                return this.gsZipField;
            }
            set {
                this.gsZipField = value;
            }
        }
        
        /// <remarks/>
        public string gsState {
            get {
                return this.gsStateField;
            }
            set {
                this.gsStateField = value;
            }
        }
        
        /// <remarks/>
        public string gsCountry {
            get {
                return this.gsCountryField;
            }
            set {
                this.gsCountryField = value;
            }
        }
        
        /// <remarks/>
        public string gsTel {
            get {
                return this.gsTelField;
            }
            set {
                this.gsTelField = value;
            }
        }
        
        /// <remarks/>
        public decimal gnCreditLimit {
            get {
                return this.gnCreditLimitField;
            }
            set {
                this.gnCreditLimitField = value;
            }
        }
        
        /// <remarks/>
        public string gsShipEMail {
            get {
                return this.gsShipEMailField;
            }
            set {
                this.gsShipEMailField = value;
            }
        }
        
        /// <remarks/>
        public string gsPin {
            get {
                return this.gsPinField;
            }
            set {
                this.gsPinField = value;
            }
        }
        
        /// <remarks/>
        public string gsAuthKey {
            get {
                return this.gsAuthKeyField;
            }
            set {
                this.gsAuthKeyField = value;
            }
        }
        
        /// <remarks/>
        public string gsBookNo {
            get {
                return this.gsBookNoField;
            }
            set {
                this.gsBookNoField = value;
            }
        }
        
        /// <remarks/>
        public string gsShoreID {
            get {
                return this.gsShoreIDField;
            }
            set {
                this.gsShoreIDField = value;
            }
        }
        
        /// <remarks/>
        public string gsVGuestID {
            get {
                return this.gsVGuestIDField;
            }
            set {
                this.gsVGuestIDField = value;
            }
        }
        
        /// <remarks/>
        public string gsAward {
            get {
                return this.gsAwardField;
            }
            set {
                this.gsAwardField = value;
            }
        }
        
        /// <remarks/>
        public string gsBoardCard {
            get {
                return this.gsBoardCardField;
            }
            set {
                this.gsBoardCardField = value;
            }
        }
        
        /// <remarks/>
        public int gnRoutedAcc {
            get {
                return this.gnRoutedAccField;
            }
            set {
                this.gnRoutedAccField = value;
            }
        }
        
        /// <remarks/>
        public bool gbRoutedEnable {
            get {
                return this.gbRoutedEnableField;
            }
            set {
                this.gbRoutedEnableField = value;
            }
        }
        
        /// <remarks/>
        public decimal gnRouteCreditLimit {
            get {
                return this.gnRouteCreditLimitField;
            }
            set {
                this.gnRouteCreditLimitField = value;
            }
        }
        
        /// <remarks/>
        public string gsPassportCountry {
            get {
                return this.gsPassportCountryField;
            }
            set {
                this.gsPassportCountryField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] gbyPicture {
            get {
                return this.gbyPictureField;
            }
            set {
                this.gbyPictureField = value;
            }
        }
        
        /// <remarks/>
        public string gsCabinStewardName {
            get {
                return this.gsCabinStewardNameField;
            }
            set {
                this.gsCabinStewardNameField = value;
            }
        }
        
        /// <remarks/>
        public string gsHandicap {
            get {
                return this.gsHandicapField;
            }
            set {
                this.gsHandicapField = value;
            }
        }
        
        /// <remarks/>
        public string gsHandicapRemark {
            get {
                return this.gsHandicapRemarkField;
            }
            set {
                this.gsHandicapRemarkField = value;
            }
        }
        
        /// <remarks/>
        public string gsMusterStation {
            get {
                return this.gsMusterStationField;
            }
            set {
                this.gsMusterStationField = value;
            }
        }
        
        /// <remarks/>
        public bool gbOnboard {
            get {
                return this.gbOnboardField;
            }
            set {
                this.gbOnboardField = value;
            }
        }
        
        /// <remarks/>
        public string gsSafetyNo {
            get {
                return this.gsSafetyNoField;
            }
            set {
                this.gsSafetyNoField = value;
            }
        }
        
        /// <remarks/>
        public MusterStation goSafetyMusterStation {
            get {
                return this.goSafetyMusterStationField;
            }
            set {
                this.goSafetyMusterStationField = value;
            }
        }
        
        /// <remarks/>
        public MusterStation[] goEmergencyMusterStation {
            get {
                return this.goEmergencyMusterStationField;
            }
            set {
                this.goEmergencyMusterStationField = value;
            }
        }
        
        /// <remarks/>
        public bool gbNoSafetyDrill {
            get {
                return this.gbNoSafetyDrillField;
            }
            set {
                this.gbNoSafetyDrillField = value;
            }
        }
        
        /// <remarks/>
        public PictureSource gePicture {
            get {
                return this.gePictureField;
            }
            set {
                this.gePictureField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdLastPictureDate {
            get {
                return this.gdLastPictureDateField;
            }
            set {
                this.gdLastPictureDateField = value;
            }
        }
        
        /// <remarks/>
        public string gsFreqCardNo {
            get {
                return this.gsFreqCardNoField;
            }
            set {
                this.gsFreqCardNoField = value;
            }
        }
        
        /// <remarks/>
        public string gsPriceCategory {
            get {
                return this.gsPriceCategoryField;
            }
            set {
                this.gsPriceCategoryField = value;
            }
        }
        
        /// <remarks/>
        public string gsCabinType {
            get {
                return this.gsCabinTypeField;
            }
            set {
                this.gsCabinTypeField = value;
            }
        }
        
        /// <remarks/>
        public decimal gnNoneRefundableCredit {
            get {
                return this.gnNoneRefundableCreditField;
            }
            set {
                this.gnNoneRefundableCreditField = value;
            }
        }
        
        /// <remarks/>
        public int gnCurrentCruiseID {
            get {
                return this.gnCurrentCruiseIDField;
            }
            set {
                this.gnCurrentCruiseIDField = value;
            }
        }
        
        /// <remarks/>
        public string gsPassportNo {
            get {
                return this.gsPassportNoField;
            }
            set {
                this.gsPassportNoField = value;
            }
        }
        
        /// <remarks/>
        public string gsPaymentDep {
            get {
                return this.gsPaymentDepField;
            }
            set {
                this.gsPaymentDepField = value;
            }
        }
        
        /// <remarks/>
        public string gsClaasification {
            get {
                return this.gsClaasificationField;
            }
            set {
                this.gsClaasificationField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdSysdate {
            get {
                return this.gdSysdateField;
            }
            set {
                this.gdSysdateField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdCurrentCruiseStartDate {
            get {
                return this.gdCurrentCruiseStartDateField;
            }
            set {
                this.gdCurrentCruiseStartDateField = value;
            }
        }
        
        /// <remarks/>
        public int gnPGID {
            get {
                return this.gnPGIDField;
            }
            set {
                this.gnPGIDField = value;
            }
        }
        
        /// <remarks/>
        public string gsCruiseItnID {
            get {
                return this.gsCruiseItnIDField;
            }
            set {
                this.gsCruiseItnIDField = value;
            }
        }
        
        /// <remarks/>
        public string gsResRefrence {
            get {
                return this.gsResRefrenceField;
            }
            set {
                this.gsResRefrenceField = value;
            }
        }
        
        /// <remarks/>
        public string gsDeck {
            get {
                return this.gsDeckField;
            }
            set {
                this.gsDeckField = value;
            }
        }
        
        /// <remarks/>
        public string gsExternalID {
            get {
                return this.gsExternalIDField;
            }
            set {
                this.gsExternalIDField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class CDiscRate {
        private string gsTypeField;
        
        private int gnNumberField;
        
        private decimal gnRateField;
        
        /// <remarks/>
        public string gsType {
            get {
                return this.gsTypeField;
            }
            set {
                this.gsTypeField = value;
            }
        }
        
        /// <remarks/>
        public int gnNumber {
            get {
                return this.gnNumberField;
            }
            set {
                this.gnNumberField = value;
            }
        }
        
        /// <remarks/>
        public decimal gnRate {
            get {
                return this.gnRateField;
            }
            set {
                this.gnRateField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class CAdvanceLoyaltyDiscount {
        private int gnDiscNoField;
        
        private decimal gnDiscLimitField;
        
        private CDiscRate[] goEligibilityField;
        
        /// <remarks/>
        public int gnDiscNo {
            get {
                return this.gnDiscNoField;
            }
            set {
                this.gnDiscNoField = value;
            }
        }
        
        /// <remarks/>
        public decimal gnDiscLimit {
            get {
                return this.gnDiscLimitField;
            }
            set {
                this.gnDiscLimitField = value;
            }
        }
        
        /// <remarks/>
        public CDiscRate[] goEligibility {
            get {
                return this.goEligibilityField;
            }
            set {
                this.goEligibilityField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class CVisitorDetailCount {
        private string codeField;
        
        private string descriptionField;
        
        private int countField;
        
        /// <remarks/>
        public string code {
            get {
                return this.codeField;
            }
            set {
                this.codeField = value;
            }
        }
        
        /// <remarks/>
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        /// <remarks/>
        public int count {
            get {
                return this.countField;
            }
            set {
                this.countField = value;
            }
        }
    }
}
