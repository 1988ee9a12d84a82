namespace BrideRel.TelsaraService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.telsaraenergy.net")]
    public class WizardInputRec : SurveyInputCalculatedRecordAbs {
        
        private string q1Field;

        private string q2Field;

        private string q3Field;

        private string q4AField;

        private string q4BField;

        private string q5Field;

        private string q6Field;

        private string q7Field;

        private string q8Field;

        private string q9AField;

        private string q9BField;

        private string q10Field;

        private string q11Field;

        private string q12Field;

        private string q13Field;

        private string q14Field;

        private string q15Field;

        private string q16Field;

        private string q17AField;

        private string q17BField;

        private string q18Field;

        private string q18BField;

        private string q19Field;

        private string q20Field;

        private string q21Field;

        private string q22Field;

        private string q22YField;

        private string q22NField;

        private string q23AField;

        private string q23BField;

        private string q23CField;

        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Q1 {
            get {
                return this.q1Field;
            }
            set {
                this.q1Field = value;
                this.RaisePropertyChanged("Q1");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Q2 {
            get {
                return this.q2Field;
            }
            set {
                this.q2Field = value;
                this.RaisePropertyChanged("Q2");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Q3 {
            get {
                return this.q3Field;
            }
            set {
                this.q3Field = value;
                this.RaisePropertyChanged("Q3");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Q4A {
            get {
                return this.q4AField;
            }
            set {
                this.q4AField = value;
                this.RaisePropertyChanged("Q4A");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string Q4B {
            get {
                return this.q4BField;
            }
            set {
                this.q4BField = value;
                this.RaisePropertyChanged("Q4B");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string Q5 {
            get {
                return this.q5Field;
            }
            set {
                this.q5Field = value;
                this.RaisePropertyChanged("Q5");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string Q6 {
            get {
                return this.q6Field;
            }
            set {
                this.q6Field = value;
                this.RaisePropertyChanged("Q6");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public string Q7 {
            get {
                return this.q7Field;
            }
            set {
                this.q7Field = value;
                this.RaisePropertyChanged("Q7");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public string Q8 {
            get {
                return this.q8Field;
            }
            set {
                this.q8Field = value;
                this.RaisePropertyChanged("Q8");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public string Q9A {
            get {
                return this.q9AField;
            }
            set {
                this.q9AField = value;
                this.RaisePropertyChanged("Q9A");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public string Q9B {
            get {
                return this.q9BField;
            }
            set {
                this.q9BField = value;
                this.RaisePropertyChanged("Q9B");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string Q10 {
            get {
                return this.q10Field;
            }
            set {
                this.q10Field = value;
                this.RaisePropertyChanged("Q10");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public string Q11 {
            get {
                return this.q11Field;
            }
            set {
                this.q11Field = value;
                this.RaisePropertyChanged("Q11");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public string Q12 {
            get {
                return this.q12Field;
            }
            set {
                this.q12Field = value;
                this.RaisePropertyChanged("Q12");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public string Q13 {
            get {
                return this.q13Field;
            }
            set {
                this.q13Field = value;
                this.RaisePropertyChanged("Q13");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public string Q14 {
            get {
                return this.q14Field;
            }
            set {
                this.q14Field = value;
                this.RaisePropertyChanged("Q14");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public string Q15 {
            get {
                return this.q15Field;
            }
            set {
                this.q15Field = value;
                this.RaisePropertyChanged("Q15");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public string Q16 {
            get {
                return this.q16Field;
            }
            set {
                this.q16Field = value;
                this.RaisePropertyChanged("Q16");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public string Q17A {
            get {
                return this.q17AField;
            }
            set {
                this.q17AField = value;
                this.RaisePropertyChanged("Q17A");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public string Q17B {
            get {
                return this.q17BField;
            }
            set {
                this.q17BField = value;
                this.RaisePropertyChanged("Q17B");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public string Q18 {
            get {
                return this.q18Field;
            }
            set {
                this.q18Field = value;
                this.RaisePropertyChanged("Q18");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public string Q18B {
            get {
                return this.q18BField;
            }
            set {
                this.q18BField = value;
                this.RaisePropertyChanged("Q18B");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public string Q19 {
            get {
                return this.q19Field;
            }
            set {
                this.q19Field = value;
                this.RaisePropertyChanged("Q19");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=23)]
        public string Q20 {
            get {
                return this.q20Field;
            }
            set {
                this.q20Field = value;
                this.RaisePropertyChanged("Q20");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public string Q21 {
            get {
                return this.q21Field;
            }
            set {
                this.q21Field = value;
                this.RaisePropertyChanged("Q21");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public string Q22 {
            get {
                return this.q22Field;
            }
            set {
                this.q22Field = value;
                this.RaisePropertyChanged("Q22");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public string Q22Y {
            get {
                return this.q22YField;
            }
            set {
                this.q22YField = value;
                this.RaisePropertyChanged("Q22Y");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public string Q22N {
            get {
                return this.q22NField;
            }
            set {
                this.q22NField = value;
                this.RaisePropertyChanged("Q22N");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public string Q23A {
            get {
                return this.q23AField;
            }
            set {
                this.q23AField = value;
                this.RaisePropertyChanged("Q23A");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public string Q23B {
            get {
                return this.q23BField;
            }
            set {
                this.q23BField = value;
                this.RaisePropertyChanged("Q23B");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public string Q23C {
            get {
                return this.q23CField;
            }
            set {
                this.q23CField = value;
                this.RaisePropertyChanged("Q23C");
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.telsaraenergy.net")]
    public class StreamlineInputRec : SurveyInputCalculatedRecordAbs {
        
        private string propType1Field;

        private string propType2Field;

        private TConstrType constrTypeField;

        private int storeysField;

        private int propAgeField;

        private double[] ePerimeterField;

        private string mainWallUValField;

        private double mainWallThickField;

        private string[] extWallsUValField;

        private double[] extWallsAreaField;

        private string[] roofUValField;

        private double[] roofAreaField;

        private double[] eFloorAreaField;

        private string[] storeyHeightField;

        private string[] groundFloorUValField;

        private int doorsField;

        private double doubleWindowsPercField;

        private double percentWinDPField;

        private int chimneysField;

        private int lELPercField;

        private int sEDBUK_RefNoField;

        private string mHSField;

        private string mHSCtrlField;

        private string sHSField;

        private string wHSField;

        private bool wCylinderField;

        private bool cylStatField;

        private char cylInsulField;

        private string insulThickField;

        private bool doubleImmersionField;

        private char electricityTariffField;

        private char underfloorTypeField;
        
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
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public TConstrType ConstrType {
            get {
                return this.constrTypeField;
            }
            set {
                this.constrTypeField = value;
                this.RaisePropertyChanged("ConstrType");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int Storeys {
            get {
                return this.storeysField;
            }
            set {
                this.storeysField = value;
                this.RaisePropertyChanged("Storeys");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public int PropAge {
            get {
                return this.propAgeField;
            }
            set {
                this.propAgeField = value;
                this.RaisePropertyChanged("PropAge");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=5)]
        public double[] EPerimeter {
            get {
                return this.ePerimeterField;
            }
            set {
                this.ePerimeterField = value;
                this.RaisePropertyChanged("EPerimeter");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string MainWallUVal {
            get {
                return this.mainWallUValField;
            }
            set {
                this.mainWallUValField = value;
                this.RaisePropertyChanged("MainWallUVal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public double MainWallThick {
            get {
                return this.mainWallThickField;
            }
            set {
                this.mainWallThickField = value;
                this.RaisePropertyChanged("MainWallThick");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=8)]
        public string[] ExtWallsUVal {
            get {
                return this.extWallsUValField;
            }
            set {
                this.extWallsUValField = value;
                this.RaisePropertyChanged("ExtWallsUVal");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=9)]
        public double[] ExtWallsArea {
            get {
                return this.extWallsAreaField;
            }
            set {
                this.extWallsAreaField = value;
                this.RaisePropertyChanged("ExtWallsArea");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=10)]
        public string[] RoofUVal {
            get {
                return this.roofUValField;
            }
            set {
                this.roofUValField = value;
                this.RaisePropertyChanged("RoofUVal");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=11)]
        public double[] RoofArea {
            get {
                return this.roofAreaField;
            }
            set {
                this.roofAreaField = value;
                this.RaisePropertyChanged("RoofArea");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=12)]
        public double[] EFloorArea {
            get {
                return this.eFloorAreaField;
            }
            set {
                this.eFloorAreaField = value;
                this.RaisePropertyChanged("EFloorArea");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=13)]
        public string[] StoreyHeight {
            get {
                return this.storeyHeightField;
            }
            set {
                this.storeyHeightField = value;
                this.RaisePropertyChanged("StoreyHeight");
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=14)]
        public string[] GroundFloorUVal {
            get {
                return this.groundFloorUValField;
            }
            set {
                this.groundFloorUValField = value;
                this.RaisePropertyChanged("GroundFloorUVal");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public int Doors {
            get {
                return this.doorsField;
            }
            set {
                this.doorsField = value;
                this.RaisePropertyChanged("Doors");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public double DoubleWindowsPerc {
            get {
                return this.doubleWindowsPercField;
            }
            set {
                this.doubleWindowsPercField = value;
                this.RaisePropertyChanged("DoubleWindowsPerc");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public double PercentWinDP {
            get {
                return this.percentWinDPField;
            }
            set {
                this.percentWinDPField = value;
                this.RaisePropertyChanged("PercentWinDP");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=18)]
        public int Chimneys {
            get {
                return this.chimneysField;
            }
            set {
                this.chimneysField = value;
                this.RaisePropertyChanged("Chimneys");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public int LELPerc {
            get {
                return this.lELPercField;
            }
            set {
                this.lELPercField = value;
                this.RaisePropertyChanged("LELPerc");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public int SEDBUK_RefNo {
            get {
                return this.sEDBUK_RefNoField;
            }
            set {
                this.sEDBUK_RefNoField = value;
                this.RaisePropertyChanged("SEDBUK_RefNo");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public string MHS {
            get {
                return this.mHSField;
            }
            set {
                this.mHSField = value;
                this.RaisePropertyChanged("MHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public string MHSCtrl {
            get {
                return this.mHSCtrlField;
            }
            set {
                this.mHSCtrlField = value;
                this.RaisePropertyChanged("MHSCtrl");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=23)]
        public string SHS {
            get {
                return this.sHSField;
            }
            set {
                this.sHSField = value;
                this.RaisePropertyChanged("SHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public string WHS {
            get {
                return this.wHSField;
            }
            set {
                this.wHSField = value;
                this.RaisePropertyChanged("WHS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public bool WCylinder {
            get {
                return this.wCylinderField;
            }
            set {
                this.wCylinderField = value;
                this.RaisePropertyChanged("WCylinder");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public bool CylStat {
            get {
                return this.cylStatField;
            }
            set {
                this.cylStatField = value;
                this.RaisePropertyChanged("CylStat");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public char CylInsul {
            get {
                return this.cylInsulField;
            }
            set {
                this.cylInsulField = value;
                this.RaisePropertyChanged("CylInsul");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public string InsulThick {
            get {
                return this.insulThickField;
            }
            set {
                this.insulThickField = value;
                this.RaisePropertyChanged("InsulThick");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=29)]
        public bool DoubleImmersion {
            get {
                return this.doubleImmersionField;
            }
            set {
                this.doubleImmersionField = value;
                this.RaisePropertyChanged("DoubleImmersion");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public char ElectricityTariff {
            get {
                return this.electricityTariffField;
            }
            set {
                this.electricityTariffField = value;
                this.RaisePropertyChanged("ElectricityTariff");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=31)]
        public char UnderfloorType {
            get {
                return this.underfloorTypeField;
            }
            set {
                this.underfloorTypeField = value;
                this.RaisePropertyChanged("UnderfloorType");
            }
        }
    }
}
