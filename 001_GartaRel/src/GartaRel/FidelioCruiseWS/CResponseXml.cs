namespace GartaRel.FidelioCruiseWS {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.ComponentModel;
    using System.Data;
    
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class iGuestInfo {
        
        private byte[] pictureField;
        
        private string gsFirstNameField;
        
        private string gsLastNameField;
        
        private string gsTitleField;
        
        private string gsSalutationField;
        
        private string gsAccIDField;
        
        private string gsCabinField;
        
        private int gnAgeField;
        
        private iAgeGroup geAgeGroupField;
        
        private iGuestType geGuestTypeField;
        
        private string gsAwardLevelField;
        
        private bool gbIntoxField;
        
        private bool gbAllowPostingField;
        
        private string gsGenderField;
        
        private bool gbOnboardField;
        
        private System.DateTime gdEmbDateField;
        
        private System.DateTime gdDisDateField;
        
        private string gsPassNatField;
        
        private string gsNatField;
        
        private string gsBirthNatField;
        
        private DataSet goPackageField;
        
        private DataSet goPromoField;
        
        private decimal gnCreditLimitField;
        
        private string gsBoardCCField;
        
        private double gnGCBalanceField;
        
        private string gsGCTemplateNameField;
        
        private System.DateTime gdGCExpiryDateField;
        
        private System.DateTime gdGCActivationDateField;
        
        private string gsGCRemarkField;
        
        private bool gbGCActivatedField;
        
        private bool gbGCPrepaidField;
        
        private double gnGCValueField;
        
        private double gnGCPriceField;
        
        private string gsGCReasonField;
        
        private bool gbCancelField;
        
        private string[] gaEligibleField;
        
        private bool gbPersonalizeField;
        
        private int gnGCTemplateIDField;
        
        private int gnGCPaxIDField;
        
        private bool gbNonInclusiveField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] picture {
            get {
                return this.pictureField;
            }
            set {
                this.pictureField = value;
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
        public string gsTitle {
            get {
                return this.gsTitleField;
            }
            set {
                this.gsTitleField = value;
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
        public string gsAccID {
            get {
                return this.gsAccIDField;
            }
            set {
                this.gsAccIDField = value;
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
        public int gnAge {
            get {
                return this.gnAgeField;
            }
            set {
                this.gnAgeField = value;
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
        public iGuestType geGuestType {
            get {
                return this.geGuestTypeField;
            }
            set {
                this.geGuestTypeField = value;
            }
        }
        
        /// <remarks/>
        public string gsAwardLevel {
            get {
                return this.gsAwardLevelField;
            }
            set {
                this.gsAwardLevelField = value;
            }
        }
        
        /// <remarks/>
        public bool gbIntox {
            get {
                return this.gbIntoxField;
            }
            set {
                this.gbIntoxField = value;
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
        public string gsGender {
            get {
                return this.gsGenderField;
            }
            set {
                this.gsGenderField = value;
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
        public string gsPassNat {
            get {
                return this.gsPassNatField;
            }
            set {
                this.gsPassNatField = value;
            }
        }
        
        /// <remarks/>
        public string gsNat {
            get {
                return this.gsNatField;
            }
            set {
                this.gsNatField = value;
            }
        }
        
        /// <remarks/>
        public string gsBirthNat {
            get {
                return this.gsBirthNatField;
            }
            set {
                this.gsBirthNatField = value;
            }
        }
        
        /// <remarks/>
        public DataSet goPackage {
            get {
                return this.goPackageField;
            }
            set {
                this.goPackageField = value;
            }
        }
        
        /// <remarks/>
        public DataSet goPromo {
            get {
                return this.goPromoField;
            }
            set {
                this.goPromoField = value;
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
        public string gsBoardCC {
            get {
                return this.gsBoardCCField;
            }
            set {
                this.gsBoardCCField = value;
            }
        }
        
        /// <remarks/>
        public double gnGCBalance {
            get {
                return this.gnGCBalanceField;
            }
            set {
                this.gnGCBalanceField = value;
            }
        }
        
        /// <remarks/>
        public string gsGCTemplateName {
            get {
                return this.gsGCTemplateNameField;
            }
            set {
                this.gsGCTemplateNameField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdGCExpiryDate {
            get {
                return this.gdGCExpiryDateField;
            }
            set {
                this.gdGCExpiryDateField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime gdGCActivationDate {
            get {
                return this.gdGCActivationDateField;
            }
            set {
                this.gdGCActivationDateField = value;
            }
        }
        
        /// <remarks/>
        public string gsGCRemark {
            get {
                return this.gsGCRemarkField;
            }
            set {
                this.gsGCRemarkField = value;
            }
        }
        
        /// <remarks/>
        public bool gbGCActivated {
            get {
                return this.gbGCActivatedField;
            }
            set {
                this.gbGCActivatedField = value;
            }
        }
        
        /// <remarks/>
        public bool gbGCPrepaid {
            get {
                return this.gbGCPrepaidField;
            }
            set {
                this.gbGCPrepaidField = value;
            }
        }
        
        /// <remarks/>
        public double gnGCValue {
            get {
                return this.gnGCValueField;
            }
            set {
                this.gnGCValueField = value;
            }
        }
        
        /// <remarks/>
        public double gnGCPrice {
            get {
                return this.gnGCPriceField;
            }
            set {
                this.gnGCPriceField = value;
            }
        }
        
        /// <remarks/>
        public string gsGCReason {
            get {
                return this.gsGCReasonField;
            }
            set {
                this.gsGCReasonField = value;
            }
        }
        
        /// <remarks/>
        public bool gbCancel {
            get {
                return this.gbCancelField;
            }
            set {
                this.gbCancelField = value;
            }
        }
        
        /// <remarks/>
        public string[] gaEligible {
            get {
                return this.gaEligibleField;
            }
            set {
                this.gaEligibleField = value;
            }
        }
        
        /// <remarks/>
        public bool gbPersonalize {
            get {
                return this.gbPersonalizeField;
            }
            set {
                this.gbPersonalizeField = value;
            }
        }
        
        /// <remarks/>
        public int gnGCTemplateID {
            get {
                return this.gnGCTemplateIDField;
            }
            set {
                this.gnGCTemplateIDField = value;
            }
        }
        
        /// <remarks/>
        public int gnGCPaxID {
            get {
                return this.gnGCPaxIDField;
            }
            set {
                this.gnGCPaxIDField = value;
            }
        }
        
        /// <remarks/>
        public bool gbNonInclusive {
            get {
                return this.gbNonInclusiveField;
            }
            set {
                this.gbNonInclusiveField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class CPassenger {
        
        private int gnIDField;
        
        private string gsFirstNameField;
        
        private string gsLastNameField;
        
        private string gsMiddleNameField;
        
        private string gsTitleField;
        
        private string gsSalutationField;
        
        private System.DateTime gdEmbDateField;
        
        private System.DateTime gdDisDateField;
        
        private string gsCabinField;
        
        private string gsCabCategoryField;
        
        private string gsFreqCruiseNumberField;
        
        private string gsFreqCruiseStatusField;
        
        private string gsDeckField;
        
        private string gsMusterStationField;
        
        private string gsAwardField;
        
        private string gsLoyaltyCodeField;
        
        private string gsLotaltyDescField;
        
        private string gsAccTagField;
        
        private string gsLanguage1Field;
        
        private string gsLanguage2Field;
        
        private string gsLanguage3Field;
        
        private int gnGrdIDField;
        
        private string gsGrdNameField;
        
        private string gsBookingNoField;
        
        private string gsEmbarkPortCodeField;
        
        private string gsEmbarkPortDescField;
        
        private string gsDisembarkPortCodeField;
        
        private string gsDisembarkPortDescField;
        
        private string gsEMailField;
        
        private string gsDiscountField;
        
        public int gnID {
            get {
                return this.gnIDField;
            }
            set {
                this.gnIDField = value;
            }
        }
        
        public string gsFirstName {
            get {
                return this.gsFirstNameField;
            }
            set {
                this.gsFirstNameField = value;
            }
        }
        
        public string gsLastName {
            get {
                return this.gsLastNameField;
            }
            set {
                this.gsLastNameField = value;
            }
        }
        
        public string gsMiddleName {
            get {
                return this.gsMiddleNameField;
            }
            set {
                this.gsMiddleNameField = value;
            }
        }
        
        public string gsTitle {
            get {
                return this.gsTitleField;
            }
            set {
                this.gsTitleField = value;
            }
        }
        
        public string gsSalutation {
            get {
                return this.gsSalutationField;
            }
            set {
                this.gsSalutationField = value;
            }
        }
        
        public System.DateTime gdEmbDate {
            get {
                return this.gdEmbDateField;
            }
            set {
                this.gdEmbDateField = value;
            }
        }
        
        public System.DateTime gdDisDate {
            get {
                return this.gdDisDateField;
            }
            set {
                this.gdDisDateField = value;
            }
        }
        
        public string gsCabin {
            get {
                return this.gsCabinField;
            }
            set {
                this.gsCabinField = value;
            }
        }
        
        public string gsCabCategory {
            get {
                return this.gsCabCategoryField;
            }
            set {
                this.gsCabCategoryField = value;
            }
        }
        
        public string gsFreqCruiseNumber {
            get {
                return this.gsFreqCruiseNumberField;
            }
            set {
                this.gsFreqCruiseNumberField = value;
            }
        }
        
        public string gsFreqCruiseStatus {
            get {
                return this.gsFreqCruiseStatusField;
            }
            set {
                this.gsFreqCruiseStatusField = value;
            }
        }
        
        public string gsDeck {
            get {
                return this.gsDeckField;
            }
            set {
                this.gsDeckField = value;
            }
        }
        
        public string gsMusterStation {
            get {
                return this.gsMusterStationField;
            }
            set {
                this.gsMusterStationField = value;
            }
        }
        
        public string gsAward {
            get {
                return this.gsAwardField;
            }
            set {
                this.gsAwardField = value;
            }
        }
        
        public string gsLoyaltyCode {
            get {
                return this.gsLoyaltyCodeField;
            }
            set {
                this.gsLoyaltyCodeField = value;
            }
        }
        
        public string gsLotaltyDesc {
            get {
                return this.gsLotaltyDescField;
            }
            set {
                this.gsLotaltyDescField = value;
            }
        }
        
        public string gsAccTag {
            get {
                return this.gsAccTagField;
            }
            set {
                this.gsAccTagField = value;
            }
        }
        
        public string gsLanguage1 {
            get {
                return this.gsLanguage1Field;
            }
            set {
                this.gsLanguage1Field = value;
            }
        }
        
        public string gsLanguage2 {
            get {
                return this.gsLanguage2Field;
            }
            set {
                this.gsLanguage2Field = value;
            }
        }
        
        public string gsLanguage3 {
            get {
                return this.gsLanguage3Field;
            }
            set {
                this.gsLanguage3Field = value;
            }
        }
        
        public int gnGrdID {
            get {
                return this.gnGrdIDField;
            }
            set {
                this.gnGrdIDField = value;
            }
        }
        
        public string gsGrdName {
            get {
                return this.gsGrdNameField;
            }
            set {
                this.gsGrdNameField = value;
            }
        }
        
        public string gsBookingNo {
            get {
                return this.gsBookingNoField;
            }
            set {
                this.gsBookingNoField = value;
            }
        }
        
        public string gsEmbarkPortCode {
            get {
                return this.gsEmbarkPortCodeField;
            }
            set {
                this.gsEmbarkPortCodeField = value;
            }
        }
        
        public string gsEmbarkPortDesc {
            get {
                return this.gsEmbarkPortDescField;
            }
            set {
                this.gsEmbarkPortDescField = value;
            }
        }
        
        public string gsDisembarkPortCode {
            get {
                return this.gsDisembarkPortCodeField;
            }
            set {
                this.gsDisembarkPortCodeField = value;
            }
        }
        
        public string gsDisembarkPortDesc {
            get {
                return this.gsDisembarkPortDescField;
            }
            set {
                this.gsDisembarkPortDescField = value;
            }
        }
        
        public string gsEMail {
            get {
                return this.gsEMailField;
            }
            set {
                this.gsEMailField = value;
            }
        }
        
        public string gsDiscount {
            get {
                return this.gsDiscountField;
            }
            set {
                this.gsDiscountField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class CResponseXml {
        
        private bool bSuccessField;
        
        private string sErrMsgField;
        
        private string sErrCodeField;
        
        private string sErrWordField;
        
        private DataSet oDataSetField;
        
        private CPassenger oPassengerField;
        
        private iGuestInfo[] oGuestInfoField;
        
        private object oObjField;
        
        private PeopleCount oPeopleCountField;
        
        private CAdvanceLoyaltyDiscount[] oAdvanceLoyaltyDiscountField;
        
        private int nTotalPageField;
        
        private GuestInfo[] oGuestField;
        
        private PackageInfo[] oPackageInfoField;
        
        private CPyrlInvoice[] oCrewInvoiceField;
        
        public bool bSuccess {
            get {
                return this.bSuccessField;
            }
            set {
                this.bSuccessField = value;
            }
        }
        
        public string sErrMsg {
            get {
                return this.sErrMsgField;
            }
            set {
                this.sErrMsgField = value;
            }
        }
        
        public string sErrCode {
            get {
                return this.sErrCodeField;
            }
            set {
                this.sErrCodeField = value;
            }
        }
        
        public string sErrWord {
            get {
                return this.sErrWordField;
            }
            set {
                this.sErrWordField = value;
            }
        }
        
        public DataSet oDataSet {
            get {
                return this.oDataSetField;
            }
            set {
                this.oDataSetField = value;
            }
        }
        
        public CPassenger oPassenger {
            get {
                return this.oPassengerField;
            }
            set {
                this.oPassengerField = value;
            }
        }
        
        public iGuestInfo[] oGuestInfo {
            get {
                return this.oGuestInfoField;
            }
            set {
                this.oGuestInfoField = value;
            }
        }
        
        public object oObj {
            get {
                return this.oObjField;
            }
            set {
                this.oObjField = value;
            }
        }
        
        public PeopleCount oPeopleCount {
            get {
                return this.oPeopleCountField;
            }
            set {
                this.oPeopleCountField = value;
            }
        }
        
        public CAdvanceLoyaltyDiscount[] oAdvanceLoyaltyDiscount {
            get {
                return this.oAdvanceLoyaltyDiscountField;
            }
            set {
                this.oAdvanceLoyaltyDiscountField = value;
            }
        }
        
        public int nTotalPage {
            get {
                return this.nTotalPageField;
            }
            set {
                this.nTotalPageField = value;
            }
        }
        
        public GuestInfo[] oGuest {
            get {
                return this.oGuestField;
            }
            set {
                this.oGuestField = value;
            }
        }
        
        public PackageInfo[] oPackageInfo {
            get {
                return this.oPackageInfoField;
            }
            set {
                this.oPackageInfoField = value;
            }
        }
        
        public CPyrlInvoice[] oCrewInvoice {
            get {
                return this.oCrewInvoiceField;
            }
            set {
                this.oCrewInvoiceField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class FidelioSPMSWSXMLCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal FidelioSPMSWSXMLCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public CResponseXml Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((CResponseXml)(this.results[0]));
            }
        }
    }
}

#pragma warning restore 1591
