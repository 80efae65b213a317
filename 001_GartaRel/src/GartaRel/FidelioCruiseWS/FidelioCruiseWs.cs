namespace GartaRel.FidelioCruiseWS {
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public enum AccountType {
        
        /// <remarks/>
        All,
        
        /// <remarks/>
        Passenger,
        
        /// <remarks/>
        Resident,
        
        /// <remarks/>
        Crew,
        
        /// <remarks/>
        Group,
        
        /// <remarks/>
        Visitor,
        
        /// <remarks/>
        Systemaccount,
        
        /// <remarks/>
        Staff,
        
        /// <remarks/>
        GiftCard,
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public enum PictureSource {
        
        /// <remarks/>
        NoPictureFound,
        
        /// <remarks/>
        Unknow,
        
        /// <remarks/>
        WebCam,
        
        /// <remarks/>
        RFIDPassport,
        
        /// <remarks/>
        ScanPassport,
        
        /// <remarks/>
        GuestHistory,
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public enum iAgeGroup {
        
        /// <remarks/>
        Adult,
        
        /// <remarks/>
        YoungAdult,
        
        /// <remarks/>
        Minor,
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public enum iGuestType {
        
        /// <remarks/>
        Pax,
        
        /// <remarks/>
        Crew,
        
        /// <remarks/>
        Visitor,
        
        /// <remarks/>
        Group,
        
        /// <remarks/>
        SystemAccount,
        
        /// <remarks/>
        Resident,
        
        /// <remarks/>
        GiftCard,
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void FidelioSPMSWSXMLCompletedEventHandler(object sender, FidelioSPMSWSXMLCompletedEventArgs e);

}
