namespace GartaRel.FidelioCruiseWS {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://fideliocruise.de/")]
    public partial class PeopleCount {
        
        private int nPaxTotalField;
        
        private int nPaxShoresideField;
        
        private int nPaxOnboardField;
        
        private int nPaxOvernightField;
        
        private int nPaxExpectedField;
        
        private int nPaxDisembarkedField;
        
        private int nPaxDisembarkingField;
        
        private int nResTotalField;
        
        private int nResShoresideField;
        
        private int nResOnboardField;
        
        private int nResOvernightField;
        
        private int nResExpectedField;
        
        private int nResDisembarkedField;
        
        private int nResDisembarkingField;
        
        private int nCrwTotalField;
        
        private int nCrwShoresideField;
        
        private int nCrwOvernightField;
        
        private int nCrwOnboardField;
        
        private int nCrwExpectedField;
        
        private int nCrwDisembarkedField;
        
        private int nCrwDisembarkingField;
        
        private int nTotalField;
        
        private int nTotalOnboardField;
        
        private int nTotalShoresideField;
        
        private int nTotalOvernightField;
        
        private int nTotalExpectedField;
        
        private int nTotalDisembarkedField;
        
        private int nTotalDisembarkingField;
        
        private int nVisTotalField;
        
        private int nPaxNotPassImmigrationField;
        
        private int nCrewNotPassImmigrationField;
        
        private int nResNotPassImmigrationField;
        
        private int nPaxExcludeImmigrationField;
        
        private int nCrewExcludeImmigrationField;
        
        private int nResExcludeImmigrationField;
        
        private int nPaxPassImmigrationField;
        
        private int nCrewPassImmigrationField;
        
        private int nResPassImmigrationField;
        
        private string sPortNameField;
        
        private int nVehicleOnboardField;
        
        private int nVehicleExpectedField;
        
        private int nVehicleDisembarkedField;
        
        private int nVehicleDisembarkingField;
        
        private decimal nVehicleOnboardUnitField;
        
        private decimal nVehicleExpectedUnitField;
        
        private decimal nVehicleDisembarkedUnitField;
        
        private decimal nVehicleDisembarkingUnitField;
        
        private int nCargoOnboardField;
        
        private int nCargoExpectedField;
        
        private int nCargoDisembarkedField;
        
        private int nCargoDisembarkingField;
        
        private decimal nCargoOnboardUnitField;
        
        private decimal nCargoExpectedUnitField;
        
        private decimal nCargoDisembarkedUnitField;
        
        private decimal nCargoDisembarkingUnitField;
        
        private CVisitorDetailCount[] oVisitorField;
        
        public int nPaxTotal {
            get {
                return this.nPaxTotalField;
            }
            set {
                this.nPaxTotalField = value;
            }
        }
        
        public int nPaxShoreside {
            get {
                return this.nPaxShoresideField;
            }
            set {
                this.nPaxShoresideField = value;
            }
        }
        
        public int nPaxOnboard {
            get {
                return this.nPaxOnboardField;
            }
            set {
                this.nPaxOnboardField = value;
            }
        }
        
        public int nPaxOvernight {
            get {
                return this.nPaxOvernightField;
            }
            set {
                this.nPaxOvernightField = value;
            }
        }
        
        public int nPaxExpected {
            get {
                return this.nPaxExpectedField;
            }
            set {
                this.nPaxExpectedField = value;
            }
        }
        
        public int nPaxDisembarked {
            get {
                return this.nPaxDisembarkedField;
            }
            set {
                this.nPaxDisembarkedField = value;
            }
        }
        
        public int nPaxDisembarking {
            get {
                return this.nPaxDisembarkingField;
            }
            set {
                this.nPaxDisembarkingField = value;
            }
        }
        
        public int nResTotal {
            get {
                return this.nResTotalField;
            }
            set {
                this.nResTotalField = value;
            }
        }
        
        public int nResShoreside {
            get {
                return this.nResShoresideField;
            }
            set {
                this.nResShoresideField = value;
            }
        }
        
        public int nResOnboard {
            get {
                return this.nResOnboardField;
            }
            set {
                this.nResOnboardField = value;
            }
        }
        
        public int nResOvernight {
            get {
                return this.nResOvernightField;
            }
            set {
                this.nResOvernightField = value;
            }
        }
        
        public int nResExpected {
            get {
                return this.nResExpectedField;
            }
            set {
                this.nResExpectedField = value;
            }
        }
        
        public int nResDisembarked {
            get {
                return this.nResDisembarkedField;
            }
            set {
                this.nResDisembarkedField = value;
            }
        }
        
        public int nResDisembarking {
            get {
                return this.nResDisembarkingField;
            }
            set {
                this.nResDisembarkingField = value;
            }
        }
        
        public int nCrwTotal {
            get {
                return this.nCrwTotalField;
            }
            set {
                this.nCrwTotalField = value;
            }
        }
        
        public int nCrwShoreside {
            get {
                return this.nCrwShoresideField;
            }
            set {
                this.nCrwShoresideField = value;
            }
        }
        
        public int nCrwOvernight {
            get {
                return this.nCrwOvernightField;
            }
            set {
                this.nCrwOvernightField = value;
            }
        }
        
        public int nCrwOnboard {
            get {
                return this.nCrwOnboardField;
            }
            set {
                this.nCrwOnboardField = value;
            }
        }
        
        public int nCrwExpected {
            get {
                return this.nCrwExpectedField;
            }
            set {
                this.nCrwExpectedField = value;
            }
        }
        
        public int nCrwDisembarked {
            get {
                return this.nCrwDisembarkedField;
            }
            set {
                this.nCrwDisembarkedField = value;
            }
        }
        
        public int nCrwDisembarking {
            get {
                return this.nCrwDisembarkingField;
            }
            set {
                this.nCrwDisembarkingField = value;
            }
        }
        
        public int nTotal {
            get {
                return this.nTotalField;
            }
            set {
                this.nTotalField = value;
            }
        }
        
        public int nTotalOnboard {
            get {
                return this.nTotalOnboardField;
            }
            set {
                this.nTotalOnboardField = value;
            }
        }
        
        public int nTotalShoreside {
            get {
                return this.nTotalShoresideField;
            }
            set {
                this.nTotalShoresideField = value;
            }
        }
        
        public int nTotalOvernight {
            get {
                return this.nTotalOvernightField;
            }
            set {
                this.nTotalOvernightField = value;
            }
        }
        
        public int nTotalExpected {
            get {
                return this.nTotalExpectedField;
            }
            set {
                this.nTotalExpectedField = value;
            }
        }
        
        public int nTotalDisembarked {
            get {
                return this.nTotalDisembarkedField;
            }
            set {
                this.nTotalDisembarkedField = value;
            }
        }
        
        public int nTotalDisembarking {
            get {
                return this.nTotalDisembarkingField;
            }
            set {
                this.nTotalDisembarkingField = value;
            }
        }
        
        public int nVisTotal {
            get {
                return this.nVisTotalField;
            }
            set {
                this.nVisTotalField = value;
            }
        }
        
        public int nPaxNotPassImmigration {
            get {
                return this.nPaxNotPassImmigrationField;
            }
            set {
                this.nPaxNotPassImmigrationField = value;
            }
        }
        
        public int nCrewNotPassImmigration {
            get {
                return this.nCrewNotPassImmigrationField;
            }
            set {
                this.nCrewNotPassImmigrationField = value;
            }
        }
        
        public int nResNotPassImmigration {
            get {
                return this.nResNotPassImmigrationField;
            }
            set {
                this.nResNotPassImmigrationField = value;
            }
        }
        
        public int nPaxExcludeImmigration {
            get {
                return this.nPaxExcludeImmigrationField;
            }
            set {
                this.nPaxExcludeImmigrationField = value;
            }
        }
        
        public int nCrewExcludeImmigration {
            get {
                return this.nCrewExcludeImmigrationField;
            }
            set {
                this.nCrewExcludeImmigrationField = value;
            }
        }
        
        public int nResExcludeImmigration {
            get {
                return this.nResExcludeImmigrationField;
            }
            set {
                this.nResExcludeImmigrationField = value;
            }
        }
        
        public int nPaxPassImmigration {
            get {
                return this.nPaxPassImmigrationField;
            }
            set {
                this.nPaxPassImmigrationField = value;
            }
        }
        
        public int nCrewPassImmigration {
            get {
                return this.nCrewPassImmigrationField;
            }
            set {
                this.nCrewPassImmigrationField = value;
            }
        }
        
        public int nResPassImmigration {
            get {
                return this.nResPassImmigrationField;
            }
            set {
                this.nResPassImmigrationField = value;
            }
        }
        
        public string sPortName {
            get {
                return this.sPortNameField;
            }
            set {
                this.sPortNameField = value;
            }
        }
        
        public int nVehicleOnboard {
            get {
                return this.nVehicleOnboardField;
            }
            set {
                this.nVehicleOnboardField = value;
            }
        }
        
        public int nVehicleExpected {
            get {
                return this.nVehicleExpectedField;
            }
            set {
                this.nVehicleExpectedField = value;
            }
        }
        
        public int nVehicleDisembarked {
            get {
                return this.nVehicleDisembarkedField;
            }
            set {
                this.nVehicleDisembarkedField = value;
            }
        }
        
        public int nVehicleDisembarking {
            get {
                return this.nVehicleDisembarkingField;
            }
            set {
                this.nVehicleDisembarkingField = value;
            }
        }
        
        public decimal nVehicleOnboardUnit {
            get {
                return this.nVehicleOnboardUnitField;
            }
            set {
                this.nVehicleOnboardUnitField = value;
            }
        }
        
        public decimal nVehicleExpectedUnit {
            get {
                return this.nVehicleExpectedUnitField;
            }
            set {
                this.nVehicleExpectedUnitField = value;
            }
        }
        
        public decimal nVehicleDisembarkedUnit {
            get {
                return this.nVehicleDisembarkedUnitField;
            }
            set {
                this.nVehicleDisembarkedUnitField = value;
            }
        }
        
        public decimal nVehicleDisembarkingUnit {
            get {
                return this.nVehicleDisembarkingUnitField;
            }
            set {
                this.nVehicleDisembarkingUnitField = value;
            }
        }
        
        public int nCargoOnboard {
            get {
                return this.nCargoOnboardField;
            }
            set {
                this.nCargoOnboardField = value;
            }
        }
        
        public int nCargoExpected {
            get {
                return this.nCargoExpectedField;
            }
            set {
                this.nCargoExpectedField = value;
            }
        }
        
        public int nCargoDisembarked {
            get {
                return this.nCargoDisembarkedField;
            }
            set {
                this.nCargoDisembarkedField = value;
            }
        }
        
        public int nCargoDisembarking {
            get {
                return this.nCargoDisembarkingField;
            }
            set {
                this.nCargoDisembarkingField = value;
            }
        }
        
        public decimal nCargoOnboardUnit {
            get {
                return this.nCargoOnboardUnitField;
            }
            set {
                this.nCargoOnboardUnitField = value;
            }
        }
        
        public decimal nCargoExpectedUnit {
            get {
                return this.nCargoExpectedUnitField;
            }
            set {
                this.nCargoExpectedUnitField = value;
            }
        }
        
        public decimal nCargoDisembarkedUnit {
            get {
                return this.nCargoDisembarkedUnitField;
            }
            set {
                this.nCargoDisembarkedUnitField = value;
            }
        }
        
        public decimal nCargoDisembarkingUnit {
            get {
                return this.nCargoDisembarkingUnitField;
            }
            set {
                this.nCargoDisembarkingUnitField = value;
            }
        }
        
        public CVisitorDetailCount[] oVisitor {
            get {
                return this.oVisitorField;
            }
            set {
                this.oVisitorField = value;
            }
        }
    }
}
