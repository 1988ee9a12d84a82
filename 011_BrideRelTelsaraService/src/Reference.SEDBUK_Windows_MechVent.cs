namespace BrideRel.TelsaraService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energyservice.example")]
    public class TResultSet : object, System.ComponentModel.INotifyPropertyChanged {
        
        private double plantRatioField;
        
        private double annualHeatField;
        
        private double annualDHWHeatField;
        
        private double auxiliaryHeatField;
        
        private double heatingSeasonEfficField;
        
        private double summerSeasonEfficField;
        
        private double heatingSeasonElField;
        
        private double summerSeasonElField;
        
        private int daysExcess16_9Field;
        
        private int daysExcess24_9Field;
        
        private int daysExcess24_16Field;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public double PlantRatio {
            get {
                return this.plantRatioField;
            }
            set {
                this.plantRatioField = value;
                this.RaisePropertyChanged("PlantRatio");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public double AnnualHeat {
            get {
                return this.annualHeatField;
            }
            set {
                this.annualHeatField = value;
                this.RaisePropertyChanged("AnnualHeat");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public double AnnualDHWHeat {
            get {
                return this.annualDHWHeatField;
            }
            set {
                this.annualDHWHeatField = value;
                this.RaisePropertyChanged("AnnualDHWHeat");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public double AuxiliaryHeat {
            get {
                return this.auxiliaryHeatField;
            }
            set {
                this.auxiliaryHeatField = value;
                this.RaisePropertyChanged("AuxiliaryHeat");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public double HeatingSeasonEffic {
            get {
                return this.heatingSeasonEfficField;
            }
            set {
                this.heatingSeasonEfficField = value;
                this.RaisePropertyChanged("HeatingSeasonEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public double SummerSeasonEffic {
            get {
                return this.summerSeasonEfficField;
            }
            set {
                this.summerSeasonEfficField = value;
                this.RaisePropertyChanged("SummerSeasonEffic");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public double HeatingSeasonEl {
            get {
                return this.heatingSeasonElField;
            }
            set {
                this.heatingSeasonElField = value;
                this.RaisePropertyChanged("HeatingSeasonEl");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public double SummerSeasonEl {
            get {
                return this.summerSeasonElField;
            }
            set {
                this.summerSeasonElField = value;
                this.RaisePropertyChanged("SummerSeasonEl");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public int DaysExcess16_9 {
            get {
                return this.daysExcess16_9Field;
            }
            set {
                this.daysExcess16_9Field = value;
                this.RaisePropertyChanged("DaysExcess16_9");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public int DaysExcess24_9 {
            get {
                return this.daysExcess24_9Field;
            }
            set {
                this.daysExcess24_9Field = value;
                this.RaisePropertyChanged("DaysExcess24_9");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public int DaysExcess24_16 {
            get {
                return this.daysExcess24_16Field;
            }
            set {
                this.daysExcess24_16Field = value;
                this.RaisePropertyChanged("DaysExcess24_16");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;	
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energyservice.example")]
	public class TSEDBUK_MHS_Rec : object, System.ComponentModel.INotifyPropertyChanged {
		
		private int sEDBUK_RefNoField;
		
		private int mF_RefNoField;
		
		private string mF_NameField;
		
		private string brand_nameField;
		
		private string model_nameField;
		
		private string model_qualifierField;
		
		private string boiler_IDField;
		
		private string first_yearField;
		
		private string final_yearField;
		
		private int fuelField;
		
		private char mounting_posField;
		
		private char exposure_ratingField;
		
		private char main_typeField;
		
		private char condensingField;
		
		private char flue_typeField;
		
		private char fan_assistanceField;
		
		private char fuel_feedField;
		
		private double boiler_power_bottomField;
		
		private double boiler_power_topField;
		
		private double boiler_power_minField;
		
		private double outputPower_lossField;
		
		private double outputPower_fullField;
		
		private string energy_eff_bandField;
		
		private string energy_eff_classField;
		
		private double sAP_effField;
		
		private char eff_categoryField;
		
		private char test_gasField;
		
		private string sAP_equationField;
		
		private char ignitionField;
		
		private double fullPower_FuelInputField;
		
		private double fullPower_HeatWaterField;
		
		private double fullPower_HeatRoomField;
		
		private double partPower_FuelInputField;
		
		private double partPower_HeatWaterField;
		
		private double partPower_HeatRoomField;
		
		private int pleTestMethodField;
		
		private char burner_controlField;
		
		private string el_power_onField;
		
		private string el_power_offField;
		
		private double addVentilationRateField;
		
		private char store_typeField;
		
		private char store_lossField;

		private string separate_storeField;
		
		private double store_volumeField;
		
		private string store_InsulThickField;
		
		private char store_InsulTypeField;
		
		private string store_tempField;
		
		private string store_heat_lossField;
		
		private char keep_hotField;
		
		private char keep_hot_timerField;
		
		private string keep_hot_el_heatField;
		
		private int dHW_serviceField;
		
		private int dHW_Separ_storeField;
		
		private int separate_circulatorField;
		
		private TResultSet[] resultSetField;
		
		private string dB_entry_dateField;
		
		private int tableField;
		
		private bool link_OKField;
		
		private string mHSField;
		
		private bool mHS_forcedField;
		
		private string mHSCtrlField;
		
		private bool mHSCtrl_forcedField;
		
		private string sHSField;
		
		private bool sHS_forcedField;
		
		private string wHSField;
		
		private bool wHS_forcedField;
		
		private string sEDBUKdbVerField;
		
		
		[System.Xml.Serialization.XmlElementAttribute(Order=0)]
		public int SEDBUK_RefNo {
			get {
				return this.sEDBUK_RefNoField;
			}
			set {
				this.sEDBUK_RefNoField = value;
				this.RaisePropertyChanged("SEDBUK_RefNo");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=1)]
		public int MF_RefNo {
			get {
				return this.mF_RefNoField;
			}
			set {
				this.mF_RefNoField = value;
				this.RaisePropertyChanged("MF_RefNo");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=2)]
		public string MF_Name {
			get {
				return this.mF_NameField;
			}
			set {
				this.mF_NameField = value;
				this.RaisePropertyChanged("MF_Name");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=3)]
		public string Brand_name {
			get {
				return this.brand_nameField;
			}
			set {
				this.brand_nameField = value;
				this.RaisePropertyChanged("Brand_name");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=4)]
		public string Model_name {
			get {
				return this.model_nameField;
			}
			set {
				this.model_nameField = value;
				this.RaisePropertyChanged("Model_name");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=5)]
		public string Model_qualifier {
			get {
				return this.model_qualifierField;
			}
			set {
				this.model_qualifierField = value;
				this.RaisePropertyChanged("Model_qualifier");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=6)]
		public string Boiler_ID {
			get {
				return this.boiler_IDField;
			}
			set {
				this.boiler_IDField = value;
				this.RaisePropertyChanged("Boiler_ID");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=7)]
		public string First_year {
			get {
				return this.first_yearField;
			}
			set {
				this.first_yearField = value;
				this.RaisePropertyChanged("First_year");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=8)]
		public string Final_year {
			get {
				return this.final_yearField;
			}
			set {
				this.final_yearField = value;
				this.RaisePropertyChanged("Final_year");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=9)]
		public int Fuel {
			get {
				return this.fuelField;
			}
			set {
				this.fuelField = value;
				this.RaisePropertyChanged("Fuel");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=10)]
		public char Mounting_pos {
			get {
				return this.mounting_posField;
			}
			set {
				this.mounting_posField = value;
				this.RaisePropertyChanged("Mounting_pos");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=11)]
		public char Exposure_rating {
			get {
				return this.exposure_ratingField;
			}
			set {
				this.exposure_ratingField = value;
				this.RaisePropertyChanged("Exposure_rating");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=12)]
		public char Main_type {
			get {
				return this.main_typeField;
			}
			set {
				this.main_typeField = value;
				this.RaisePropertyChanged("Main_type");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=13)]
		public char Condensing {
			get {
				return this.condensingField;
			}
			set {
				this.condensingField = value;
				this.RaisePropertyChanged("Condensing");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=14)]
		public char Flue_type {
			get {
				return this.flue_typeField;
			}
			set {
				this.flue_typeField = value;
				this.RaisePropertyChanged("Flue_type");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=15)]
		public char Fan_assistance {
			get {
				return this.fan_assistanceField;
			}
			set {
				this.fan_assistanceField = value;
				this.RaisePropertyChanged("Fan_assistance");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=16)]
		public char Fuel_feed {
			get {
				return this.fuel_feedField;
			}
			set {
				this.fuel_feedField = value;
				this.RaisePropertyChanged("Fuel_feed");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=17)]
		public double Boiler_power_bottom {
			get {
				return this.boiler_power_bottomField;
			}
			set {
				this.boiler_power_bottomField = value;
				this.RaisePropertyChanged("Boiler_power_bottom");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=18)]
		public double Boiler_power_top {
			get {
				return this.boiler_power_topField;
			}
			set {
				this.boiler_power_topField = value;
				this.RaisePropertyChanged("Boiler_power_top");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=19)]
		public double Boiler_power_min {
			get {
				return this.boiler_power_minField;
			}
			set {
				this.boiler_power_minField = value;
				this.RaisePropertyChanged("Boiler_power_min");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=20)]
		public double OutputPower_loss {
			get {
				return this.outputPower_lossField;
			}
			set {
				this.outputPower_lossField = value;
				this.RaisePropertyChanged("OutputPower_loss");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=21)]
		public double OutputPower_full {
			get {
				return this.outputPower_fullField;
			}
			set {
				this.outputPower_fullField = value;
				this.RaisePropertyChanged("OutputPower_full");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=22)]
		public string Energy_eff_band {
			get {
				return this.energy_eff_bandField;
			}
			set {
				this.energy_eff_bandField = value;
				this.RaisePropertyChanged("Energy_eff_band");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=23)]
		public string Energy_eff_class {
			get {
				return this.energy_eff_classField;
			}
			set {
				this.energy_eff_classField = value;
				this.RaisePropertyChanged("Energy_eff_class");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=24)]
		public double SAP_eff {
			get {
				return this.sAP_effField;
			}
			set {
				this.sAP_effField = value;
				this.RaisePropertyChanged("SAP_eff");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=25)]
		public char Eff_category {
			get {
				return this.eff_categoryField;
			}
			set {
				this.eff_categoryField = value;
				this.RaisePropertyChanged("Eff_category");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=26)]
		public char Test_gas {
			get {
				return this.test_gasField;
			}
			set {
				this.test_gasField = value;
				this.RaisePropertyChanged("Test_gas");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=27)]
		public string SAP_equation {
			get {
				return this.sAP_equationField;
			}
			set {
				this.sAP_equationField = value;
				this.RaisePropertyChanged("SAP_equation");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=28)]
		public char Ignition {
			get {
				return this.ignitionField;
			}
			set {
				this.ignitionField = value;
				this.RaisePropertyChanged("Ignition");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=29)]
		public double FullPower_FuelInput {
			get {
				return this.fullPower_FuelInputField;
			}
			set {
				this.fullPower_FuelInputField = value;
				this.RaisePropertyChanged("FullPower_FuelInput");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=30)]
		public double FullPower_HeatWater {
			get {
				return this.fullPower_HeatWaterField;
			}
			set {
				this.fullPower_HeatWaterField = value;
				this.RaisePropertyChanged("FullPower_HeatWater");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=31)]
		public double FullPower_HeatRoom {
			get {
				return this.fullPower_HeatRoomField;
			}
			set {
				this.fullPower_HeatRoomField = value;
				this.RaisePropertyChanged("FullPower_HeatRoom");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=32)]
		public double PartPower_FuelInput {
			get {
				return this.partPower_FuelInputField;
			}
			set {
				this.partPower_FuelInputField = value;
				this.RaisePropertyChanged("PartPower_FuelInput");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=33)]
		public double PartPower_HeatWater {
			get {
				return this.partPower_HeatWaterField;
			}
			set {
				this.partPower_HeatWaterField = value;
				this.RaisePropertyChanged("PartPower_HeatWater");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=34)]
		public double PartPower_HeatRoom {
			get {
				return this.partPower_HeatRoomField;
			}
			set {
				this.partPower_HeatRoomField = value;
				this.RaisePropertyChanged("PartPower_HeatRoom");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=35)]
		public int PleTestMethod {
			get {
				return this.pleTestMethodField;
			}
			set {
				this.pleTestMethodField = value;
				this.RaisePropertyChanged("PleTestMethod");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=36)]
		public char Burner_control {
			get {
				return this.burner_controlField;
			}
			set {
				this.burner_controlField = value;
				this.RaisePropertyChanged("Burner_control");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=37)]
		public string El_power_on {
			get {
				return this.el_power_onField;
			}
			set {
				this.el_power_onField = value;
				this.RaisePropertyChanged("El_power_on");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=38)]
		public string El_power_off {
			get {
				return this.el_power_offField;
			}
			set {
				this.el_power_offField = value;
				this.RaisePropertyChanged("El_power_off");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=39)]
		public double AddVentilationRate {
			get {
				return this.addVentilationRateField;
			}
			set {
				this.addVentilationRateField = value;
				this.RaisePropertyChanged("AddVentilationRate");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=40)]
		public char Store_type {
			get {
				return this.store_typeField;
			}
			set {
				this.store_typeField = value;
				this.RaisePropertyChanged("Store_type");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=41)]
		public char Store_loss {
			get {
				return this.store_lossField;
			}
			set {
				this.store_lossField = value;
				this.RaisePropertyChanged("Store_loss");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=42)]
		public string Separate_store {
			get {
				return this.separate_storeField;
			}
			set {
				this.separate_storeField = value;
				this.RaisePropertyChanged("Separate_store");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=43)]
		public double Store_volume {
			get {
				return this.store_volumeField;
			}
			set {
				this.store_volumeField = value;
				this.RaisePropertyChanged("Store_volume");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=44)]
		public string Store_InsulThick {
			get {
				return this.store_InsulThickField;
			}
			set {
				this.store_InsulThickField = value;
				this.RaisePropertyChanged("Store_InsulThick");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=45)]
		public char Store_InsulType {
			get {
				return this.store_InsulTypeField;
			}
			set {
				this.store_InsulTypeField = value;
				this.RaisePropertyChanged("Store_InsulType");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=46)]
		public string Store_temp {
			get {
				return this.store_tempField;
			}
			set {
				this.store_tempField = value;
				this.RaisePropertyChanged("Store_temp");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=47)]
		public string Store_heat_loss {
			get {
				return this.store_heat_lossField;
			}
			set {
				this.store_heat_lossField = value;
				this.RaisePropertyChanged("Store_heat_loss");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=48)]
		public char Keep_hot {
			get {
				return this.keep_hotField;
			}
			set {
				this.keep_hotField = value;
				this.RaisePropertyChanged("Keep_hot");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=49)]
		public char Keep_hot_timer {
			get {
				return this.keep_hot_timerField;
			}
			set {
				this.keep_hot_timerField = value;
				this.RaisePropertyChanged("Keep_hot_timer");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=50)]
		public string Keep_hot_el_heat {
			get {
				return this.keep_hot_el_heatField;
			}
			set {
				this.keep_hot_el_heatField = value;
				this.RaisePropertyChanged("Keep_hot_el_heat");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=51)]
		public int DHW_service {
			get {
				return this.dHW_serviceField;
			}
			set {
				this.dHW_serviceField = value;
				this.RaisePropertyChanged("DHW_service");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=52)]
		public int DHW_Separ_store {
			get {
				return this.dHW_Separ_storeField;
			}
			set {
				this.dHW_Separ_storeField = value;
				this.RaisePropertyChanged("DHW_Separ_store");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=53)]
		public int Separate_circulator {
			get {
				return this.separate_circulatorField;
			}
			set {
				this.separate_circulatorField = value;
				this.RaisePropertyChanged("Separate_circulator");
			}
		}
		
		[System.Xml.Serialization.XmlArrayAttribute(Order=54)]
		public TResultSet[] ResultSet {
			get {
				return this.resultSetField;
			}
			set {
				this.resultSetField = value;
				this.RaisePropertyChanged("ResultSet");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=55)]
		public string DB_entry_date {
			get {
				return this.dB_entry_dateField;
			}
			set {
				this.dB_entry_dateField = value;
				this.RaisePropertyChanged("DB_entry_date");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=56)]
		public int Table {
			get {
				return this.tableField;
			}
			set {
				this.tableField = value;
				this.RaisePropertyChanged("Table");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=57)]
		public bool Link_OK {
			get {
				return this.link_OKField;
			}
			set {
				this.link_OKField = value;
				this.RaisePropertyChanged("Link_OK");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=58)]
		public string MHS {
			get {
				return this.mHSField;
			}
			set {
				this.mHSField = value;
				this.RaisePropertyChanged("MHS");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=59)]
		public bool MHS_forced {
			get {
				return this.mHS_forcedField;
			}
			set {
				this.mHS_forcedField = value;
				this.RaisePropertyChanged("MHS_forced");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=60)]
		public string MHSCtrl {
			get {
				return this.mHSCtrlField;
			}
			set {
				this.mHSCtrlField = value;
				this.RaisePropertyChanged("MHSCtrl");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=61)]
		public bool MHSCtrl_forced {
			get {
				return this.mHSCtrl_forcedField;
			}
			set {
				this.mHSCtrl_forcedField = value;
				this.RaisePropertyChanged("MHSCtrl_forced");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=62)]
		public string SHS {
			get {
				return this.sHSField;
			}
			set {
				this.sHSField = value;
				this.RaisePropertyChanged("SHS");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=63)]
		public bool SHS_forced {
			get {
				return this.sHS_forcedField;
			}
			set {
				this.sHS_forcedField = value;
				this.RaisePropertyChanged("SHS_forced");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=64)]
		public string WHS {
			get {
				return this.wHSField;
			}
			set {
				this.wHSField = value;
				this.RaisePropertyChanged("WHS");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=65)]
		public bool WHS_forced {
			get {
				return this.wHS_forcedField;
			}
			set {
				this.wHS_forcedField = value;
				this.RaisePropertyChanged("WHS_forced");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=66)]
		public string SEDBUKdbVer {
			get {
				return this.sEDBUKdbVerField;
			}
			set {
				this.sEDBUKdbVerField = value;
				this.RaisePropertyChanged("SEDBUKdbVer");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;	
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energyservice.example")]
	public class TRExtendedWinRec : object, System.ComponentModel.INotifyPropertyChanged {
		
		private double windowsAreaField;
		
		private TRWindowsGlazing windowsGlazingField;
		
		private TRWindowsLocation windowsLocationField;
		
		[System.Xml.Serialization.XmlElementAttribute(Order=0)]
		public double WindowsArea {
			get {
				return this.windowsAreaField;
			}
			set {
				this.windowsAreaField = value;
				this.RaisePropertyChanged("WindowsArea");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=1)]
		public TRWindowsGlazing WindowsGlazing {
			get {
				return this.windowsGlazingField;
			}
			set {
				this.windowsGlazingField = value;
				this.RaisePropertyChanged("WindowsGlazing");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=2)]
		public TRWindowsLocation WindowsLocation {
			get {
				return this.windowsLocationField;
			}
			set {
				this.windowsLocationField = value;
				this.RaisePropertyChanged("WindowsLocation");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;	
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energyservice.example")]
	public class TRExtendedWinRecs : object, System.ComponentModel.INotifyPropertyChanged {
		
		private TRExtendedWinRec[] itemsField;
		
		[System.Xml.Serialization.XmlArrayAttribute(Order=0)]
		public TRExtendedWinRec[] Items {
			get {
				return this.itemsField;
			}
			set {
				this.itemsField = value;
				this.RaisePropertyChanged("Items");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;	
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energyservice.example")]
	public class TMechVentRec : object, System.ComponentModel.INotifyPropertyChanged {
		
		private int itemIDField;
		
		private TFanAndRoomType fanAndRoomTypeField;
		
		private int countField;
		
		private double sFPField;
		
		[System.Xml.Serialization.XmlElementAttribute(Order=0)]
		public int ItemID {
			get {
				return this.itemIDField;
			}
			set {
				this.itemIDField = value;
				this.RaisePropertyChanged("ItemID");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=1)]
		public TFanAndRoomType FanAndRoomType {
			get {
				return this.fanAndRoomTypeField;
			}
			set {
				this.fanAndRoomTypeField = value;
				this.RaisePropertyChanged("FanAndRoomType");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=2)]
		public int Count {
			get {
				return this.countField;
			}
			set {
				this.countField = value;
				this.RaisePropertyChanged("Count");
			}
		}
		
		[System.Xml.Serialization.XmlElementAttribute(Order=3)]
		public double SFP {
			get {
				return this.sFPField;
			}
			set {
				this.sFPField = value;
				this.RaisePropertyChanged("SFP");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;	
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
	[System.SerializableAttribute()]
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://beta.energyservice.example")]
	public class TMechVentRecs : object, System.ComponentModel.INotifyPropertyChanged {
		
		private TMechVentRec[] itemsField;
		
		[System.Xml.Serialization.XmlArrayAttribute(Order=0)]
		public TMechVentRec[] Items {
			get {
				return this.itemsField;
			}
			set {
				this.itemsField = value;
				this.RaisePropertyChanged("Items");
			}
		}
		
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;	
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
}
