/*
 * Wraps a gas-absorption thermodynamic generator as a hot-water tank source, so that it can be
 * edited and saved as a plain list of properties. Each constructor path creates one non-reversible
 * absorption generator in the inherited m_generateur field and sets its mode to ECS. Almost every
 * property then reads and writes straight through M_Generateur, so the generator holds all the
 * state and this class keeps no value of its own. The four performance matrices are each exposed
 * twice: as double[,] for DataContract serialization and the editor, and as text for XML
 * serialization.
 */
using RE2020.GARTARADecoration;
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020 {

    /// <summary>
    /// Classe représentant une source de ballon thermodynamique à absorption gaz
    /// </summary>
    [DataContract]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Gaz")]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz))]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz : RT_Data_Source_Ballon_Base_Thermodynamique {

        /// <summary>
        /// XmlSerializer and ordinary code both use this parameterless constructor, so the
        /// generator already exists before any property setter runs; every forwarding property
        /// needs that.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz() : base() {
            // The generator must be assigned before the next line, because M_Generateur reads
            // m_generateur; reversing the two lines would dereference a null generator.
            m_generateur = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            // Fixing the mode to ECS at creation means every new source starts as a hot-water
            // generator, whatever the calling code sets next.
            M_Generateur.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        /// <summary>
        /// DataContractSerializer does not call the constructor, so the generator and its ECS mode
        /// are set here before any data member is assigned.
        /// </summary>
        [OnDeserializing]
        private void Initialiser_Generateur_Deserialisation(StreamingContext context) {
            // The same two steps as the constructor, in the same order. They must stay in step
            // with it, or objects read back by DataContractSerializer would differ from newly
            // built ones.
            m_generateur = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            M_Generateur.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        /// <summary>
        /// Typed view of the inherited generator field. Because of the as cast, a generator of any
        /// other type gives null here, and every property below would then throw
        /// NullReferenceException.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible M_Generateur {
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible; }
        }


        /// <summary>
        /// Récupération des positions de la valeur pivot hors exigence de l'attribut
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot {
            // Read-only and excluded from XML; the pivot positions are whatever the generator
            // reports at the time of the read, so nothing here needs to be saved.
            get { return M_Generateur.PositionValeurPivot; }
        }


        /*****************************************************************************************/
        /*                             Propriétés liées à l'Entité                               */
        /*****************************************************************************************/

        #region Propriétés liées à l'Entité
        //Calcul conso chauffage
        /// <summary>
        /// Cet indice attribue un ordre de priorité pour l'utilisation des sources du chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        [RentaRo_Group("Généralités")]
        public int Idpriorite_Ch { get { return M_Generateur.Idpriorite_Ch; } set { M_Generateur.Idpriorite_Ch = value; } }

        /// <summary>
        /// Like the heating index above, this forwards to the generator without checking; the
        /// declared Min of 1 is only attribute metadata, and nothing in this class enforces it.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr {
            get { return M_Generateur.Idpriorite_Fr; }
            set { M_Generateur.Idpriorite_Fr = value; }
        }

        //Calcul conso ECS
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get { return M_Generateur.Idpriorite_Ecs; } set { M_Generateur.Idpriorite_Ecs = value; } }

        //Calcul conso

        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim {
            // Overrides the base member so that the count of identical generators is stored in the
            // generator, not in the source. For example, setting 3 here is read back as 3 through
            // M_Generateur.Rdim.
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }


        /// <summary>
        /// One system enum is kept for each operating mode (heating here, then cooling and ECS
        /// below), and each goes to its own generator field.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Chauffage Sys_Thermo_Abso_Ch { get { return M_Generateur.Sys_Thermo_Abso_Ch; } set { M_Generateur.Sys_Thermo_Abso_Ch = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Refroidissement Sys_Thermo_Abso_Fr { get { return M_Generateur.Sys_Thermo_Abso_Fr; } set { M_Generateur.Sys_Thermo_Abso_Fr = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Ecs Sys_Thermo_Abso_Ecs { get { return M_Generateur.Sys_Thermo_Abso_Ecs; } set { M_Generateur.Sys_Thermo_Abso_Ecs = value; } }

        /// <summary>
        /// Carries a link attribute to the upstream-source path instead of a property attribute.
        /// Like the rest, it overrides the base member and stores the identifier in the generator.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont { get { return M_Generateur.Id_Source_Amont; } set { M_Generateur.Id_Source_Amont = value; } }

        /// <summary>
        /// The declared default value is 0, so a source created in the editor starts with the first
        /// gas type unless it is changed.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get { return M_Generateur.Combustible_Gaz; } set { M_Generateur.Combustible_Gaz = value; } }


        /// <summary>
        /// This status and the other properties in the full-load group are copied as they are; this
        /// class does not check them against the matrices that follow.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        [RentaRo_Group("Performances à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee { get { return M_Generateur.Statut_Donnee; } set { M_Generateur.Statut_Donnee = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Types de cycle de machine", Value = "1")]
        public E_Cycle_Fr Cycle_Fr { get { return M_Generateur.Cycle_Fr; } set { M_Generateur.Cycle_Fr = value; } }


        /// <summary>
        /// Each Theta_Amont and Theta_Aval property picks a set of source temperatures for one
        /// machine type. All of them are stored at the same time, so changing one does not clear
        /// the others.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau { get { return M_Generateur.Theta_Amont_Air_Eau; } set { M_Generateur.Theta_Amont_Air_Eau = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr { get { return M_Generateur.Theta_Amont_Air_Eau_Fr; } set { M_Generateur.Theta_Amont_Air_Eau_Fr = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau { get { return M_Generateur.Theta_Amont_Eau_Eau; } set { M_Generateur.Theta_Amont_Eau_Eau = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau { get { return M_Generateur.Theta_Amont_Eau_Glycolee_Eau; } set { M_Generateur.Theta_Amont_Eau_Glycolee_Eau = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour { get { return M_Generateur.Theta_Amont_Eau_Tour; } set { M_Generateur.Theta_Amont_Eau_Tour = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique { get { return M_Generateur.Theta_Aval_Air_Eau_classique; } set { M_Generateur.Theta_Aval_Air_Eau_classique = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_haute_temperature { get { return M_Generateur.Theta_Aval_Air_Eau_haute_temperature; } set { M_Generateur.Theta_Aval_Air_Eau_haute_temperature = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau classique", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_classique Theta_Aval_Eau_glycolee_Eau_classique { get { return M_Generateur.Theta_Aval_Eau_glycolee_Eau_classique; } set { M_Generateur.Theta_Aval_Eau_glycolee_Eau_classique = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_glycolee_Eau_haute_temperature { get { return M_Generateur.Theta_Aval_Eau_glycolee_Eau_haute_temperature; } set { M_Generateur.Theta_Aval_Eau_glycolee_Eau_haute_temperature = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau { get { return M_Generateur.Theta_Aval_Eau_Eau; } set { M_Generateur.Theta_Aval_Eau_Eau = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau et eau / eau", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS { get { return M_Generateur.Theta_Aval_ECS; } set { M_Generateur.Theta_Aval_ECS = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr { get { return M_Generateur.Theta_Aval_Air_Eau_Fr; } set { M_Generateur.Theta_Aval_Air_Eau_Fr = value; } }

        /// <summary>
        /// XmlSerializer cannot write multidimensional arrays, so the matrix is hidden from XML
        /// here and passed through GUE_DTO instead. DataContractSerializer writes the array
        /// directly.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE { get { return M_Generateur.GUE; } set { M_Generateur.GUE = value; } }
        /// <summary>
        /// A new Outils_Data is built on every get and set. The getter converts the current matrix
        /// to text; the setter parses text and assigns it through GUE, and so into the generator.
        /// The setter only accepts text in the form that ConvertStringToDouble2DArray parses.
        /// </summary>
        [XmlElement("GUE")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string GUE_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(GUE); } set { GUE = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// The unit is kW. Pabs_DTO below carries the same matrix as text for XML.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs { get { return M_Generateur.Pabs; } set { M_Generateur.Pabs = value; } }
        /// <summary>
        /// Same round trip as GUE_DTO, under the element name Pabs. XML deserialization reaches the
        /// generator only because the constructor has already created it.
        /// </summary>
        [XmlElement("Pabs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Pabs_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs); } set { Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Cells are stored as doubles, but the title gives the codes 1 for certified and 2 for
        /// justified; the declared range is 0 to 2.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Min = "0", Value = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR { get { return M_Generateur.COR; } set { M_Generateur.COR = value; } }
        /// <summary>
        /// Text form of COR for XML, built and parsed by the same Outils_Data pair of methods as
        /// the other matrices.
        /// </summary>
        [XmlElement("COR")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string COR_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(COR); } set { COR = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Full-load auxiliary power matrix, in kW like Pabs. This is not the same as Paux0 below,
        /// which is given in W.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc { get { return M_Generateur.Paux_pc; } set { M_Generateur.Paux_pc = value; } }
        /// <summary>
        /// XML text form of Paux_pc; assigning it replaces the generator's matrix with a newly
        /// parsed one.
        /// </summary>
        [XmlElement("Paux_pc")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Paux_pc_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_pc); } set { Paux_pc = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// The title gives the codes 1 for a declared value and 2 for a default value. This status
        /// goes with Val_GUE, and the next one with Val_Paux_pc.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot { get { return M_Generateur.Statut_GUE_Pivot; } set { M_Generateur.Statut_GUE_Pivot = value; } }

        /// <summary>
        /// This has the same title as Statut_GUE_Pivot but is stored in a separate generator field.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot { get { return M_Generateur.Statut_Paux_Pivot; } set { M_Generateur.Statut_Paux_Pivot = value; } }

        /// <summary>
        /// The title says this pivot value is used when no certified or justified performance
        /// exists; the matrices above hold the certified or justified data.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0")]
        public double Val_GUE { get { return M_Generateur.Val_GUE; } set { M_Generateur.Val_GUE = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Min = "0", Value = "0")]
        public double Val_Pabs { get { return M_Generateur.Val_Pabs; } set { M_Generateur.Val_Pabs = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Min = "0", Value = "0")]
        public double Val_Paux_pc { get { return M_Generateur.Val_Paux_pc; } set { M_Generateur.Val_Paux_pc = value; } }


        /// <summary>
        /// The limit settings that follow are stored whatever Lim_Theta says; this class does not
        /// ignore or reset them when the option is off.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "0")]
        [RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta { get { return M_Generateur.Lim_Theta; } set { M_Generateur.Lim_Theta = value; } }

        /// <summary>
        /// Has a declared minimum of 0, in °C.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "0", Value = "0")]
        public double Theta_Max_Av { get { return M_Generateur.Theta_Max_Av; } set { M_Generateur.Theta_Max_Av = value; } }

        /// <summary>
        /// Has no declared minimum, so negative temperatures such as -15 °C stay valid.
        /// Theta_Min_Av is declared the same way.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am { get { return M_Generateur.Theta_Min_Am; } set { M_Generateur.Theta_Min_Am = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "0", Value = "0")]
        public double Theta_Max_Am { get { return M_Generateur.Theta_Max_Am; } set { M_Generateur.Theta_Max_Am = value; } }

        /// <summary>
        /// Minimum downstream temperature for cooling mode. Like the others, it forwards to the
        /// generator without a range check.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av { get { return M_Generateur.Theta_Min_Av; } set { M_Generateur.Theta_Min_Av = value; } }

        /// <summary>
        /// The burner status and the exchanger status below share the same title, but each has its
        /// own generator field.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur { get { return M_Generateur.Statut_Bruleur; } set { M_Generateur.Statut_Bruleur = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get { return M_Generateur.Fonctionnement_Bruleur; } set { M_Generateur.Fonctionnement_Bruleur = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur { get { return M_Generateur.Statut_Echangeur; } set { M_Generateur.Statut_Echangeur = value; } }

        /// <summary>
        /// A yes/no value with a declared default of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee { get { return M_Generateur.Echangeur_Eau_Ch_Fumee; } set { M_Generateur.Echangeur_Eau_Ch_Fumee = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees { get { return M_Generateur.Statut_Autres_Donnees; } set { M_Generateur.Statut_Autres_Donnees = value; } }

        /// <summary>
        /// A fraction of full load between 0 and 1; for example, 0.3 means the machine runs without
        /// stopping down to 30 % load.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Value = "0")]
        public double LRcontmin { get { return M_Generateur.LRcontmin; } set { M_Generateur.LRcontmin = value; } }

        /// <summary>
        /// Performance correction factor applied at the LRcontmin load rate, declared between 0 and
        /// 2.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Value = "0")]
        public double CCP_LRcontmin { get { return M_Generateur.CCP_LRcontmin; } set { M_Generateur.CCP_LRcontmin = value; } }

        /// <summary>
        /// Given as a percentage, not a fraction: a 95 % efficiency on lower heating value is
        /// entered as 95, not 0.95. The declared maximum is 150.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz (en %)", Min = "0", Max = "150", Value = "0")]
        public double Rdt_Comp { get { return M_Generateur.Rdt_Comp; } set { M_Generateur.Rdt_Comp = value; } }

        /// <summary>
        /// Standby losses are in W, while the pivot and matrix powers above are in kW. A 50 W loss
        /// is entered as 50, not 0.05.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt", Min = "0", Unit = "W", Value = "0")]
        public double Pertes_40deg { get { return M_Generateur.Pertes_40deg; } set { M_Generateur.Pertes_40deg = value; } }

        /// <summary>
        /// Zero-load auxiliary power, also in W, unlike the kW Paux_pc matrix and Val_Paux_pc.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Min = "0", Unit = "W", Value = "0")]
        public double Paux0 { get { return M_Generateur.Paux0; } set { M_Generateur.Paux0 = value; } }

        /// <summary>
        /// The emitter type is stored in the generator like every other setting.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur { get { return M_Generateur.Typo_Emetteur; } set { M_Generateur.Typo_Emetteur = value; } }
        #endregion

    }
}
