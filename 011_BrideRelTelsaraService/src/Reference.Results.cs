namespace BrideRel.TelsaraService {
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energy-assessor.example")]
    public class CalcRes : object, System.ComponentModel.INotifyPropertyChanged {
        
        private TRecommRes recommResField;
        
        private char recommCharField;
        
        private int recommTextNoField;
        
        private string recommTextField;
        
        private string recommTextEPCField;
        
        private double cO2Field;
        
        private double nO2Field;
        
        private double sO2Field;
        
        private double costField;
        
        private double costSedbukField;
        
        private double heatingCostField;
        
        private double hotWaterCostField;
        
        private double lightingCostField;
        
        private double eCFField;
        
        private double energyField;
        
        private double cfField;
        
        private double cI_DERField;
        
        private double cIDispl_TERField;
        
        private double sAPField;
        
        private int sAPDisplField;
        
        private char sAP_BandField;
        
        private double instCostField;
        
        private double clField;
        
        private double eIRatingField;
        
        private int eIRatingDisplField;
        
        private char eI_BandField;
        
        private double peField;
        
        private double _5Field;
        
        private double _6Field;
        
        private double _10Field;
        
        private double _25Field;
        
        private double _32Field;
        
        private double _36Field;
        
        private double _37Field;
        
        private double _38Field;
        
        private double _47Field;
        
        private double _50Field;
        
        private double _51Field;
        
        private double _52Field;
        
        private double _55Field;
        
        private double _69Field;
        
        private double _77Field;
        
        private double _80Field;
        
        private double _81Field;
        
        private double _85_87_Field;
        
        private double _86a_87b_Field;
        
        private double _87_88_Field;
        
        private double _97_97_Field;
        
        private double _100Field;
        
        private double _107Field;
        
        private double _115_Field;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public TRecommRes RecommRes {
            get {
                return this.recommResField;
            }
            set {
                this.recommResField = value;
                this.RaisePropertyChanged("RecommRes");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public char RecommChar {
            get {
                return this.recommCharField;
            }
            set {
                this.recommCharField = value;
                this.RaisePropertyChanged("RecommChar");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public int RecommTextNo {
            get {
                return this.recommTextNoField;
            }
            set {
                this.recommTextNoField = value;
                this.RaisePropertyChanged("RecommTextNo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string RecommText {
            get {
                return this.recommTextField;
            }
            set {
                this.recommTextField = value;
                this.RaisePropertyChanged("RecommText");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string RecommTextEPC {
            get {
                return this.recommTextEPCField;
            }
            set {
                this.recommTextEPCField = value;
                this.RaisePropertyChanged("RecommTextEPC");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public double CO2 {
            get {
                return this.cO2Field;
            }
            set {
                this.cO2Field = value;
                this.RaisePropertyChanged("CO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public double NO2 {
            get {
                return this.nO2Field;
            }
            set {
                this.nO2Field = value;
                this.RaisePropertyChanged("NO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public double SO2 {
            get {
                return this.sO2Field;
            }
            set {
                this.sO2Field = value;
                this.RaisePropertyChanged("SO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public double Cost {
            get {
                return this.costField;
            }
            set {
                this.costField = value;
                this.RaisePropertyChanged("Cost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public double CostSedbuk {
            get {
                return this.costSedbukField;
            }
            set {
                this.costSedbukField = value;
                this.RaisePropertyChanged("CostSedbuk");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public double HeatingCost {
            get {
                return this.heatingCostField;
            }
            set {
                this.heatingCostField = value;
                this.RaisePropertyChanged("HeatingCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public double HotWaterCost {
            get {
                return this.hotWaterCostField;
            }
            set {
                this.hotWaterCostField = value;
                this.RaisePropertyChanged("HotWaterCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public double LightingCost {
            get {
                return this.lightingCostField;
            }
            set {
                this.lightingCostField = value;
                this.RaisePropertyChanged("LightingCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public double ECF {
            get {
                return this.eCFField;
            }
            set {
                this.eCFField = value;
                this.RaisePropertyChanged("ECF");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public double Energy {
            get {
                return this.energyField;
            }
            set {
                this.energyField = value;
                this.RaisePropertyChanged("Energy");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public double CF {
            get {
                return this.cfField;
            }
            set {
                this.cfField = value;
                this.RaisePropertyChanged("CF");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public double CI_DER {
            get {
                return this.cI_DERField;
            }
            set {
                this.cI_DERField = value;
                this.RaisePropertyChanged("CI_DER");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public double CIDispl_TER {
            get {
                return this.cIDispl_TERField;
            }
            set {
                this.cIDispl_TERField = value;
                this.RaisePropertyChanged("CIDispl_TER");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public double SAP {
            get {
                return this.sAPField;
            }
            set {
                this.sAPField = value;
                this.RaisePropertyChanged("SAP");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public int SAPDispl {
            get {
                return this.sAPDisplField;
            }
            set {
                this.sAPDisplField = value;
                this.RaisePropertyChanged("SAPDispl");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public char SAP_Band {
            get {
                return this.sAP_BandField;
            }
            set {
                this.sAP_BandField = value;
                this.RaisePropertyChanged("SAP_Band");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public double InstCost {
            get {
                return this.instCostField;
            }
            set {
                this.instCostField = value;
                this.RaisePropertyChanged("InstCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public double CL {
            get {
                return this.clField;
            }
            set {
                this.clField = value;
                this.RaisePropertyChanged("CL");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=23)]
        public double EIRating {
            get {
                return this.eIRatingField;
            }
            set {
                this.eIRatingField = value;
                this.RaisePropertyChanged("EIRating");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public int EIRatingDispl {
            get {
                return this.eIRatingDisplField;
            }
            set {
                this.eIRatingDisplField = value;
                this.RaisePropertyChanged("EIRatingDispl");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public char EI_Band {
            get {
                return this.eI_BandField;
            }
            set {
                this.eI_BandField = value;
                this.RaisePropertyChanged("EI_Band");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public double PE {
            get {
                return this.peField;
            }
            set {
                this.peField = value;
                this.RaisePropertyChanged("PE");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public double _5 {
            get {
                return this._5Field;
            }
            set {
                this._5Field = value;
                this.RaisePropertyChanged("_5");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public double _6 {
            get {
                return this._6Field;
            }
            set {
                this._6Field = value;
                this.RaisePropertyChanged("_6");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public double _10 {
            get {
                return this._10Field;
            }
            set {
                this._10Field = value;
                this.RaisePropertyChanged("_10");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public double _25 {
            get {
                return this._25Field;
            }
            set {
                this._25Field = value;
                this.RaisePropertyChanged("_25");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=31)]
        public double _32 {
            get {
                return this._32Field;
            }
            set {
                this._32Field = value;
                this.RaisePropertyChanged("_32");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=32)]
        public double _36 {
            get {
                return this._36Field;
            }
            set {
                this._36Field = value;
                this.RaisePropertyChanged("_36");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=33)]
        public double _37 {
            get {
                return this._37Field;
            }
            set {
                this._37Field = value;
                this.RaisePropertyChanged("_37");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=34)]
        public double _38 {
            get {
                return this._38Field;
            }
            set {
                this._38Field = value;
                this.RaisePropertyChanged("_38");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=35)]
        public double _47 {
            get {
                return this._47Field;
            }
            set {
                this._47Field = value;
                this.RaisePropertyChanged("_47");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=36)]
        public double _50 {
            get {
                return this._50Field;
            }
            set {
                this._50Field = value;
                this.RaisePropertyChanged("_50");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=37)]
        public double _51 {
            get {
                return this._51Field;
            }
            set {
                this._51Field = value;
                this.RaisePropertyChanged("_51");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=38)]
        public double _52 {
            get {
                return this._52Field;
            }
            set {
                this._52Field = value;
                this.RaisePropertyChanged("_52");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=39)]
        public double _55 {
            get {
                return this._55Field;
            }
            set {
                this._55Field = value;
                this.RaisePropertyChanged("_55");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=40)]
        public double _69 {
            get {
                return this._69Field;
            }
            set {
                this._69Field = value;
                this.RaisePropertyChanged("_69");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=41)]
        public double _77 {
            get {
                return this._77Field;
            }
            set {
                this._77Field = value;
                this.RaisePropertyChanged("_77");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=42)]
        public double _80 {
            get {
                return this._80Field;
            }
            set {
                this._80Field = value;
                this.RaisePropertyChanged("_80");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=43)]
        public double _81 {
            get {
                return this._81Field;
            }
            set {
                this._81Field = value;
                this.RaisePropertyChanged("_81");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=44)]
        public double _85_87_ {
            get {
                return this._85_87_Field;
            }
            set {
                this._85_87_Field = value;
                this.RaisePropertyChanged("_85_87_");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=45)]
        public double _86a_87b_ {
            get {
                return this._86a_87b_Field;
            }
            set {
                this._86a_87b_Field = value;
                this.RaisePropertyChanged("_86a_87b_");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=46)]
        public double _87_88_ {
            get {
                return this._87_88_Field;
            }
            set {
                this._87_88_Field = value;
                this.RaisePropertyChanged("_87_88_");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=47)]
        public double _97_97_ {
            get {
                return this._97_97_Field;
            }
            set {
                this._97_97_Field = value;
                this.RaisePropertyChanged("_97_97_");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=48)]
        public double _100 {
            get {
                return this._100Field;
            }
            set {
                this._100Field = value;
                this.RaisePropertyChanged("_100");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=49)]
        public double _107 {
            get {
                return this._107Field;
            }
            set {
                this._107Field = value;
                this.RaisePropertyChanged("_107");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=50)]
        public double _115_ {
            get {
                return this._115_Field;
            }
            set {
                this._115_Field = value;
                this.RaisePropertyChanged("_115_");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energy-assessor.example")]
    public class TResult2005Rec : object, System.ComponentModel.INotifyPropertyChanged {
        
        private TSurveyTypes surveyTypeField;
        
        private SAPVersion sapVersionField;
        
        private TRegsRegion regsRegionField;
        
        private int percReductionField;
        
        private string recommOrderField;
        
        private int idx_TField;
        
        private int idxLowerField;
        
        private int idxHigherField;
        
        private int idxForSAPChartField;
        
        private bool genReqComplianceField;
        
        private bool genReqComplianceWithoutDERField;
        
        private double cfField;
        
        private double dERField;
        
        private double tERField;
        
        private double r_CFField;
        
        private double r_DERField;
        
        private double pressTest_q50Field;
        
        private double p7Field;
        
        private int ene1LevelField;
        
        private double zC6Field;
        
        private double zcField;
        
        private CalcRes[] resultsField;
        
        private int sAPDisplField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public TSurveyTypes SurveyType {
            get {
                return this.surveyTypeField;
            }
            set {
                this.surveyTypeField = value;
                this.RaisePropertyChanged("SurveyType");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public SAPVersion sapVersion {
            get {
                return this.sapVersionField;
            }
            set {
                this.sapVersionField = value;
                this.RaisePropertyChanged("sapVersion");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public TRegsRegion RegsRegion {
            get {
                return this.regsRegionField;
            }
            set {
                this.regsRegionField = value;
                this.RaisePropertyChanged("RegsRegion");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int PercReduction {
            get {
                return this.percReductionField;
            }
            set {
                this.percReductionField = value;
                this.RaisePropertyChanged("PercReduction");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string RecommOrder {
            get {
                return this.recommOrderField;
            }
            set {
                this.recommOrderField = value;
                this.RaisePropertyChanged("RecommOrder");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public int idx_T {
            get {
                return this.idx_TField;
            }
            set {
                this.idx_TField = value;
                this.RaisePropertyChanged("idx_T");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public int IdxLower {
            get {
                return this.idxLowerField;
            }
            set {
                this.idxLowerField = value;
                this.RaisePropertyChanged("IdxLower");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public int IdxHigher {
            get {
                return this.idxHigherField;
            }
            set {
                this.idxHigherField = value;
                this.RaisePropertyChanged("IdxHigher");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public int IdxForSAPChart {
            get {
                return this.idxForSAPChartField;
            }
            set {
                this.idxForSAPChartField = value;
                this.RaisePropertyChanged("IdxForSAPChart");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public bool GenReqCompliance {
            get {
                return this.genReqComplianceField;
            }
            set {
                this.genReqComplianceField = value;
                this.RaisePropertyChanged("GenReqCompliance");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public bool GenReqComplianceWithoutDER {
            get {
                return this.genReqComplianceWithoutDERField;
            }
            set {
                this.genReqComplianceWithoutDERField = value;
                this.RaisePropertyChanged("GenReqComplianceWithoutDER");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public double CF {
            get {
                return this.cfField;
            }
            set {
                this.cfField = value;
                this.RaisePropertyChanged("CF");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public double DER {
            get {
                return this.dERField;
            }
            set {
                this.dERField = value;
                this.RaisePropertyChanged("DER");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public double TER {
            get {
                return this.tERField;
            }
            set {
                this.tERField = value;
                this.RaisePropertyChanged("TER");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public double R_CF {
            get {
                return this.r_CFField;
            }
            set {
                this.r_CFField = value;
                this.RaisePropertyChanged("R_CF");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public double R_DER {
            get {
                return this.r_DERField;
            }
            set {
                this.r_DERField = value;
                this.RaisePropertyChanged("R_DER");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public double PressTest_q50 {
            get {
                return this.pressTest_q50Field;
            }
            set {
                this.pressTest_q50Field = value;
                this.RaisePropertyChanged("PressTest_q50");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public double P7 {
            get {
                return this.p7Field;
            }
            set {
                this.p7Field = value;
                this.RaisePropertyChanged("P7");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public int Ene1Level {
            get {
                return this.ene1LevelField;
            }
            set {
                this.ene1LevelField = value;
                this.RaisePropertyChanged("Ene1Level");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public double ZC6 {
            get {
                return this.zC6Field;
            }
            set {
                this.zC6Field = value;
                this.RaisePropertyChanged("ZC6");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public double ZC {
            get {
                return this.zcField;
            }
            set {
                this.zcField = value;
                this.RaisePropertyChanged("ZC");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute(IsNullable=false)]
        [System.Xml.Serialization.XmlArrayAttribute(Order=21)]
        public CalcRes[] Results {
            get {
                return this.resultsField;
            }
            set {
                this.resultsField = value;
                this.RaisePropertyChanged("Results");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public int SAPDispl {
            get {
                return this.sAPDisplField;
            }
            set {
                this.sAPDisplField = value;
                this.RaisePropertyChanged("SAPDispl");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energy-assessor.example")]
    public class TResultRec : object, System.ComponentModel.INotifyPropertyChanged {
        
        private TEPCLanguage ePCLanguageField;
        
        private double tFAField;
        
        private double roofAreaField;
        
        private double wallAreaField;
        
        private TResult2005Rec r2005Field;
        
        private TResult2001Rec r2001Field;
        
        private int sAPDisplField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public TEPCLanguage EPCLanguage {
            get {
                return this.ePCLanguageField;
            }
            set {
                this.ePCLanguageField = value;
                this.RaisePropertyChanged("EPCLanguage");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public double TFA {
            get {
                return this.tFAField;
            }
            set {
                this.tFAField = value;
                this.RaisePropertyChanged("TFA");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public double RoofArea {
            get {
                return this.roofAreaField;
            }
            set {
                this.roofAreaField = value;
                this.RaisePropertyChanged("RoofArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public double WallArea {
            get {
                return this.wallAreaField;
            }
            set {
                this.wallAreaField = value;
                this.RaisePropertyChanged("WallArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public TResult2005Rec R2005 {
            get {
                return this.r2005Field;
            }
            set {
                this.r2005Field = value;
                this.RaisePropertyChanged("R2005");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public TResult2001Rec R2001 {
            get {
                return this.r2001Field;
            }
            set {
                this.r2001Field = value;
                this.RaisePropertyChanged("R2001");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public int SAPDispl {
            get {
                return this.sAPDisplField;
            }
            set {
                this.sAPDisplField = value;
                this.RaisePropertyChanged("SAPDispl");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energy-assessor.example")]
    public class TRecommEnable : object, System.ComponentModel.INotifyPropertyChanged {
        
        private bool _aField;
        
        private bool _bField;
        
        private bool _cField;
        
        private bool _dField;
        
        private bool _eField;
        
        private bool _fField;
        
        private bool _gField;
        
        private bool _hField;
        
        private bool _iField;
        
        private bool _jField;
        
        private bool _kField;
        
        private bool _3Field;
        
        private bool _4Field;
        
        private TRecomm_5 _5Field;
        
        private bool propDoubleGlazingOKField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public bool _A {
            get {
                return this._aField;
            }
            set {
                this._aField = value;
                this.RaisePropertyChanged("_A");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public bool _B {
            get {
                return this._bField;
            }
            set {
                this._bField = value;
                this.RaisePropertyChanged("_B");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public bool _C {
            get {
                return this._cField;
            }
            set {
                this._cField = value;
                this.RaisePropertyChanged("_C");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public bool _D {
            get {
                return this._dField;
            }
            set {
                this._dField = value;
                this.RaisePropertyChanged("_D");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public bool _E {
            get {
                return this._eField;
            }
            set {
                this._eField = value;
                this.RaisePropertyChanged("_E");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public bool _F {
            get {
                return this._fField;
            }
            set {
                this._fField = value;
                this.RaisePropertyChanged("_F");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public bool _G {
            get {
                return this._gField;
            }
            set {
                this._gField = value;
                this.RaisePropertyChanged("_G");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public bool _H {
            get {
                return this._hField;
            }
            set {
                this._hField = value;
                this.RaisePropertyChanged("_H");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public bool _I {
            get {
                return this._iField;
            }
            set {
                this._iField = value;
                this.RaisePropertyChanged("_I");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public bool _J {
            get {
                return this._jField;
            }
            set {
                this._jField = value;
                this.RaisePropertyChanged("_J");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public bool _K {
            get {
                return this._kField;
            }
            set {
                this._kField = value;
                this.RaisePropertyChanged("_K");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public bool _3 {
            get {
                return this._3Field;
            }
            set {
                this._3Field = value;
                this.RaisePropertyChanged("_3");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public bool _4 {
            get {
                return this._4Field;
            }
            set {
                this._4Field = value;
                this.RaisePropertyChanged("_4");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public TRecomm_5 _5 {
            get {
                return this._5Field;
            }
            set {
                this._5Field = value;
                this.RaisePropertyChanged("_5");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public bool PropDoubleGlazingOK {
            get {
                return this.propDoubleGlazingOKField;
            }
            set {
                this.propDoubleGlazingOKField = value;
                this.RaisePropertyChanged("PropDoubleGlazingOK");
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
