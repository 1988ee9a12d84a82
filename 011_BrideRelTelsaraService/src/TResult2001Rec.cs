namespace BrideRel.TelsaraService {
    using System.Xml.Serialization;
    using System;
    using System.Xml;
    using System.ServiceModel;
    using System.ServiceModel.Channels;

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.telsaraenergy.net")]
    public class TResult2001Rec : object, System.ComponentModel.INotifyPropertyChanged {
        
        private TSurveyTypes surveyTypeField;
        
        private TRegsRegion regsRegionField;
        
        private string recommOrderField;
        
        private int idx_TField;
        
        private int serNoField;
        
        private System.DateTime modifDateField;
        
        private bool hECAModifField;
        
        private double averageUValueField;
        
        private double adjustedUValueField;
        
        private double targetUValueField;
        
        private double calcTotalWinAreaField;
        
        private string calcPropType2Field;
        
        private bool elemComplianceField;
        
        private bool elemSuitabilityField;
        
        private bool genReqComplianceField;
        
        private string roofField;
        
        private string roofGroupField;
        
        private string r_RoofField;
        
        private double r_RoofAreaField;
        
        private double r_RoofCostField;
        
        private double r_RoofCO2Field;
        
        private string floorField;
        
        private double grFloorAreaField;
        
        private string wallField;
        
        private string wallGroupField;
        
        private string r_WallField;
        
        private double r_WallAreaField;
        
        private double r_WallCostField;
        
        private double r_WallCO2Field;
        
        private int winDPField;
        
        private double r_WinDPAreaField;
        
        private double r_WinDPCostField;
        
        private double r_WinDPCO2Field;
        
        private int winDoubleField;
        
        private double r_WinDoubleAreaField;
        
        private double r_WinDoubleCostField;
        
        private double r_WinDoubleCO2Field;
        
        private int solarpanelField;
        
        private double r_SolarpanelAreaField;
        
        private double r_SolarpanelCostField;
        
        private double r_SolarpanelCO2Field;
        
        private string mHSField;
        
        private string mHSGroupField;
        
        private string r_MHSField;
        
        private double r_MHSCostField;
        
        private double r_MHSCO2Field;
        
        private string ctrlField;
        
        private string r_CtrlField;
        
        private double r_CtrlCostField;
        
        private double r_CtrlCO2Field;
        
        private string wHSField;
        
        private string r_WHSField;
        
        private char cylInsulField;
        
        private string insulThickField;
        
        private double r_CylCostField;
        
        private double r_CylCO2Field;
        
        private string lightsField;
        
        private double b12EnergyField;
        
        private double b12CostField;
        
        private CalcRes[] resultsField;
        
        private TRecomm_5 recomm_5Field;

        private double sAPField;
        
        private double costField;
        
        private double heatingCostField;
        
        private double hotWaterCostField;
        
        private double lightingCostField;
        
        private double cO2Field;
        
        private double nO2Field;
        
        private double sO2Field;
        
        private double eCFField;
        
        private double energyField;
        
        private double cfField;
        
        private double ciField;
        
        private double cIDisplField;
        
        private int sAPDisplField;
        
        private char sAP_BandField;
        
        private int r_SAPField;
        
        private double r_SAPvalueField;
        
        private double r_CostField;
        
        private double r_HeatingCostField;
        
        private double r_HotWaterCostField;
        
        private double r_LightingCostField;
        
        private double r_CO2Field;
        
        private double r_NO2Field;
        
        private double r_SO2Field;
        
        private double r_ECFField;
        
        private double r_EnergyField;
        
        private double r_CFField;
        
        private double r_CIField;
        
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
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public int SerNo {
            get {
                return this.serNoField;
            }
            set {
                this.serNoField = value;
                this.RaisePropertyChanged("SerNo");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public System.DateTime ModifDate {
            get {
                return this.modifDateField;
            }
            set {
                this.modifDateField = value;
                this.RaisePropertyChanged("ModifDate");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public bool HECAModif {
            get {
                return this.hECAModifField;
            }
            set {
                this.hECAModifField = value;
                this.RaisePropertyChanged("HECAModif");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public double AverageUValue {
            get {
                return this.averageUValueField;
            }
            set {
                this.averageUValueField = value;
                this.RaisePropertyChanged("AverageUValue");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public double AdjustedUValue {
            get {
                return this.adjustedUValueField;
            }
            set {
                this.adjustedUValueField = value;
                this.RaisePropertyChanged("AdjustedUValue");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public double TargetUValue {
            get {
                return this.targetUValueField;
            }
            set {
                this.targetUValueField = value;
                this.RaisePropertyChanged("TargetUValue");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public double CalcTotalWinArea {
            get {
                return this.calcTotalWinAreaField;
            }
            set {
                this.calcTotalWinAreaField = value;
                this.RaisePropertyChanged("CalcTotalWinArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string CalcPropType2 {
            get {
                return this.calcPropType2Field;
            }
            set {
                this.calcPropType2Field = value;
                this.RaisePropertyChanged("CalcPropType2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public bool ElemCompliance {
            get {
                return this.elemComplianceField;
            }
            set {
                this.elemComplianceField = value;
                this.RaisePropertyChanged("ElemCompliance");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public bool ElemSuitability {
            get {
                return this.elemSuitabilityField;
            }
            set {
                this.elemSuitabilityField = value;
                this.RaisePropertyChanged("ElemSuitability");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public string Roof {
            get {
                return this.roofField;
            }
            set {
                this.roofField = value;
                this.RaisePropertyChanged("Roof");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public string RoofGroup {
            get {
                return this.roofGroupField;
            }
            set {
                this.roofGroupField = value;
                this.RaisePropertyChanged("RoofGroup");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public string R_Roof {
            get {
                return this.r_RoofField;
            }
            set {
                this.r_RoofField = value;
                this.RaisePropertyChanged("R_Roof");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public double R_RoofArea {
            get {
                return this.r_RoofAreaField;
            }
            set {
                this.r_RoofAreaField = value;
                this.RaisePropertyChanged("R_RoofArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public double R_RoofCost {
            get {
                return this.r_RoofCostField;
            }
            set {
                this.r_RoofCostField = value;
                this.RaisePropertyChanged("R_RoofCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public double R_RoofCO2 {
            get {
                return this.r_RoofCO2Field;
            }
            set {
                this.r_RoofCO2Field = value;
                this.RaisePropertyChanged("R_RoofCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public string Floor {
            get {
                return this.floorField;
            }
            set {
                this.floorField = value;
                this.RaisePropertyChanged("Floor");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public double GrFloorArea {
            get {
                return this.grFloorAreaField;
            }
            set {
                this.grFloorAreaField = value;
                this.RaisePropertyChanged("GrFloorArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=23)]
        public string Wall {
            get {
                return this.wallField;
            }
            set {
                this.wallField = value;
                this.RaisePropertyChanged("Wall");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public string WallGroup {
            get {
                return this.wallGroupField;
            }
            set {
                this.wallGroupField = value;
                this.RaisePropertyChanged("WallGroup");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public string R_Wall {
            get {
                return this.r_WallField;
            }
            set {
                this.r_WallField = value;
                this.RaisePropertyChanged("R_Wall");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public double R_WallArea {
            get {
                return this.r_WallAreaField;
            }
            set {
                this.r_WallAreaField = value;
                this.RaisePropertyChanged("R_WallArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public double R_WallCost {
            get {
                return this.r_WallCostField;
            }
            set {
                this.r_WallCostField = value;
                this.RaisePropertyChanged("R_WallCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public double R_WallCO2 {
            get {
                return this.r_WallCO2Field;
            }
            set {
                this.r_WallCO2Field = value;
                this.RaisePropertyChanged("R_WallCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public int WinDP {
            get {
                return this.winDPField;
            }
            set {
                this.winDPField = value;
                this.RaisePropertyChanged("WinDP");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public double R_WinDPArea {
            get {
                return this.r_WinDPAreaField;
            }
            set {
                this.r_WinDPAreaField = value;
                this.RaisePropertyChanged("R_WinDPArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=31)]
        public double R_WinDPCost {
            get {
                return this.r_WinDPCostField;
            }
            set {
                this.r_WinDPCostField = value;
                this.RaisePropertyChanged("R_WinDPCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=32)]
        public double R_WinDPCO2 {
            get {
                return this.r_WinDPCO2Field;
            }
            set {
                this.r_WinDPCO2Field = value;
                this.RaisePropertyChanged("R_WinDPCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=33)]
        public int WinDouble {
            get {
                return this.winDoubleField;
            }
            set {
                this.winDoubleField = value;
                this.RaisePropertyChanged("WinDouble");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=34)]
        public double R_WinDoubleArea {
            get {
                return this.r_WinDoubleAreaField;
            }
            set {
                this.r_WinDoubleAreaField = value;
                this.RaisePropertyChanged("R_WinDoubleArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=35)]
        public double R_WinDoubleCost {
            get {
                return this.r_WinDoubleCostField;
            }
            set {
                this.r_WinDoubleCostField = value;
                this.RaisePropertyChanged("R_WinDoubleCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=36)]
        public double R_WinDoubleCO2 {
            get {
                return this.r_WinDoubleCO2Field;
            }
            set {
                this.r_WinDoubleCO2Field = value;
                this.RaisePropertyChanged("R_WinDoubleCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=37)]
        public int Solarpanel {
            get {
                return this.solarpanelField;
            }
            set {
                this.solarpanelField = value;
                this.RaisePropertyChanged("Solarpanel");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=38)]
        public double R_SolarpanelArea {
            get {
                return this.r_SolarpanelAreaField;
            }
            set {
                this.r_SolarpanelAreaField = value;
                this.RaisePropertyChanged("R_SolarpanelArea");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=39)]
        public double R_SolarpanelCost {
            get {
                return this.r_SolarpanelCostField;
            }
            set {
                this.r_SolarpanelCostField = value;
                this.RaisePropertyChanged("R_SolarpanelCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=40)]
        public double R_SolarpanelCO2 {
            get {
                return this.r_SolarpanelCO2Field;
            }
            set {
                this.r_SolarpanelCO2Field = value;
                this.RaisePropertyChanged("R_SolarpanelCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=41)]
        public string MHS {
            get {
                return this.mHSField;
            }
            set {
                this.mHSField = value;
                this.RaisePropertyChanged("MHS");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=42)]
        public string MHSGroup {
            get {
                return this.mHSGroupField;
            }
            set {
                this.mHSGroupField = value;
                this.RaisePropertyChanged("MHSGroup");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=43)]
        public string R_MHS {
            get {
                return this.r_MHSField;
            }
            set {
                this.r_MHSField = value;
                this.RaisePropertyChanged("R_MHS");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=44)]
        public double R_MHSCost {
            get {
                return this.r_MHSCostField;
            }
            set {
                this.r_MHSCostField = value;
                this.RaisePropertyChanged("R_MHSCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=45)]
        public double R_MHSCO2 {
            get {
                return this.r_MHSCO2Field;
            }
            set {
                this.r_MHSCO2Field = value;
                this.RaisePropertyChanged("R_MHSCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=46)]
        public string Ctrl {
            get {
                return this.ctrlField;
            }
            set {
                this.ctrlField = value;
                this.RaisePropertyChanged("Ctrl");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=47)]
        public string R_Ctrl {
            get {
                return this.r_CtrlField;
            }
            set {
                this.r_CtrlField = value;
                this.RaisePropertyChanged("R_Ctrl");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=48)]
        public double R_CtrlCost {
            get {
                return this.r_CtrlCostField;
            }
            set {
                this.r_CtrlCostField = value;
                this.RaisePropertyChanged("R_CtrlCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=49)]
        public double R_CtrlCO2 {
            get {
                return this.r_CtrlCO2Field;
            }
            set {
                this.r_CtrlCO2Field = value;
                this.RaisePropertyChanged("R_CtrlCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=50)]
        public string WHS {
            get {
                return this.wHSField;
            }
            set {
                this.wHSField = value;
                this.RaisePropertyChanged("WHS");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=51)]
        public string R_WHS {
            get {
                return this.r_WHSField;
            }
            set {
                this.r_WHSField = value;
                this.RaisePropertyChanged("R_WHS");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=52)]
        public char CylInsul {
            get {
                return this.cylInsulField;
            }
            set {
                this.cylInsulField = value;
                this.RaisePropertyChanged("CylInsul");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=53)]
        public string InsulThick {
            get {
                return this.insulThickField;
            }
            set {
                this.insulThickField = value;
                this.RaisePropertyChanged("InsulThick");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=54)]
        public double R_CylCost {
            get {
                return this.r_CylCostField;
            }
            set {
                this.r_CylCostField = value;
                this.RaisePropertyChanged("R_CylCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=55)]
        public double R_CylCO2 {
            get {
                return this.r_CylCO2Field;
            }
            set {
                this.r_CylCO2Field = value;
                this.RaisePropertyChanged("R_CylCO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=56)]
        public string Lights {
            get {
                return this.lightsField;
            }
            set {
                this.lightsField = value;
                this.RaisePropertyChanged("Lights");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=57)]
        public double B12Energy {
            get {
                return this.b12EnergyField;
            }
            set {
                this.b12EnergyField = value;
                this.RaisePropertyChanged("B12Energy");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=58)]
        public double B12Cost {
            get {
                return this.b12CostField;
            }
            set {
                this.b12CostField = value;
                this.RaisePropertyChanged("B12Cost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=59)]
        [System.Xml.Serialization.XmlArrayItemAttribute(IsNullable=false)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=60)]
        public TRecomm_5 Recomm_5 {
            get {
                return this.recomm_5Field;
            }
            set {
                this.recomm_5Field = value;
                this.RaisePropertyChanged("Recomm_5");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=61)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=62)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=63)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=64)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=65)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=66)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=67)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=68)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=69)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=70)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=71)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=72)]
        public double CI {
            get {
                return this.ciField;
            }
            set {
                this.ciField = value;
                this.RaisePropertyChanged("CI");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=73)]
        public double CIDispl {
            get {
                return this.cIDisplField;
            }
            set {
                this.cIDisplField = value;
                this.RaisePropertyChanged("CIDispl");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=74)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=75)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=76)]
        public int R_SAP {
            get {
                return this.r_SAPField;
            }
            set {
                this.r_SAPField = value;
                this.RaisePropertyChanged("R_SAP");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=77)]
        public double R_SAPvalue {
            get {
                return this.r_SAPvalueField;
            }
            set {
                this.r_SAPvalueField = value;
                this.RaisePropertyChanged("R_SAPvalue");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=78)]
        public double R_Cost {
            get {
                return this.r_CostField;
            }
            set {
                this.r_CostField = value;
                this.RaisePropertyChanged("R_Cost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=79)]
        public double R_HeatingCost {
            get {
                return this.r_HeatingCostField;
            }
            set {
                this.r_HeatingCostField = value;
                this.RaisePropertyChanged("R_HeatingCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=80)]
        public double R_HotWaterCost {
            get {
                return this.r_HotWaterCostField;
            }
            set {
                this.r_HotWaterCostField = value;
                this.RaisePropertyChanged("R_HotWaterCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=81)]
        public double R_LightingCost {
            get {
                return this.r_LightingCostField;
            }
            set {
                this.r_LightingCostField = value;
                this.RaisePropertyChanged("R_LightingCost");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=82)]
        public double R_CO2 {
            get {
                return this.r_CO2Field;
            }
            set {
                this.r_CO2Field = value;
                this.RaisePropertyChanged("R_CO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=83)]
        public double R_NO2 {
            get {
                return this.r_NO2Field;
            }
            set {
                this.r_NO2Field = value;
                this.RaisePropertyChanged("R_NO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=84)]
        public double R_SO2 {
            get {
                return this.r_SO2Field;
            }
            set {
                this.r_SO2Field = value;
                this.RaisePropertyChanged("R_SO2");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=85)]
        public double R_ECF {
            get {
                return this.r_ECFField;
            }
            set {
                this.r_ECFField = value;
                this.RaisePropertyChanged("R_ECF");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=86)]
        public double R_Energy {
            get {
                return this.r_EnergyField;
            }
            set {
                this.r_EnergyField = value;
                this.RaisePropertyChanged("R_Energy");
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=87)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=88)]
        public double R_CI {
            get {
                return this.r_CIField;
            }
            set {
                this.r_CIField = value;
                this.RaisePropertyChanged("R_CI");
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
