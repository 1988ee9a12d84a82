namespace BrideRel.TelsaraService {
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.telsara.example")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class FullInputRec : SurveyInputCalculatedRecordAbs {
        
        private TSurveyTypes surveyTypeField;
        
        private TCalculationType calculationTypeField;
        
        private TListItems bridgeRecsField;
        
        private TListItems massCalcRecsField;
        
        private string regionField;
        
        private string orientationField;
        
        private bool orientUnknownField;
        
        private string propType1Field;
        
        private string propType2Field;
        
        private int storeysField;
        
        private int propAgeField;
        
        private int shelterField;
        
        private char sunShadeField;
        
        private double[] iPerimeterField;
        
        private double[] floorAreaField;
        
        private double livingFloorField;
        
        private string[] storeyHeightField;
        
        private TOpeningRec[] doorsRecsField;
        
        private string windowsOpenField;
        
        private bool crossVentilationField;
        
        private TOpeningRec[] roofLightsRecsField;
        
        private bool draughtLobbyField;
        
        private bool conservatoryField;
        
        private bool consSeparatedField;
        
        private TOpeningRec[] windowsRecsField;
        
        private TMassCalcType massCalcTypeField;
        
        private string massCalcSimpleField;
        
        private double thermalMassParameterField;
        
        private double percentWinDPField;
        
        private double solarHeatField;
        
        private bool pressTestField;
        
        private double design_q50Field;
        
        private double asBuiltInitial_q50Field;
        
        private double asBuiltFinal_q50Field;
        
        private TMechVentDataType mechVentDataTypeField;
        
        private int mechVentSEDBUK_RefNoField;
        
        private int mechVentSEDBUK_ItemNoField;
        
        private bool mVHRDuctInsulatedField;
        
        private char mechVentField;
        
        private TMechVentRecs mechVentRecsField;
        
        private TDuctType manufDuctTypeField;
        
        private double mVHR_EfficField;
        
        private string mEV_BrandModelField;
        
        private int fansField;
        
        private int chimneysField;
        
        private int fluesField;
        
        private int roomsLightsField;
        
        private int lELightsField;
        
        private bool externalLightsField;
        
        private bool lELightsLMField;
        
        private string mainWallDescField;
        
        private string mainWallUValField;
        
        private double mainWallShelterField;
        
        private double mainWallAreaField;
        
        private bool mainWallTimberField;
        
        private bool mainCurtainWallingField;
        
        private TElementType mainWallElementTypeField;
        
        private string[] extWallsDescField;
        
        private string[] extWallsUValField;
        
        private double[] extWallsShelterField;
        
        private double[] extWallsAreaField;
        
        private bool[] extWallsTimberField;
        
        private bool[] extCurtainWallingField;
        
        private TElementType[] extWallsElementTypeField;
        
        private double timberFrameAreaField;
        
        private char solarAreaTypeField;
        
        private string solarTypeCodeField;
        
        private double solarPanelNiField;
        
        private double solarPanelA1Field;
        
        private double solarPanelAGRatioField;
        
        private string solarOrientField;
        
        private char solarElevField;
        
        private char solarOvershadingField;
        
        private double solarCylVolumeField;
        
        private bool solarPumpElPoweredField;
        
        private double manufSFPField;
        
        private double manufACHField;
        
        private double hWManufLossField;
        
        private bool separateTimeCtrlField;
        
        private bool cylContainsSolarCylField;
        
        private bool cylInHeatedSpaceField;
        
        private bool loadOrWeatherCompensField;
        
        private bool mHSHETASapprovedField;
        
        private bool sHSHETASapprovedField;
        
        private bool immersionOnlyField;
        
        private bool addImmersionField;
        
        private bool oilPumpInsideField;
        
        private bool simplifiedComplianceField;
        
        private double fI_caseField;
        
        private double fI_waterField;
        
        private double pV_PeakPowerField;
        
        private string pV_OrientField;
        
        private char pV_ElevField;
        
        private char pV_OvershadingField;
        
        private double pVOutputField;
        
        private TSiteType pV_cellsField;
        
        private double energySavedField;
        
        private string energySavedFuelField;
        
        private double energyUsedField;
        
        private string energyUsedFuelField;
        
        private string specialFeaturesDescField;
        
        private double hydroEnergyField;

        private string hydroEnergyDescField;

        private double hydroOutputField;

        private TSiteType hydroField;

        private TEff_category eff_categoryField;

        private double storeHeatLossField;

        private int wTCountField;

        private double wTRotorDiameterField;

        private double wTHubHeightField;

        private TTerrainType wTTerrainTypeField;

        private double wTOutputField;

        private bool fixedA_CField;

        private string[] roofDescField;

        private string[] roofUValField;

        private double[] roofAreaField;

        private double[] roofShelterField;

        private TElementType[] roofElementTypeField;

        private string[] groundFloorDescField;

        private string[] groundFloorUValField;

        private double[] groundFloorAreaField;

        private bool[] groundFloorTimberField;

        private TElementType[] groundFloorElementTypeField;

        private double[] floorShelterField;

        private double timberFloorAreaField;

        private bool timberFloorSealField;

        private THeatingDataType heatingDataTypeField;

        private int sEDBUK_RefNoField;

        private string sHSModelNameField;

        private string sHSManufacturerField;

        private string sHSTestMethodField;

        private string mHSTestMethodField;

        private string mHSField;

        private string mHSCtrlField;

        private string sHSField;

        private string wHSField;

        private char isItPumpedField;

        private TCombiType combiTypeField;

        private TCombiStoreType combiStoreTypeField;

        private TCombiKeepHot combiKeepHotField;

        private double cPSUTempField;

        private char underfloorTypeField;

        private char thermalStoreField;

        private TThermalStoreCasing thermalStoreCasingField;

        private bool wCylinderField;

        private bool cylStatField;

        private char cylInsulField;

        private string insulThickField;

        private double cylVolumeField;

        private bool cylPipesInsulField;

        private bool airingCupboardField;

        private bool doubleImmersionField;

        private bool summerImmersionField;

        private bool cylinderAccessibleField;

        private int smokeControlAreaField;

        private bool commuCHPField;

        private char commuDistribField;

        private string commuCHPFuelField;

        private double commuFractCHPField;

        private double commuCHPEfficField;

        private double commuCHPElEfficField;

        private double commuCHPHeatEfficField;

        private double commuHeatPowerField;

        private double dHWCommuEfficField;

        private bool dHWCommuCHPField;

        private char dHWCommuDistribField;

        private string dHWCommuCHPFuelField;

        private double dHWCommuCHPEfficField;

        private double dHWCommuCHPElEfficField;

        private double dHWCommuCHPHeatEfficField;

        private double dHWCommuHeatPowerField;

        private bool secondCommunityField;

        private string secondCommuMHSField;

        private double secondCommuEfficField;

        private double secondCommuFractField;

        private char electricityTariffField;

        private double mHSEfficiencyField;

        private double sHSEfficiencyField;

        private string mHSModelNameField;

        private string mHSManufacturerField;

        private TBridgesType robustConstrField;

        private double thermalBridgesYField;

        private string thermalBridgesDescField;

        private int wetRoomsField;

        private TFlueType mHS_FlueTypeField;

        private bool flueFanPresentField;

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
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public TCalculationType CalculationType {
            get {
                return this.calculationTypeField;
            }
            set {
                this.calculationTypeField = value;
                this.RaisePropertyChanged("CalculationType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public TListItems BridgeRecs {
            get {
                return this.bridgeRecsField;
            }
            set {
                this.bridgeRecsField = value;
                this.RaisePropertyChanged("BridgeRecs");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public TListItems MassCalcRecs {
            get {
                return this.massCalcRecsField;
            }
            set {
                this.massCalcRecsField = value;
                this.RaisePropertyChanged("MassCalcRecs");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string Region {
            get {
                return this.regionField;
            }
            set {
                this.regionField = value;
                this.RaisePropertyChanged("Region");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string Orientation {
            get {
                return this.orientationField;
            }
            set {
                this.orientationField = value;
                this.RaisePropertyChanged("Orientation");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public bool OrientUnknown {
            get {
                return this.orientUnknownField;
            }
            set {
                this.orientUnknownField = value;
                this.RaisePropertyChanged("OrientUnknown");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public string PropType1 {
            get {
                return this.propType1Field;
            }
            set {
                this.propType1Field = value;
                this.RaisePropertyChanged("PropType1");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public string PropType2 {
            get {
                return this.propType2Field;
            }
            set {
                this.propType2Field = value;
                this.RaisePropertyChanged("PropType2");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public int Storeys {
            get {
                return this.storeysField;
            }
            set {
                this.storeysField = value;
                this.RaisePropertyChanged("Storeys");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public int PropAge {
            get {
                return this.propAgeField;
            }
            set {
                this.propAgeField = value;
                this.RaisePropertyChanged("PropAge");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public int Shelter {
            get {
                return this.shelterField;
            }
            set {
                this.shelterField = value;
                this.RaisePropertyChanged("Shelter");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public char SunShade {
            get {
                return this.sunShadeField;
            }
            set {
                this.sunShadeField = value;
                this.RaisePropertyChanged("SunShade");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=13)]
        public double[] IPerimeter {
            get {
                return this.iPerimeterField;
            }
            set {
                this.iPerimeterField = value;
                this.RaisePropertyChanged("IPerimeter");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=14)]
        public double[] FloorArea {
            get {
                return this.floorAreaField;
            }
            set {
                this.floorAreaField = value;
                this.RaisePropertyChanged("FloorArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public double LivingFloor {
            get {
                return this.livingFloorField;
            }
            set {
                this.livingFloorField = value;
                this.RaisePropertyChanged("LivingFloor");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=16)]
        public string[] StoreyHeight {
            get {
                return this.storeyHeightField;
            }
            set {
                this.storeyHeightField = value;
                this.RaisePropertyChanged("StoreyHeight");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=17)]
        public TOpeningRec[] DoorsRecs {
            get {
                return this.doorsRecsField;
            }
            set {
                this.doorsRecsField = value;
                this.RaisePropertyChanged("DoorsRecs");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public string WindowsOpen {
            get {
                return this.windowsOpenField;
            }
            set {
                this.windowsOpenField = value;
                this.RaisePropertyChanged("WindowsOpen");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public bool CrossVentilation {
            get {
                return this.crossVentilationField;
            }
            set {
                this.crossVentilationField = value;
                this.RaisePropertyChanged("CrossVentilation");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=20)]
        public TOpeningRec[] RoofLightsRecs {
            get {
                return this.roofLightsRecsField;
            }
            set {
                this.roofLightsRecsField = value;
                this.RaisePropertyChanged("RoofLightsRecs");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public bool DraughtLobby {
            get {
                return this.draughtLobbyField;
            }
            set {
                this.draughtLobbyField = value;
                this.RaisePropertyChanged("DraughtLobby");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public bool Conservatory {
            get {
                return this.conservatoryField;
            }
            set {
                this.conservatoryField = value;
                this.RaisePropertyChanged("Conservatory");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=23)]
        public bool ConsSeparated {
            get {
                return this.consSeparatedField;
            }
            set {
                this.consSeparatedField = value;
                this.RaisePropertyChanged("ConsSeparated");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=24)]
        public TOpeningRec[] WindowsRecs {
            get {
                return this.windowsRecsField;
            }
            set {
                this.windowsRecsField = value;
                this.RaisePropertyChanged("WindowsRecs");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public TMassCalcType MassCalcType {
            get {
                return this.massCalcTypeField;
            }
            set {
                this.massCalcTypeField = value;
                this.RaisePropertyChanged("MassCalcType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public string MassCalcSimple {
            get {
                return this.massCalcSimpleField;
            }
            set {
                this.massCalcSimpleField = value;
                this.RaisePropertyChanged("MassCalcSimple");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public double ThermalMassParameter {
            get {
                return this.thermalMassParameterField;
            }
            set {
                this.thermalMassParameterField = value;
                this.RaisePropertyChanged("ThermalMassParameter");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public double PercentWinDP {
            get {
                return this.percentWinDPField;
            }
            set {
                this.percentWinDPField = value;
                this.RaisePropertyChanged("PercentWinDP");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public double SolarHeat {
            get {
                return this.solarHeatField;
            }
            set {
                this.solarHeatField = value;
                this.RaisePropertyChanged("SolarHeat");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public bool PressTest {
            get {
                return this.pressTestField;
            }
            set {
                this.pressTestField = value;
                this.RaisePropertyChanged("PressTest");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=31)]
        public double Design_q50 {
            get {
                return this.design_q50Field;
            }
            set {
                this.design_q50Field = value;
                this.RaisePropertyChanged("Design_q50");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=32)]
        public double AsBuiltInitial_q50 {
            get {
                return this.asBuiltInitial_q50Field;
            }
            set {
                this.asBuiltInitial_q50Field = value;
                this.RaisePropertyChanged("AsBuiltInitial_q50");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=33)]
        public double AsBuiltFinal_q50 {
            get {
                return this.asBuiltFinal_q50Field;
            }
            set {
                this.asBuiltFinal_q50Field = value;
                this.RaisePropertyChanged("AsBuiltFinal_q50");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=34)]
        public TMechVentDataType MechVentDataType {
            get {
                return this.mechVentDataTypeField;
            }
            set {
                this.mechVentDataTypeField = value;
                this.RaisePropertyChanged("MechVentDataType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=35)]
        public int MechVentSEDBUK_RefNo {
            get {
                return this.mechVentSEDBUK_RefNoField;
            }
            set {
                this.mechVentSEDBUK_RefNoField = value;
                this.RaisePropertyChanged("MechVentSEDBUK_RefNo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=36)]
        public int MechVentSEDBUK_ItemNo {
            get {
                return this.mechVentSEDBUK_ItemNoField;
            }
            set {
                this.mechVentSEDBUK_ItemNoField = value;
                this.RaisePropertyChanged("MechVentSEDBUK_ItemNo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=37)]
        public bool MVHRDuctInsulated {
            get {
                return this.mVHRDuctInsulatedField;
            }
            set {
                this.mVHRDuctInsulatedField = value;
                this.RaisePropertyChanged("MVHRDuctInsulated");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=38)]
        public char MechVent {
            get {
                return this.mechVentField;
            }
            set {
                this.mechVentField = value;
                this.RaisePropertyChanged("MechVent");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=39)]
        public TMechVentRecs MechVentRecs {
            get {
                return this.mechVentRecsField;
            }
            set {
                this.mechVentRecsField = value;
                this.RaisePropertyChanged("MechVentRecs");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=40)]
        public TDuctType ManufDuctType {
            get {
                return this.manufDuctTypeField;
            }
            set {
                this.manufDuctTypeField = value;
                this.RaisePropertyChanged("ManufDuctType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=41)]
        public double MVHR_Effic {
            get {
                return this.mVHR_EfficField;
            }
            set {
                this.mVHR_EfficField = value;
                this.RaisePropertyChanged("MVHR_Effic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=42)]
        public string MEV_BrandModel {
            get {
                return this.mEV_BrandModelField;
            }
            set {
                this.mEV_BrandModelField = value;
                this.RaisePropertyChanged("MEV_BrandModel");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=43)]
        public int Fans {
            get {
                return this.fansField;
            }
            set {
                this.fansField = value;
                this.RaisePropertyChanged("Fans");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=44)]
        public int Chimneys {
            get {
                return this.chimneysField;
            }
            set {
                this.chimneysField = value;
                this.RaisePropertyChanged("Chimneys");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=45)]
        public int Flues {
            get {
                return this.fluesField;
            }
            set {
                this.fluesField = value;
                this.RaisePropertyChanged("Flues");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=46)]
        public int RoomsLights {
            get {
                return this.roomsLightsField;
            }
            set {
                this.roomsLightsField = value;
                this.RaisePropertyChanged("RoomsLights");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=47)]
        public int LELights {
            get {
                return this.lELightsField;
            }
            set {
                this.lELightsField = value;
                this.RaisePropertyChanged("LELights");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=48)]
        public bool ExternalLights {
            get {
                return this.externalLightsField;
            }
            set {
                this.externalLightsField = value;
                this.RaisePropertyChanged("ExternalLights");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=49)]
        public bool LELightsLM {
            get {
                return this.lELightsLMField;
            }
            set {
                this.lELightsLMField = value;
                this.RaisePropertyChanged("LELightsLM");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=50)]
        public string MainWallDesc {
            get {
                return this.mainWallDescField;
            }
            set {
                this.mainWallDescField = value;
                this.RaisePropertyChanged("MainWallDesc");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=51)]
        public string MainWallUVal {
            get {
                return this.mainWallUValField;
            }
            set {
                this.mainWallUValField = value;
                this.RaisePropertyChanged("MainWallUVal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=52)]
        public double MainWallShelter {
            get {
                return this.mainWallShelterField;
            }
            set {
                this.mainWallShelterField = value;
                this.RaisePropertyChanged("MainWallShelter");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=53)]
        public double MainWallArea {
            get {
                return this.mainWallAreaField;
            }
            set {
                this.mainWallAreaField = value;
                this.RaisePropertyChanged("MainWallArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=54)]
        public bool MainWallTimber {
            get {
                return this.mainWallTimberField;
            }
            set {
                this.mainWallTimberField = value;
                this.RaisePropertyChanged("MainWallTimber");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=55)]
        public bool MainCurtainWalling {
            get {
                return this.mainCurtainWallingField;
            }
            set {
                this.mainCurtainWallingField = value;
                this.RaisePropertyChanged("MainCurtainWalling");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=56)]
        public TElementType MainWallElementType {
            get {
                return this.mainWallElementTypeField;
            }
            set {
                this.mainWallElementTypeField = value;
                this.RaisePropertyChanged("MainWallElementType");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=57)]
        public string[] ExtWallsDesc {
            get {
                return this.extWallsDescField;
            }
            set {
                this.extWallsDescField = value;
                this.RaisePropertyChanged("ExtWallsDesc");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=58)]
        public string[] ExtWallsUVal {
            get {
                return this.extWallsUValField;
            }
            set {
                this.extWallsUValField = value;
                this.RaisePropertyChanged("ExtWallsUVal");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=59)]
        public double[] ExtWallsShelter {
            get {
                return this.extWallsShelterField;
            }
            set {
                this.extWallsShelterField = value;
                this.RaisePropertyChanged("ExtWallsShelter");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=60)]
        public double[] ExtWallsArea {
            get {
                return this.extWallsAreaField;
            }
            set {
                this.extWallsAreaField = value;
                this.RaisePropertyChanged("ExtWallsArea");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=61)]
        public bool[] ExtWallsTimber {
            get {
                return this.extWallsTimberField;
            }
            set {
                this.extWallsTimberField = value;
                this.RaisePropertyChanged("ExtWallsTimber");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=62)]
        public bool[] ExtCurtainWalling {
            get {
                return this.extCurtainWallingField;
            }
            set {
                this.extCurtainWallingField = value;
                this.RaisePropertyChanged("ExtCurtainWalling");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=63)]
        public TElementType[] ExtWallsElementType {
            get {
                return this.extWallsElementTypeField;
            }
            set {
                this.extWallsElementTypeField = value;
                this.RaisePropertyChanged("ExtWallsElementType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=64)]
        public double TimberFrameArea {
            get {
                return this.timberFrameAreaField;
            }
            set {
                this.timberFrameAreaField = value;
                this.RaisePropertyChanged("TimberFrameArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=65)]
        public char SolarAreaType {
            get {
                return this.solarAreaTypeField;
            }
            set {
                this.solarAreaTypeField = value;
                this.RaisePropertyChanged("SolarAreaType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=66)]
        public string SolarTypeCode {
            get {
                return this.solarTypeCodeField;
            }
            set {
                this.solarTypeCodeField = value;
                this.RaisePropertyChanged("SolarTypeCode");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=67)]
        public double SolarPanelNi {
            get {
                return this.solarPanelNiField;
            }
            set {
                this.solarPanelNiField = value;
                this.RaisePropertyChanged("SolarPanelNi");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=68)]
        public double SolarPanelA1 {
            get {
                return this.solarPanelA1Field;
            }
            set {
                this.solarPanelA1Field = value;
                this.RaisePropertyChanged("SolarPanelA1");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=69)]
        public double SolarPanelAGRatio {
            get {
                return this.solarPanelAGRatioField;
            }
            set {
                this.solarPanelAGRatioField = value;
                this.RaisePropertyChanged("SolarPanelAGRatio");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=70)]
        public string SolarOrient {
            get {
                return this.solarOrientField;
            }
            set {
                this.solarOrientField = value;
                this.RaisePropertyChanged("SolarOrient");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=71)]
        public char SolarElev {
            get {
                return this.solarElevField;
            }
            set {
                this.solarElevField = value;
                this.RaisePropertyChanged("SolarElev");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=72)]
        public char SolarOvershading {
            get {
                return this.solarOvershadingField;
            }
            set {
                this.solarOvershadingField = value;
                this.RaisePropertyChanged("SolarOvershading");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=73)]
        public double SolarCylVolume {
            get {
                return this.solarCylVolumeField;
            }
            set {
                this.solarCylVolumeField = value;
                this.RaisePropertyChanged("SolarCylVolume");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=74)]
        public bool SolarPumpElPowered {
            get {
                return this.solarPumpElPoweredField;
            }
            set {
                this.solarPumpElPoweredField = value;
                this.RaisePropertyChanged("SolarPumpElPowered");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=75)]
        public double ManufSFP {
            get {
                return this.manufSFPField;
            }
            set {
                this.manufSFPField = value;
                this.RaisePropertyChanged("ManufSFP");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=76)]
        public double ManufACH {
            get {
                return this.manufACHField;
            }
            set {
                this.manufACHField = value;
                this.RaisePropertyChanged("ManufACH");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=77)]
        public double HWManufLoss {
            get {
                return this.hWManufLossField;
            }
            set {
                this.hWManufLossField = value;
                this.RaisePropertyChanged("HWManufLoss");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=78)]
        public bool SeparateTimeCtrl {
            get {
                return this.separateTimeCtrlField;
            }
            set {
                this.separateTimeCtrlField = value;
                this.RaisePropertyChanged("SeparateTimeCtrl");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=79)]
        public bool CylContainsSolarCyl {
            get {
                return this.cylContainsSolarCylField;
            }
            set {
                this.cylContainsSolarCylField = value;
                this.RaisePropertyChanged("CylContainsSolarCyl");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=80)]
        public bool CylInHeatedSpace {
            get {
                return this.cylInHeatedSpaceField;
            }
            set {
                this.cylInHeatedSpaceField = value;
                this.RaisePropertyChanged("CylInHeatedSpace");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=81)]
        public bool LoadOrWeatherCompens {
            get {
                return this.loadOrWeatherCompensField;
            }
            set {
                this.loadOrWeatherCompensField = value;
                this.RaisePropertyChanged("LoadOrWeatherCompens");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=82)]
        public bool MHSHETASapproved {
            get {
                return this.mHSHETASapprovedField;
            }
            set {
                this.mHSHETASapprovedField = value;
                this.RaisePropertyChanged("MHSHETASapproved");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=83)]
        public bool SHSHETASapproved {
            get {
                return this.sHSHETASapprovedField;
            }
            set {
                this.sHSHETASapprovedField = value;
                this.RaisePropertyChanged("SHSHETASapproved");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=84)]
        public bool ImmersionOnly {
            get {
                return this.immersionOnlyField;
            }
            set {
                this.immersionOnlyField = value;
                this.RaisePropertyChanged("ImmersionOnly");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=85)]
        public bool AddImmersion {
            get {
                return this.addImmersionField;
            }
            set {
                this.addImmersionField = value;
                this.RaisePropertyChanged("AddImmersion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=86)]
        public bool OilPumpInside {
            get {
                return this.oilPumpInsideField;
            }
            set {
                this.oilPumpInsideField = value;
                this.RaisePropertyChanged("OilPumpInside");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=87)]
        public bool SimplifiedCompliance {
            get {
                return this.simplifiedComplianceField;
            }
            set {
                this.simplifiedComplianceField = value;
                this.RaisePropertyChanged("SimplifiedCompliance");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=88)]
        public double FI_case {
            get {
                return this.fI_caseField;
            }
            set {
                this.fI_caseField = value;
                this.RaisePropertyChanged("FI_case");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=89)]
        public double FI_water {
            get {
                return this.fI_waterField;
            }
            set {
                this.fI_waterField = value;
                this.RaisePropertyChanged("FI_water");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=90)]
        public double PV_PeakPower {
            get {
                return this.pV_PeakPowerField;
            }
            set {
                this.pV_PeakPowerField = value;
                this.RaisePropertyChanged("PV_PeakPower");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=91)]
        public string PV_Orient {
            get {
                return this.pV_OrientField;
            }
            set {
                this.pV_OrientField = value;
                this.RaisePropertyChanged("PV_Orient");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=92)]
        public char PV_Elev {
            get {
                return this.pV_ElevField;
            }
            set {
                this.pV_ElevField = value;
                this.RaisePropertyChanged("PV_Elev");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=93)]
        public char PV_Overshading {
            get {
                return this.pV_OvershadingField;
            }
            set {
                this.pV_OvershadingField = value;
                this.RaisePropertyChanged("PV_Overshading");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=94)]
        public double PVOutput {
            get {
                return this.pVOutputField;
            }
            set {
                this.pVOutputField = value;
                this.RaisePropertyChanged("PVOutput");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=95)]
        public TSiteType PV_cells {
            get {
                return this.pV_cellsField;
            }
            set {
                this.pV_cellsField = value;
                this.RaisePropertyChanged("PV_cells");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=96)]
        public double EnergySaved {
            get {
                return this.energySavedField;
            }
            set {
                this.energySavedField = value;
                this.RaisePropertyChanged("EnergySaved");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=97)]
        public string EnergySavedFuel {
            get {
                return this.energySavedFuelField;
            }
            set {
                this.energySavedFuelField = value;
                this.RaisePropertyChanged("EnergySavedFuel");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=98)]
        public double EnergyUsed {
            get {
                return this.energyUsedField;
            }
            set {
                this.energyUsedField = value;
                this.RaisePropertyChanged("EnergyUsed");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=99)]
        public string EnergyUsedFuel {
            get {
                return this.energyUsedFuelField;
            }
            set {
                this.energyUsedFuelField = value;
                this.RaisePropertyChanged("EnergyUsedFuel");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=100)]
        public string SpecialFeaturesDesc {
            get {
                return this.specialFeaturesDescField;
            }
            set {
                this.specialFeaturesDescField = value;
                this.RaisePropertyChanged("SpecialFeaturesDesc");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=101)]
        public double HydroEnergy {
            get {
                return this.hydroEnergyField;
            }
            set {
                this.hydroEnergyField = value;
                this.RaisePropertyChanged("HydroEnergy");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=102)]
        public string HydroEnergyDesc {
            get {
                return this.hydroEnergyDescField;
            }
            set {
                this.hydroEnergyDescField = value;
                this.RaisePropertyChanged("HydroEnergyDesc");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=103)]
        public double HydroOutput {
            get {
                return this.hydroOutputField;
            }
            set {
                this.hydroOutputField = value;
                this.RaisePropertyChanged("HydroOutput");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=104)]
        public TSiteType Hydro {
            get {
                return this.hydroField;
            }
            set {
                this.hydroField = value;
                this.RaisePropertyChanged("Hydro");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=105)]
        public TEff_category Eff_category {
            get {
                return this.eff_categoryField;
            }
            set {
                this.eff_categoryField = value;
                this.RaisePropertyChanged("Eff_category");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=106)]
        public double StoreHeatLoss {
            get {
                return this.storeHeatLossField;
            }
            set {
                this.storeHeatLossField = value;
                this.RaisePropertyChanged("StoreHeatLoss");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=107)]
        public int WTCount {
            get {
                return this.wTCountField;
            }
            set {
                this.wTCountField = value;
                this.RaisePropertyChanged("WTCount");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=108)]
        public double WTRotorDiameter {
            get {
                return this.wTRotorDiameterField;
            }
            set {
                this.wTRotorDiameterField = value;
                this.RaisePropertyChanged("WTRotorDiameter");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=109)]
        public double WTHubHeight {
            get {
                return this.wTHubHeightField;
            }
            set {
                this.wTHubHeightField = value;
                this.RaisePropertyChanged("WTHubHeight");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=110)]
        public TTerrainType WTTerrainType {
            get {
                return this.wTTerrainTypeField;
            }
            set {
                this.wTTerrainTypeField = value;
                this.RaisePropertyChanged("WTTerrainType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=111)]
        public double WTOutput {
            get {
                return this.wTOutputField;
            }
            set {
                this.wTOutputField = value;
                this.RaisePropertyChanged("WTOutput");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=112)]
        public bool FixedA_C {
            get {
                return this.fixedA_CField;
            }
            set {
                this.fixedA_CField = value;
                this.RaisePropertyChanged("FixedA_C");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=113)]
        public string[] RoofDesc {
            get {
                return this.roofDescField;
            }
            set {
                this.roofDescField = value;
                this.RaisePropertyChanged("RoofDesc");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=114)]
        public string[] RoofUVal {
            get {
                return this.roofUValField;
            }
            set {
                this.roofUValField = value;
                this.RaisePropertyChanged("RoofUVal");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=115)]
        public double[] RoofArea {
            get {
                return this.roofAreaField;
            }
            set {
                this.roofAreaField = value;
                this.RaisePropertyChanged("RoofArea");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=116)]
        public double[] RoofShelter {
            get {
                return this.roofShelterField;
            }
            set {
                this.roofShelterField = value;
                this.RaisePropertyChanged("RoofShelter");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=117)]
        public TElementType[] RoofElementType {
            get {
                return this.roofElementTypeField;
            }
            set {
                this.roofElementTypeField = value;
                this.RaisePropertyChanged("RoofElementType");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=118)]
        public string[] GroundFloorDesc {
            get {
                return this.groundFloorDescField;
            }
            set {
                this.groundFloorDescField = value;
                this.RaisePropertyChanged("GroundFloorDesc");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=119)]
        public string[] GroundFloorUVal {
            get {
                return this.groundFloorUValField;
            }
            set {
                this.groundFloorUValField = value;
                this.RaisePropertyChanged("GroundFloorUVal");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=120)]
        public double[] GroundFloorArea {
            get {
                return this.groundFloorAreaField;
            }
            set {
                this.groundFloorAreaField = value;
                this.RaisePropertyChanged("GroundFloorArea");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=121)]
        public bool[] GroundFloorTimber {
            get {
                return this.groundFloorTimberField;
            }
            set {
                this.groundFloorTimberField = value;
                this.RaisePropertyChanged("GroundFloorTimber");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=122)]
        public TElementType[] GroundFloorElementType {
            get {
                return this.groundFloorElementTypeField;
            }
            set {
                this.groundFloorElementTypeField = value;
                this.RaisePropertyChanged("GroundFloorElementType");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=123)]
        public double[] FloorShelter {
            get {
                return this.floorShelterField;
            }
            set {
                this.floorShelterField = value;
                this.RaisePropertyChanged("FloorShelter");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=124)]
        public double TimberFloorArea {
            get {
                return this.timberFloorAreaField;
            }
            set {
                this.timberFloorAreaField = value;
                this.RaisePropertyChanged("TimberFloorArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=125)]
        public bool TimberFloorSeal {
            get {
                return this.timberFloorSealField;
            }
            set {
                this.timberFloorSealField = value;
                this.RaisePropertyChanged("TimberFloorSeal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=126)]
        public THeatingDataType HeatingDataType {
            get {
                return this.heatingDataTypeField;
            }
            set {
                this.heatingDataTypeField = value;
                this.RaisePropertyChanged("HeatingDataType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=127)]
        public int SEDBUK_RefNo {
            get {
                return this.sEDBUK_RefNoField;
            }
            set {
                this.sEDBUK_RefNoField = value;
                this.RaisePropertyChanged("SEDBUK_RefNo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=128)]
        public string SHSModelName {
            get {
                return this.sHSModelNameField;
            }
            set {
                this.sHSModelNameField = value;
                this.RaisePropertyChanged("SHSModelName");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=129)]
        public string SHSManufacturer {
            get {
                return this.sHSManufacturerField;
            }
            set {
                this.sHSManufacturerField = value;
                this.RaisePropertyChanged("SHSManufacturer");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=130)]
        public string SHSTestMethod {
            get {
                return this.sHSTestMethodField;
            }
            set {
                this.sHSTestMethodField = value;
                this.RaisePropertyChanged("SHSTestMethod");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=131)]
        public string MHSTestMethod {
            get {
                return this.mHSTestMethodField;
            }
            set {
                this.mHSTestMethodField = value;
                this.RaisePropertyChanged("MHSTestMethod");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=132)]
        public string MHS {
            get {
                return this.mHSField;
            }
            set {
                this.mHSField = value;
                this.RaisePropertyChanged("MHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=133)]
        public string MHSCtrl {
            get {
                return this.mHSCtrlField;
            }
            set {
                this.mHSCtrlField = value;
                this.RaisePropertyChanged("MHSCtrl");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=134)]
        public string SHS {
            get {
                return this.sHSField;
            }
            set {
                this.sHSField = value;
                this.RaisePropertyChanged("SHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=135)]
        public string WHS {
            get {
                return this.wHSField;
            }
            set {
                this.wHSField = value;
                this.RaisePropertyChanged("WHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=136)]
        public char IsItPumped {
            get {
                return this.isItPumpedField;
            }
            set {
                this.isItPumpedField = value;
                this.RaisePropertyChanged("IsItPumped");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=137)]
        public TCombiType CombiType {
            get {
                return this.combiTypeField;
            }
            set {
                this.combiTypeField = value;
                this.RaisePropertyChanged("CombiType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=138)]
        public TCombiStoreType CombiStoreType {
            get {
                return this.combiStoreTypeField;
            }
            set {
                this.combiStoreTypeField = value;
                this.RaisePropertyChanged("CombiStoreType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=139)]
        public TCombiKeepHot CombiKeepHot {
            get {
                return this.combiKeepHotField;
            }
            set {
                this.combiKeepHotField = value;
                this.RaisePropertyChanged("CombiKeepHot");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=140)]
        public double CPSUTemp {
            get {
                return this.cPSUTempField;
            }
            set {
                this.cPSUTempField = value;
                this.RaisePropertyChanged("CPSUTemp");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=141)]
        public char UnderfloorType {
            get {
                return this.underfloorTypeField;
            }
            set {
                this.underfloorTypeField = value;
                this.RaisePropertyChanged("UnderfloorType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=142)]
        public char ThermalStore {
            get {
                return this.thermalStoreField;
            }
            set {
                this.thermalStoreField = value;
                this.RaisePropertyChanged("ThermalStore");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=143)]
        public TThermalStoreCasing ThermalStoreCasing {
            get {
                return this.thermalStoreCasingField;
            }
            set {
                this.thermalStoreCasingField = value;
                this.RaisePropertyChanged("ThermalStoreCasing");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=144)]
        public bool WCylinder {
            get {
                return this.wCylinderField;
            }
            set {
                this.wCylinderField = value;
                this.RaisePropertyChanged("WCylinder");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=145)]
        public bool CylStat {
            get {
                return this.cylStatField;
            }
            set {
                this.cylStatField = value;
                this.RaisePropertyChanged("CylStat");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=146)]
        public char CylInsul {
            get {
                return this.cylInsulField;
            }
            set {
                this.cylInsulField = value;
                this.RaisePropertyChanged("CylInsul");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=147)]
        public string InsulThick {
            get {
                return this.insulThickField;
            }
            set {
                this.insulThickField = value;
                this.RaisePropertyChanged("InsulThick");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=148)]
        public double CylVolume {
            get {
                return this.cylVolumeField;
            }
            set {
                this.cylVolumeField = value;
                this.RaisePropertyChanged("CylVolume");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=149)]
        public bool CylPipesInsul {
            get {
                return this.cylPipesInsulField;
            }
            set {
                this.cylPipesInsulField = value;
                this.RaisePropertyChanged("CylPipesInsul");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=150)]
        public bool AiringCupboard {
            get {
                return this.airingCupboardField;
            }
            set {
                this.airingCupboardField = value;
                this.RaisePropertyChanged("AiringCupboard");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=151)]
        public bool DoubleImmersion {
            get {
                return this.doubleImmersionField;
            }
            set {
                this.doubleImmersionField = value;
                this.RaisePropertyChanged("DoubleImmersion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=152)]
        public bool SummerImmersion {
            get {
                return this.summerImmersionField;
            }
            set {
                this.summerImmersionField = value;
                this.RaisePropertyChanged("SummerImmersion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=153)]
        public bool CylinderAccessible {
            get {
                return this.cylinderAccessibleField;
            }
            set {
                this.cylinderAccessibleField = value;
                this.RaisePropertyChanged("CylinderAccessible");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=154)]
        public int SmokeControlArea {
            get {
                return this.smokeControlAreaField;
            }
            set {
                this.smokeControlAreaField = value;
                this.RaisePropertyChanged("SmokeControlArea");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=155)]
        public bool CommuCHP {
            get {
                return this.commuCHPField;
            }
            set {
                this.commuCHPField = value;
                this.RaisePropertyChanged("CommuCHP");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=156)]
        public char CommuDistrib {
            get {
                return this.commuDistribField;
            }
            set {
                this.commuDistribField = value;
                this.RaisePropertyChanged("CommuDistrib");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=157)]
        public string CommuCHPFuel {
            get {
                return this.commuCHPFuelField;
            }
            set {
                this.commuCHPFuelField = value;
                this.RaisePropertyChanged("CommuCHPFuel");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=158)]
        public double CommuFractCHP {
            get {
                return this.commuFractCHPField;
            }
            set {
                this.commuFractCHPField = value;
                this.RaisePropertyChanged("CommuFractCHP");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=159)]
        public double CommuCHPEffic {
            get {
                return this.commuCHPEfficField;
            }
            set {
                this.commuCHPEfficField = value;
                this.RaisePropertyChanged("CommuCHPEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=160)]
        public double CommuCHPElEffic {
            get {
                return this.commuCHPElEfficField;
            }
            set {
                this.commuCHPElEfficField = value;
                this.RaisePropertyChanged("CommuCHPElEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=161)]
        public double CommuCHPHeatEffic {
            get {
                return this.commuCHPHeatEfficField;
            }
            set {
                this.commuCHPHeatEfficField = value;
                this.RaisePropertyChanged("CommuCHPHeatEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=162)]
        public double CommuHeatPower {
            get {
                return this.commuHeatPowerField;
            }
            set {
                this.commuHeatPowerField = value;
                this.RaisePropertyChanged("CommuHeatPower");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=163)]
        public double DHWCommuEffic {
            get {
                return this.dHWCommuEfficField;
            }
            set {
                this.dHWCommuEfficField = value;
                this.RaisePropertyChanged("DHWCommuEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=164)]
        public bool DHWCommuCHP {
            get {
                return this.dHWCommuCHPField;
            }
            set {
                this.dHWCommuCHPField = value;
                this.RaisePropertyChanged("DHWCommuCHP");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=165)]
        public char DHWCommuDistrib {
            get {
                return this.dHWCommuDistribField;
            }
            set {
                this.dHWCommuDistribField = value;
                this.RaisePropertyChanged("DHWCommuDistrib");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=166)]
        public string DHWCommuCHPFuel {
            get {
                return this.dHWCommuCHPFuelField;
            }
            set {
                this.dHWCommuCHPFuelField = value;
                this.RaisePropertyChanged("DHWCommuCHPFuel");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=167)]
        public double DHWCommuCHPEffic {
            get {
                return this.dHWCommuCHPEfficField;
            }
            set {
                this.dHWCommuCHPEfficField = value;
                this.RaisePropertyChanged("DHWCommuCHPEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=168)]
        public double DHWCommuCHPElEffic {
            get {
                return this.dHWCommuCHPElEfficField;
            }
            set {
                this.dHWCommuCHPElEfficField = value;
                this.RaisePropertyChanged("DHWCommuCHPElEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=169)]
        public double DHWCommuCHPHeatEffic {
            get {
                return this.dHWCommuCHPHeatEfficField;
            }
            set {
                this.dHWCommuCHPHeatEfficField = value;
                this.RaisePropertyChanged("DHWCommuCHPHeatEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=170)]
        public double DHWCommuHeatPower {
            get {
                return this.dHWCommuHeatPowerField;
            }
            set {
                this.dHWCommuHeatPowerField = value;
                this.RaisePropertyChanged("DHWCommuHeatPower");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=171)]
        public bool SecondCommunity {
            get {
                return this.secondCommunityField;
            }
            set {
                this.secondCommunityField = value;
                this.RaisePropertyChanged("SecondCommunity");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=172)]
        public string SecondCommuMHS {
            get {
                return this.secondCommuMHSField;
            }
            set {
                this.secondCommuMHSField = value;
                this.RaisePropertyChanged("SecondCommuMHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=173)]
        public double SecondCommuEffic {
            get {
                return this.secondCommuEfficField;
            }
            set {
                this.secondCommuEfficField = value;
                this.RaisePropertyChanged("SecondCommuEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=174)]
        public double SecondCommuFract {
            get {
                return this.secondCommuFractField;
            }
            set {
                this.secondCommuFractField = value;
                this.RaisePropertyChanged("SecondCommuFract");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=175)]
        public char ElectricityTariff {
            get {
                return this.electricityTariffField;
            }
            set {
                this.electricityTariffField = value;
                this.RaisePropertyChanged("ElectricityTariff");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=176)]
        public double MHSEfficiency {
            get {
                return this.mHSEfficiencyField;
            }
            set {
                this.mHSEfficiencyField = value;
                this.RaisePropertyChanged("MHSEfficiency");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=177)]
        public double SHSEfficiency {
            get {
                return this.sHSEfficiencyField;
            }
            set {
                this.sHSEfficiencyField = value;
                this.RaisePropertyChanged("SHSEfficiency");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=178)]
        public string MHSModelName {
            get {
                return this.mHSModelNameField;
            }
            set {
                this.mHSModelNameField = value;
                this.RaisePropertyChanged("MHSModelName");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=179)]
        public string MHSManufacturer {
            get {
                return this.mHSManufacturerField;
            }
            set {
                this.mHSManufacturerField = value;
                this.RaisePropertyChanged("MHSManufacturer");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=180)]
        public TBridgesType RobustConstr {
            get {
                return this.robustConstrField;
            }
            set {
                this.robustConstrField = value;
                this.RaisePropertyChanged("RobustConstr");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=181)]
        public double ThermalBridgesY {
            get {
                return this.thermalBridgesYField;
            }
            set {
                this.thermalBridgesYField = value;
                this.RaisePropertyChanged("ThermalBridgesY");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=182)]
        public string ThermalBridgesDesc {
            get {
                return this.thermalBridgesDescField;
            }
            set {
                this.thermalBridgesDescField = value;
                this.RaisePropertyChanged("ThermalBridgesDesc");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=183)]
        public int WetRooms {
            get {
                return this.wetRoomsField;
            }
            set {
                this.wetRoomsField = value;
                this.RaisePropertyChanged("WetRooms");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=184)]
        public TFlueType MHS_FlueType {
            get {
                return this.mHS_FlueTypeField;
            }
            set {
                this.mHS_FlueTypeField = value;
                this.RaisePropertyChanged("MHS_FlueType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=185)]
        public bool FlueFanPresent {
            get {
                return this.flueFanPresentField;
            }
            set {
                this.flueFanPresentField = value;
                this.RaisePropertyChanged("FlueFanPresent");
            }
        }
    }
}
