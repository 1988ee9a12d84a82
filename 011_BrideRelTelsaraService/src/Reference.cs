namespace BrideRel.TelsaraService {
    using System.Xml.Serialization;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.lodgement-service.example")]
    public class CalcSAPInputRecord : object, System.ComponentModel.INotifyPropertyChanged {
        private bool calcOnlyField;
        private bool elementalField;
        private HomeInspectorRec homeInspectorField;
        private THeadRec headRecField;
        private FullInputRec fInputRecField;
        private StreamlineInputRec sInputRecField;
        private ReducedSAPInputRec rInputRecField;
        private WizardInputRec wInputRecField;
        private CommercialInputRec cInputRecField;
        private TSEDBUK_MHS_Rec sedbukMHSRecField;
        private TRecommEnable recommEnableField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public bool CalcOnly {
            get {
                return this.calcOnlyField;
            }
            set {
                this.calcOnlyField = value;
                this.RaisePropertyChanged("CalcOnly");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public bool Elemental {
            get {
                return this.elementalField;
            }
            set {
                this.elementalField = value;
                this.RaisePropertyChanged("Elemental");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public HomeInspectorRec HomeInspector {
            get {
                return this.homeInspectorField;
            }
            set {
                this.homeInspectorField = value;
                this.RaisePropertyChanged("HomeInspector");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public THeadRec HeadRec {
            get {
                return this.headRecField;
            }
            set {
                this.headRecField = value;
                this.RaisePropertyChanged("HeadRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public FullInputRec FInputRec {
            get {
                return this.fInputRecField;
            }
            set {
                this.fInputRecField = value;
                this.RaisePropertyChanged("FInputRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public StreamlineInputRec SInputRec {
            get {
                return this.sInputRecField;
            }
            set {
                this.sInputRecField = value;
                this.RaisePropertyChanged("SInputRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public ReducedSAPInputRec RInputRec {
            get {
                return this.rInputRecField;
            }
            set {
                this.rInputRecField = value;
                this.RaisePropertyChanged("RInputRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public WizardInputRec WInputRec {
            get {
                return this.wInputRecField;
            }
            set {
                this.wInputRecField = value;
                this.RaisePropertyChanged("WInputRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public CommercialInputRec CInputRec {
            get {
                return this.cInputRecField;
            }
            set {
                this.cInputRecField = value;
                this.RaisePropertyChanged("CInputRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public TSEDBUK_MHS_Rec SedbukMHSRec {
            get {
                return this.sedbukMHSRecField;
            }
            set {
                this.sedbukMHSRecField = value;
                this.RaisePropertyChanged("SedbukMHSRec");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public TRecommEnable RecommEnable {
            get {
                return this.recommEnableField;
            }
            set {
                this.recommEnableField = value;
                this.RaisePropertyChanged("RecommEnable");
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.lodgement-service.example")]
    public class HomeInspectorRec : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string inspectorAccredNumberField;
        
        private string inspectorNamePrefixField;
        
        private string inspectorFirstNameField;
        
        private string inspectorSurnameField;
        
        private string inspectorNameSuffixField;
        
        private System.DateTime inspectorCertificationDateField;
        
        private string inspectorStatusField;
        
        private bool inspectorNotifyLodgementField;
        
        private TAddress inspectorContactAddressField;
        
        private string inspectorWebsiteField;
        
        private string inspectorE_mailField;
        
        private string inspectorFaxNoField;
        
        private string inspectorTelephoneField;
        
        private string inspectorCompanyNameField;
        
        private TAddress inspectorCompanyAddressField;
        
        private string inspectorQualificationsField;
        
        private string inspectorSpecialismsField;
        
        private string inspectorPostcodeCoverageField;
        
        private ReportTypesList inspectorReportTypesField;
        
        private string schemeNameField;
        
        private TAddress schemeComplaintsAddressField;
        
        private TAddress schemeContactAddressField;
        
        private string schemeWebsiteField;
        
        private string schemeE_mailField;
        
        private string schemeRegisteredNameField;
        
        private string schemeFaxField;
        
        private string schemeTelephoneField;
        
        private string insuranceInsurerField;
        
        private string insurancePolicyNoField;
        
        private System.DateTime insuranceEffectiveDateField;
        
        private System.DateTime insuranceExpiryDateField;
        
        private int insuranceLimitField;
        
        private string inspectorFullNameField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string InspectorAccredNumber {
            get {
                return this.inspectorAccredNumberField;
            }
            set {
                this.inspectorAccredNumberField = value;
                this.RaisePropertyChanged("InspectorAccredNumber");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string InspectorNamePrefix {
            get {
                return this.inspectorNamePrefixField;
            }
            set {
                this.inspectorNamePrefixField = value;
                this.RaisePropertyChanged("InspectorNamePrefix");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string InspectorFirstName {
            get {
                return this.inspectorFirstNameField;
            }
            set {
                this.inspectorFirstNameField = value;
                this.RaisePropertyChanged("InspectorFirstName");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string InspectorSurname {
            get {
                return this.inspectorSurnameField;
            }
            set {
                this.inspectorSurnameField = value;
                this.RaisePropertyChanged("InspectorSurname");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string InspectorNameSuffix {
            get {
                return this.inspectorNameSuffixField;
            }
            set {
                this.inspectorNameSuffixField = value;
                this.RaisePropertyChanged("InspectorNameSuffix");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public System.DateTime InspectorCertificationDate {
            get {
                return this.inspectorCertificationDateField;
            }
            set {
                this.inspectorCertificationDateField = value;
                this.RaisePropertyChanged("InspectorCertificationDate");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string InspectorStatus {
            get {
                return this.inspectorStatusField;
            }
            set {
                this.inspectorStatusField = value;
                this.RaisePropertyChanged("InspectorStatus");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public bool InspectorNotifyLodgement {
            get {
                return this.inspectorNotifyLodgementField;
            }
            set {
                this.inspectorNotifyLodgementField = value;
                this.RaisePropertyChanged("InspectorNotifyLodgement");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public TAddress InspectorContactAddress {
            get {
                return this.inspectorContactAddressField;
            }
            set {
                this.inspectorContactAddressField = value;
                this.RaisePropertyChanged("InspectorContactAddress");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public string InspectorWebsite {
            get {
                return this.inspectorWebsiteField;
            }
            set {
                this.inspectorWebsiteField = value;
                this.RaisePropertyChanged("InspectorWebsite");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public string InspectorE_mail {
            get {
                return this.inspectorE_mailField;
            }
            set {
                this.inspectorE_mailField = value;
                this.RaisePropertyChanged("InspectorE_mail");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string InspectorFaxNo {
            get {
                return this.inspectorFaxNoField;
            }
            set {
                this.inspectorFaxNoField = value;
                this.RaisePropertyChanged("InspectorFaxNo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public string InspectorTelephone {
            get {
                return this.inspectorTelephoneField;
            }
            set {
                this.inspectorTelephoneField = value;
                this.RaisePropertyChanged("InspectorTelephone");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public string InspectorCompanyName {
            get {
                return this.inspectorCompanyNameField;
            }
            set {
                this.inspectorCompanyNameField = value;
                this.RaisePropertyChanged("InspectorCompanyName");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public TAddress InspectorCompanyAddress {
            get {
                return this.inspectorCompanyAddressField;
            }
            set {
                this.inspectorCompanyAddressField = value;
                this.RaisePropertyChanged("InspectorCompanyAddress");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public string InspectorQualifications {
            get {
                return this.inspectorQualificationsField;
            }
            set {
                this.inspectorQualificationsField = value;
                this.RaisePropertyChanged("InspectorQualifications");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public string InspectorSpecialisms {
            get {
                return this.inspectorSpecialismsField;
            }
            set {
                this.inspectorSpecialismsField = value;
                this.RaisePropertyChanged("InspectorSpecialisms");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public string InspectorPostcodeCoverage {
            get {
                return this.inspectorPostcodeCoverageField;
            }
            set {
                this.inspectorPostcodeCoverageField = value;
                this.RaisePropertyChanged("InspectorPostcodeCoverage");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public ReportTypesList InspectorReportTypes {
            get {
                return this.inspectorReportTypesField;
            }
            set {
                this.inspectorReportTypesField = value;
                this.RaisePropertyChanged("InspectorReportTypes");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public string SchemeName {
            get {
                return this.schemeNameField;
            }
            set {
                this.schemeNameField = value;
                this.RaisePropertyChanged("SchemeName");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public TAddress SchemeComplaintsAddress {
            get {
                return this.schemeComplaintsAddressField;
            }
            set {
                this.schemeComplaintsAddressField = value;
                this.RaisePropertyChanged("SchemeComplaintsAddress");
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public TAddress SchemeContactAddress {
            get {
                return this.schemeContactAddressField;
            }
            set {
                this.schemeContactAddressField = value;
                this.RaisePropertyChanged("SchemeContactAddress");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public string SchemeWebsite {
            get {
                return this.schemeWebsiteField;
            }
            set {
                this.schemeWebsiteField = value;
                this.RaisePropertyChanged("SchemeWebsite");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=23)]
        public string SchemeE_mail {
            get {
                return this.schemeE_mailField;
            }
            set {
                this.schemeE_mailField = value;
                this.RaisePropertyChanged("SchemeE_mail");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public string SchemeRegisteredName {
            get {
                return this.schemeRegisteredNameField;
            }
            set {
                this.schemeRegisteredNameField = value;
                this.RaisePropertyChanged("SchemeRegisteredName");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public string SchemeFax {
            get {
                return this.schemeFaxField;
            }
            set {
                this.schemeFaxField = value;
                this.RaisePropertyChanged("SchemeFax");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public string SchemeTelephone {
            get {
                return this.schemeTelephoneField;
            }
            set {
                this.schemeTelephoneField = value;
                this.RaisePropertyChanged("SchemeTelephone");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public string InsuranceInsurer {
            get {
                return this.insuranceInsurerField;
            }
            set {
                this.insuranceInsurerField = value;
                this.RaisePropertyChanged("InsuranceInsurer");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public string InsurancePolicyNo {
            get {
                return this.insurancePolicyNoField;
            }
            set {
                this.insurancePolicyNoField = value;
                this.RaisePropertyChanged("InsurancePolicyNo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public System.DateTime InsuranceEffectiveDate {
            get {
                return this.insuranceEffectiveDateField;
            }
            set {
                this.insuranceEffectiveDateField = value;
                this.RaisePropertyChanged("InsuranceEffectiveDate");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public System.DateTime InsuranceExpiryDate {
            get {
                return this.insuranceExpiryDateField;
            }
            set {
                this.insuranceExpiryDateField = value;
                this.RaisePropertyChanged("InsuranceExpiryDate");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=31)]
        public int InsuranceLimit {
            get {
                return this.insuranceLimitField;
            }
            set {
                this.insuranceLimitField = value;
                this.RaisePropertyChanged("InsuranceLimit");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=32)]
        public string InspectorFullName {
            get {
                return this.inspectorFullNameField;
            }
            set {
                this.inspectorFullNameField = value;
                this.RaisePropertyChanged("InspectorFullName");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.lodgement-service.example")]
    public class TAddress : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string addressLine1Field;
        
        private string addressLine2Field;
        
        private string addressLine3Field;
        
        private string postTownField;
        
        private string postcodeField;
        
        private string textField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string AddressLine1 {
            get {
                return this.addressLine1Field;
            }
            set {
                this.addressLine1Field = value;
                this.RaisePropertyChanged("AddressLine1");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string AddressLine2 {
            get {
                return this.addressLine2Field;
            }
            set {
                this.addressLine2Field = value;
                this.RaisePropertyChanged("AddressLine2");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string AddressLine3 {
            get {
                return this.addressLine3Field;
            }
            set {
                this.addressLine3Field = value;
                this.RaisePropertyChanged("AddressLine3");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string PostTown {
            get {
                return this.postTownField;
            }
            set {
                this.postTownField = value;
                this.RaisePropertyChanged("PostTown");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string Postcode {
            get {
                return this.postcodeField;
            }
            set {
                this.postcodeField = value;
                this.RaisePropertyChanged("Postcode");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string Text {
            get {
                return this.textField;
            }
            set {
                this.textField = value;
                this.RaisePropertyChanged("Text");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
