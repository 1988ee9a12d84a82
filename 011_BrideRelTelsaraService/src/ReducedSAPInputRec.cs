using BrideRel.TelsaraService;
using System.Diagnostics;

namespace BrideRel.TelsaraService
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.assessments.example")]
    public class ReducedSAPInputRec : SurveyInputCalculatedRecordAbs {

        private string propType1Field;

        private string propType2Field;

        private int storeysField;

        private int roomsField;

        private int roomsHeatedField;

        private int propAgeField;

        private int ext1AgeField;

        private int ext2AgeField;

        private int roomInRoofAgeField;

        private int ext1RoomInRoofAgeField;

        private int ext2RoomInRoofAgeField;

        private string dimensionsTypeField;

        private double[] floorAreaField;

        private double roomInRoofAreaField;

        private string[] storeyHeightField;

        private double[] perimeterField;

        private double[] ext1FloorAreaField;

        private double ext1RoomInRoofAreaField;

        private string[] ext1StoreyHeightField;

        private double[] ext1PerimeterField;

        private double[] ext2FloorAreaField;

        private double ext2RoomInRoofAreaField;

        private string[] ext2StoreyHeightField;

        private double[] ext2PerimeterField;

        private double hConsFloorAreaField;

        private bool hConsDoubleGlazedField;

        private double hConsPerimeterField;

        private string hConsHeightField;

        private string flatCorridorField;

        private double flatSheltWallLenField;

        private int flatFloorNoField;

        private int flatFloorsField;

        private string flatHeatLossFloorField;

        private string mainWallUValField;

        private string mainWallInsulField;

        private string ext1WallUValField;

        private string ext1WallInsulField;

        private string ext2WallUValField;

        private string ext2WallInsulField;

        private double addWallAreaField;

        private string addWallUValField;

        private string addWallInsulField;

        private TAddWallPartOf addWallPartOfField;

        private string roofConstrField;

        private string roofInsulAtField;

        private string roofInsThickField;

        private bool roofAddInsulField;

        private string ext1RoofConstrField;

        private string ext1RoofInsulAtField;

        private string ext1RoofInsThickField;

        private bool ext1RoofAddInsulField;

        private string ext2RoofConstrField;

        private string ext2RoofInsulAtField;

        private string ext2RoofInsThickField;

        private bool ext2RoofAddInsulField;

        private string roomInRoofInsulField;

        private string roomInRoofInsThickField;

        private string ext1RoomInRoofInsulField;

        private string ext1RoomInRoofInsThickField;

        private string ext2RoomInRoofInsulField;

        private string ext2RoomInRoofInsThickField;

        private string totalWinAreaTypeField;

        private int doubleWinPercField;

        private TDoubleWinAge doubleWinAgeField;

        private bool extendedWinDataField;

        private TRExtendedWinRecs extendedWindowsField;

        private int chimneysField;

        private int lELPercField;

        private int pVCellPercField;

        private char mechVentField;

        private bool solarPanelField;

        private string cylSizeField;

        private int sEDBUK_RefNoField;

        private string mHSField;

        private string mHSCtrlField;

        private string sHSField;

        private string wHSField;

        private char underfloorTypeField;

        private bool openFlueField;

        private bool loadOrWeatherCompensField;

        private bool doubleImmersionField;

        private bool wCylinderField;

        private char cylInsulField;

        private string insulThickField;

        private bool cylStatField;

        private char electricityTariffField;

        private bool mainsGasAvailableField;

        private bool windTurbineField;

        private TTerrainType terrainTypeField;

        private bool conservatoryField;

        private bool consSeparatedField;

        private bool consFixedHeatersField;

        private string floorConstrField;

        private string floorInsulField;

        private string ext1FloorConstrField;

        private string ext1FloorInsulField;

        private string ext2FloorConstrField;

        private string ext2FloorInsulField;

        private bool communityCHPField;

        private double mHSEfficiencyField;

        private bool recommendSeparateTimeCtrlField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string PropType1 {
            get {
                return this.propType1Field;
            }
            set {
                this.propType1Field = value;
                this.RaisePropertyChanged("PropType1");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string PropType2 {
            get {
                return this.propType2Field;
            }
            set {
                this.propType2Field = value;
                this.RaisePropertyChanged("PropType2");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public int Storeys {
            get {
                return this.storeysField;
            }
            set {
                this.storeysField = value;
                this.RaisePropertyChanged("Storeys");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int Rooms {
            get {
                return this.roomsField;
            }
            set {
                this.roomsField = value;
                this.RaisePropertyChanged("Rooms");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public int RoomsHeated {
            get {
                return this.roomsHeatedField;
            }
            set {
                this.roomsHeatedField = value;
                this.RaisePropertyChanged("RoomsHeated");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public int PropAge {
            get {
                return this.propAgeField;
            }
            set {
                this.propAgeField = value;
                this.RaisePropertyChanged("PropAge");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public int Ext1Age {
            get {
                return this.ext1AgeField;
            }
            set {
                this.ext1AgeField = value;
                this.RaisePropertyChanged("Ext1Age");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public int Ext2Age {
            get {
                return this.ext2AgeField;
            }
            set {
                this.ext2AgeField = value;
                this.RaisePropertyChanged("Ext2Age");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public int RoomInRoofAge {
            get {
                return this.roomInRoofAgeField;
            }
            set {
                this.roomInRoofAgeField = value;
                this.RaisePropertyChanged("RoomInRoofAge");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public int Ext1RoomInRoofAge {
            get {
                return this.ext1RoomInRoofAgeField;
            }
            set {
                this.ext1RoomInRoofAgeField = value;
                this.RaisePropertyChanged("Ext1RoomInRoofAge");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public int Ext2RoomInRoofAge {
            get {
                return this.ext2RoomInRoofAgeField;
            }
            set {
                this.ext2RoomInRoofAgeField = value;
                this.RaisePropertyChanged("Ext2RoomInRoofAge");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string DimensionsType {
            get {
                return this.dimensionsTypeField;
            }
            set {
                this.dimensionsTypeField = value;
                this.RaisePropertyChanged("DimensionsType");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=12)]
        public double[] FloorArea {
            get {
                return this.floorAreaField;
            }
            set {
                this.floorAreaField = value;
                this.RaisePropertyChanged("FloorArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public double RoomInRoofArea {
            get {
                return this.roomInRoofAreaField;
            }
            set {
                this.roomInRoofAreaField = value;
                this.RaisePropertyChanged("RoomInRoofArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=14)]
        public string[] StoreyHeight {
            get {
                return this.storeyHeightField;
            }
            set {
                this.storeyHeightField = value;
                this.RaisePropertyChanged("StoreyHeight");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=15)]
        public double[] Perimeter {
            get {
                return this.perimeterField;
            }
            set {
                this.perimeterField = value;
                this.RaisePropertyChanged("Perimeter");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=16)]
        public double[] Ext1FloorArea {
            get {
                return this.ext1FloorAreaField;
            }
            set {
                this.ext1FloorAreaField = value;
                this.RaisePropertyChanged("Ext1FloorArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public double Ext1RoomInRoofArea {
            get {
                return this.ext1RoomInRoofAreaField;
            }
            set {
                this.ext1RoomInRoofAreaField = value;
                this.RaisePropertyChanged("Ext1RoomInRoofArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=18)]
        public string[] Ext1StoreyHeight {
            get {
                return this.ext1StoreyHeightField;
            }
            set {
                this.ext1StoreyHeightField = value;
                this.RaisePropertyChanged("Ext1StoreyHeight");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=19)]
        public double[] Ext1Perimeter {
            get {
                return this.ext1PerimeterField;
            }
            set {
                this.ext1PerimeterField = value;
                this.RaisePropertyChanged("Ext1Perimeter");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=20)]
        public double[] Ext2FloorArea {
            get {
                return this.ext2FloorAreaField;
            }
            set {
                this.ext2FloorAreaField = value;
                this.RaisePropertyChanged("Ext2FloorArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public double Ext2RoomInRoofArea {
            get {
                return this.ext2RoomInRoofAreaField;
            }
            set {
                this.ext2RoomInRoofAreaField = value;
                this.RaisePropertyChanged("Ext2RoomInRoofArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=22)]
        public string[] Ext2StoreyHeight {
            get {
                return this.ext2StoreyHeightField;
            }
            set {
                this.ext2StoreyHeightField = value;
                this.RaisePropertyChanged("Ext2StoreyHeight");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=23)]
        public double[] Ext2Perimeter {
            get {
                return this.ext2PerimeterField;
            }
            set {
                this.ext2PerimeterField = value;
                this.RaisePropertyChanged("Ext2Perimeter");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public double HConsFloorArea {
            get {
                return this.hConsFloorAreaField;
            }
            set {
                this.hConsFloorAreaField = value;
                this.RaisePropertyChanged("HConsFloorArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public bool HConsDoubleGlazed {
            get {
                return this.hConsDoubleGlazedField;
            }
            set {
                this.hConsDoubleGlazedField = value;
                this.RaisePropertyChanged("HConsDoubleGlazed");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public double HConsPerimeter {
            get {
                return this.hConsPerimeterField;
            }
            set {
                this.hConsPerimeterField = value;
                this.RaisePropertyChanged("HConsPerimeter");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public string HConsHeight {
            get {
                return this.hConsHeightField;
            }
            set {
                this.hConsHeightField = value;
                this.RaisePropertyChanged("HConsHeight");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public string FlatCorridor {
            get {
                return this.flatCorridorField;
            }
            set {
                this.flatCorridorField = value;
                this.RaisePropertyChanged("FlatCorridor");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public double FlatSheltWallLen {
            get {
                return this.flatSheltWallLenField;
            }
            set {
                this.flatSheltWallLenField = value;
                this.RaisePropertyChanged("FlatSheltWallLen");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public int FlatFloorNo {
            get {
                return this.flatFloorNoField;
            }
            set {
                this.flatFloorNoField = value;
                this.RaisePropertyChanged("FlatFloorNo");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=31)]
        public int FlatFloors {
            get {
                return this.flatFloorsField;
            }
            set {
                this.flatFloorsField = value;
                this.RaisePropertyChanged("FlatFloors");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=32)]
        public string FlatHeatLossFloor {
            get {
                return this.flatHeatLossFloorField;
            }
            set {
                this.flatHeatLossFloorField = value;
                this.RaisePropertyChanged("FlatHeatLossFloor");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=33)]
        public string MainWallUVal {
            get {
                return this.mainWallUValField;
            }
            set {
                this.mainWallUValField = value;
                this.RaisePropertyChanged("MainWallUVal");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=34)]
        public string MainWallInsul {
            get {
                return this.mainWallInsulField;
            }
            set {
                this.mainWallInsulField = value;
                this.RaisePropertyChanged("MainWallInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=35)]
        public string Ext1WallUVal {
            get {
                return this.ext1WallUValField;
            }
            set {
                this.ext1WallUValField = value;
                this.RaisePropertyChanged("Ext1WallUVal");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=36)]
        public string Ext1WallInsul {
            get {
                return this.ext1WallInsulField;
            }
            set {
                this.ext1WallInsulField = value;
                this.RaisePropertyChanged("Ext1WallInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=37)]
        public string Ext2WallUVal {
            get {
                return this.ext2WallUValField;
            }
            set {
                this.ext2WallUValField = value;
                this.RaisePropertyChanged("Ext2WallUVal");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=38)]
        public string Ext2WallInsul {
            get {
                return this.ext2WallInsulField;
            }
            set {
                this.ext2WallInsulField = value;
                this.RaisePropertyChanged("Ext2WallInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=39)]
        public double AddWallArea {
            get {
                return this.addWallAreaField;
            }
            set {
                this.addWallAreaField = value;
                this.RaisePropertyChanged("AddWallArea");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=40)]
        public string AddWallUVal {
            get {
                return this.addWallUValField;
            }
            set {
                this.addWallUValField = value;
                this.RaisePropertyChanged("AddWallUVal");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=41)]
        public string AddWallInsul {
            get {
                return this.addWallInsulField;
            }
            set {
                this.addWallInsulField = value;
                this.RaisePropertyChanged("AddWallInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=42)]
        public TAddWallPartOf AddWallPartOf {
            get {
                return this.addWallPartOfField;
            }
            set {
                this.addWallPartOfField = value;
                this.RaisePropertyChanged("AddWallPartOf");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=43)]
        public string RoofConstr {
            get {
                return this.roofConstrField;
            }
            set {
                this.roofConstrField = value;
                this.RaisePropertyChanged("RoofConstr");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=44)]
        public string RoofInsulAt {
            get {
                return this.roofInsulAtField;
            }
            set {
                this.roofInsulAtField = value;
                this.RaisePropertyChanged("RoofInsulAt");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=45)]
        public string RoofInsThick {
            get {
                return this.roofInsThickField;
            }
            set {
                this.roofInsThickField = value;
                this.RaisePropertyChanged("RoofInsThick");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=46)]
        public bool RoofAddInsul {
            get {
                return this.roofAddInsulField;
            }
            set {
                this.roofAddInsulField = value;
                this.RaisePropertyChanged("RoofAddInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=47)]
        public string Ext1RoofConstr {
            get {
                return this.ext1RoofConstrField;
            }
            set {
                this.ext1RoofConstrField = value;
                this.RaisePropertyChanged("Ext1RoofConstr");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=48)]
        public string Ext1RoofInsulAt {
            get {
                return this.ext1RoofInsulAtField;
            }
            set {
                this.ext1RoofInsulAtField = value;
                this.RaisePropertyChanged("Ext1RoofInsulAt");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=49)]
        public string Ext1RoofInsThick {
            get {
                return this.ext1RoofInsThickField;
            }
            set {
                this.ext1RoofInsThickField = value;
                this.RaisePropertyChanged("Ext1RoofInsThick");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=50)]
        public bool Ext1RoofAddInsul {
            get {
                return this.ext1RoofAddInsulField;
            }
            set {
                this.ext1RoofAddInsulField = value;
                this.RaisePropertyChanged("Ext1RoofAddInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=51)]
        public string Ext2RoofConstr {
            get {
                return this.ext2RoofConstrField;
            }
            set {
                this.ext2RoofConstrField = value;
                this.RaisePropertyChanged("Ext2RoofConstr");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=52)]
        public string Ext2RoofInsulAt {
            get {
                return this.ext2RoofInsulAtField;
            }
            set {
                this.ext2RoofInsulAtField = value;
                this.RaisePropertyChanged("Ext2RoofInsulAt");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=53)]
        public string Ext2RoofInsThick {
            get {
                return this.ext2RoofInsThickField;
            }
            set {
                this.ext2RoofInsThickField = value;
                this.RaisePropertyChanged("Ext2RoofInsThick");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=54)]
        public bool Ext2RoofAddInsul {
            get {
                return this.ext2RoofAddInsulField;
            }
            set {
                this.ext2RoofAddInsulField = value;
                this.RaisePropertyChanged("Ext2RoofAddInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=55)]
        public string RoomInRoofInsul {
            get {
                return this.roomInRoofInsulField;
            }
            set {
                this.roomInRoofInsulField = value;
                this.RaisePropertyChanged("RoomInRoofInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=56)]
        public string RoomInRoofInsThick {
            get {
                return this.roomInRoofInsThickField;
            }
            set {
                this.roomInRoofInsThickField = value;
                this.RaisePropertyChanged("RoomInRoofInsThick");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=57)]
        public string Ext1RoomInRoofInsul {
            get {
                return this.ext1RoomInRoofInsulField;
            }
            set {
                this.ext1RoomInRoofInsulField = value;
                this.RaisePropertyChanged("Ext1RoomInRoofInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=58)]
        public string Ext1RoomInRoofInsThick {
            get {
                return this.ext1RoomInRoofInsThickField;
            }
            set {
                this.ext1RoomInRoofInsThickField = value;
                this.RaisePropertyChanged("Ext1RoomInRoofInsThick");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=59)]
        public string Ext2RoomInRoofInsul {
            get {
                return this.ext2RoomInRoofInsulField;
            }
            set {
                this.ext2RoomInRoofInsulField = value;
                this.RaisePropertyChanged("Ext2RoomInRoofInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=60)]
        public string Ext2RoomInRoofInsThick {
            get {
                return this.ext2RoomInRoofInsThickField;
            }
            set {
                this.ext2RoomInRoofInsThickField = value;
                this.RaisePropertyChanged("Ext2RoomInRoofInsThick");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=61)]
        public string TotalWinAreaType {
            get {
                return this.totalWinAreaTypeField;
            }
            set {
                this.totalWinAreaTypeField = value;
                this.RaisePropertyChanged("TotalWinAreaType");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=62)]
        public int DoubleWinPerc {
            get {
                return this.doubleWinPercField;
            }
            set {
                this.doubleWinPercField = value;
                this.RaisePropertyChanged("DoubleWinPerc");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=63)]
        public TDoubleWinAge DoubleWinAge {
            get {
                return this.doubleWinAgeField;
            }
            set {
                this.doubleWinAgeField = value;
                this.RaisePropertyChanged("DoubleWinAge");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=64)]
        public bool ExtendedWinData {
            get {
                return this.extendedWinDataField;
            }
            set {
                this.extendedWinDataField = value;
                this.RaisePropertyChanged("ExtendedWinData");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=65)]
        public TRExtendedWinRecs ExtendedWindows {
            get {
                return this.extendedWindowsField;
            }
            set {
                this.extendedWindowsField = value;
                this.RaisePropertyChanged("ExtendedWindows");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=66)]
        public int Chimneys {
            get {
                return this.chimneysField;
            }
            set {
                this.chimneysField = value;
                this.RaisePropertyChanged("Chimneys");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=67)]
        public int LELPerc {
            get {
                return this.lELPercField;
            }
            set {
                this.lELPercField = value;
                this.RaisePropertyChanged("LELPerc");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=68)]
        public int PVCellPerc {
            get {
                return this.pVCellPercField;
            }
            set {
                this.pVCellPercField = value;
                this.RaisePropertyChanged("PVCellPerc");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=69)]
        public char MechVent {
            get {
                return this.mechVentField;
            }
            set {
                this.mechVentField = value;
                this.RaisePropertyChanged("MechVent");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=70)]
        public bool SolarPanel {
            get {
                return this.solarPanelField;
            }
            set {
                this.solarPanelField = value;
                this.RaisePropertyChanged("SolarPanel");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=71)]
        public string CylSize {
            get {
                return this.cylSizeField;
            }
            set {
                this.cylSizeField = value;
                this.RaisePropertyChanged("CylSize");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=72)]
        public int SEDBUK_RefNo {
            get {
                return this.sEDBUK_RefNoField;
            }
            set {
                this.sEDBUK_RefNoField = value;
                this.RaisePropertyChanged("SEDBUK_RefNo");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=73)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=74)]
        public string MHSCtrl {
            get {
                return this.mHSCtrlField;
            }
            set {
                this.mHSCtrlField = value;
                this.RaisePropertyChanged("MHSCtrl");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=75)]
        public string SHS {
            get {
                return this.sHSField;
            }
            set {
                this.sHSField = value;
                this.RaisePropertyChanged("SHS");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=76)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=77)]
        public char UnderfloorType {
            get {
                return this.underfloorTypeField;
            }
            set {
                this.underfloorTypeField = value;
                this.RaisePropertyChanged("UnderfloorType");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=78)]
        public bool OpenFlue {
            get {
                return this.openFlueField;
            }
            set {
                this.openFlueField = value;
                this.RaisePropertyChanged("OpenFlue");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=79)]
        public bool LoadOrWeatherCompens {
            get {
                return this.loadOrWeatherCompensField;
            }
            set {
                this.loadOrWeatherCompensField = value;
                this.RaisePropertyChanged("LoadOrWeatherCompens");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=80)]
        public bool DoubleImmersion {
            get {
                return this.doubleImmersionField;
            }
            set {
                this.doubleImmersionField = value;
                this.RaisePropertyChanged("DoubleImmersion");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=81)]
        public bool WCylinder {
            get {
                return this.wCylinderField;
            }
            set {
                this.wCylinderField = value;
                this.RaisePropertyChanged("WCylinder");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=82)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=83)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=84)]
        public bool CylStat {
            get {
                return this.cylStatField;
            }
            set {
                this.cylStatField = value;
                this.RaisePropertyChanged("CylStat");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=85)]
        public char ElectricityTariff {
            get {
                return this.electricityTariffField;
            }
            set {
                this.electricityTariffField = value;
                this.RaisePropertyChanged("ElectricityTariff");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=86)]
        public bool MainsGasAvailable {
            get {
                return this.mainsGasAvailableField;
            }
            set {
                this.mainsGasAvailableField = value;
                this.RaisePropertyChanged("MainsGasAvailable");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=87)]
        public bool WindTurbine {
            get {
                return this.windTurbineField;
            }
            set {
                this.windTurbineField = value;
                this.RaisePropertyChanged("WindTurbine");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=88)]
        public TTerrainType TerrainType {
            get {
                return this.terrainTypeField;
            }
            set {
                this.terrainTypeField = value;
                this.RaisePropertyChanged("TerrainType");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=89)]
        public bool Conservatory {
            get {
                return this.conservatoryField;
            }
            set {
                this.conservatoryField = value;
                this.RaisePropertyChanged("Conservatory");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=90)]
        public bool ConsSeparated {
            get {
                return this.consSeparatedField;
            }
            set {
                this.consSeparatedField = value;
                this.RaisePropertyChanged("ConsSeparated");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=91)]
        public bool ConsFixedHeaters {
            get {
                return this.consFixedHeatersField;
            }
            set {
                this.consFixedHeatersField = value;
                this.RaisePropertyChanged("ConsFixedHeaters");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=92)]
        public string FloorConstr {
            get {
                return this.floorConstrField;
            }
            set {
                this.floorConstrField = value;
                this.RaisePropertyChanged("FloorConstr");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=93)]
        public string FloorInsul {
            get {
                return this.floorInsulField;
            }
            set {
                this.floorInsulField = value;
                this.RaisePropertyChanged("FloorInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=94)]
        public string Ext1FloorConstr {
            get {
                return this.ext1FloorConstrField;
            }
            set {
                this.ext1FloorConstrField = value;
                this.RaisePropertyChanged("Ext1FloorConstr");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=95)]
        public string Ext1FloorInsul {
            get {
                return this.ext1FloorInsulField;
            }
            set {
                this.ext1FloorInsulField = value;
                this.RaisePropertyChanged("Ext1FloorInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=96)]
        public string Ext2FloorConstr {
            get {
                return this.ext2FloorConstrField;
            }
            set {
                this.ext2FloorConstrField = value;
                this.RaisePropertyChanged("Ext2FloorConstr");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=97)]
        public string Ext2FloorInsul {
            get {
                return this.ext2FloorInsulField;
            }
            set {
                this.ext2FloorInsulField = value;
                this.RaisePropertyChanged("Ext2FloorInsul");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=98)]
        public bool CommunityCHP {
            get {
                return this.communityCHPField;
            }
            set {
                this.communityCHPField = value;
                this.RaisePropertyChanged("CommunityCHP");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=99)]
        public double MHSEfficiency {
            get {
                return this.mHSEfficiencyField;
            }
            set {
                this.mHSEfficiencyField = value;
                this.RaisePropertyChanged("MHSEfficiency");
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=100)]
        public bool RecommendSeparateTimeCtrl {
            get {
                return this.recommendSeparateTimeCtrlField;
            }
            set {
                this.recommendSeparateTimeCtrlField = value;
                this.RaisePropertyChanged("RecommendSeparateTimeCtrl");
            }
        }
    }
}
