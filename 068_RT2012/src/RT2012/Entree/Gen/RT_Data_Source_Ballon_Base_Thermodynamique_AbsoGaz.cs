/*
 * Exposes one absorption gas generator in an ECS role as an editable, serializable data source.
 * The constructor creates the wrapped RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible and
 * sets its mode to ECS, and the deserialization hook does the same. Every property here then reads
 * or writes that generator through M_Generateur, so this object holds no copy of the data.
 * DataMember attributes drive DataContract serialization. XmlSerializer cannot handle the
 * double[,] matrices, so each matrix is XmlIgnore'd and paired with a string twin that Outils_Data
 * converts in both directions. The Export attribute lets MEF supply the class as
 * IRT_Data_Source_Ballon_Base.
 */
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;

using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;



namespace RT2012.Entree.Gen
{
    /// <summary>
    /// The XmlRoot name differs from the class name, so XML written under this root maps back to
    /// this type, and renaming either side breaks reading existing files.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Gaz")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        #region Creer Objet

        /// <summary>
        /// Every property depends on the generator created here, so nothing may be read or set
        /// before this body runs.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz()
        {
            // The generator is assigned before the next line because M_Generateur would return
            // null without it.
            m_generateur = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            M_Generateur.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        /// <summary>
        /// DataContractSerializer does not call the constructor, so the generator and its ECS mode
        /// are set here before any data member is assigned.
        /// </summary>
        [OnDeserializing]
        private void Initialiser_Generateur_Deserialisation(StreamingContext context)
        {
            // This repeats the constructor's two steps and must stay in step with it, or objects
            // restored by DataContractSerializer would get a different generator type or mode than
            // new ones.
            m_generateur = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            M_Generateur.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        #endregion

        #region Variables membres

        /// <summary>
        /// The 'as' cast yields null if m_generateur holds another generator type, since the field
        /// is protected internal and can be replaced. Every property below would then throw
        /// NullReferenceException.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible M_Generateur
        {
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible; }
        }

        /// <summary>
        /// This is read-only and carries neither DataMember nor XML serialization, so it is
        /// recomputed from the generator rather than stored with the source.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            get { return M_Generateur.PositionValeurPivot; }
        }

        /// <summary>
        /// The setters do no range check, so the Min given in the attribute is not applied by this
        /// code; a value such as 0 reaches the generator unchanged.
        /// </summary>
        [RentaRo_Group("Généralités")]
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get { return M_Generateur.Idpriorite_Fr; }
            set { M_Generateur.Idpriorite_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// This overrides the base member, but the count lives on the generator, so the base class
        /// never sees a separate value.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Chauffage Sys_Thermo_Abso_Ch
        {
            get { return M_Generateur.Sys_Thermo_Abso_Ch; }
            set { M_Generateur.Sys_Thermo_Abso_Ch = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Refroidissement Sys_Thermo_Abso_Fr
        {
            get { return M_Generateur.Sys_Thermo_Abso_Fr; }
            set { M_Generateur.Sys_Thermo_Abso_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Ecs Sys_Thermo_Abso_Ecs
        {
            get { return M_Generateur.Sys_Thermo_Abso_Ecs; }
            set { M_Generateur.Sys_Thermo_Abso_Ecs = value; }
        }

        /// <summary>
        /// Without DataMember, DataContractSerializer skips this link. XmlSerializer still writes
        /// it, because the property is public, read-write and not XmlIgnore'd.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            get { return M_Generateur.Id_Source_Amont; }
            set { M_Generateur.Id_Source_Amont = value; }
        }

        /// <summary>
        /// The Statut_Donnee value is stored as given; nothing here switches the matrices or pivot
        /// values based on it.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            get { return M_Generateur.Statut_Donnee; }
            set { M_Generateur.Statut_Donnee = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Types de cycle de machine", Value = "1")]
        public E_Cycle_Fr Cycle_Fr
        {
            get { return M_Generateur.Cycle_Fr; }
            set { M_Generateur.Cycle_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau
        {
            get { return M_Generateur.Theta_Amont_Air_Eau; }
            set { M_Generateur.Theta_Amont_Air_Eau = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr
        {
            get { return M_Generateur.Theta_Amont_Air_Eau_Fr; }
            set { M_Generateur.Theta_Amont_Air_Eau_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau
        {
            get { return M_Generateur.Theta_Amont_Eau_Eau; }
            set { M_Generateur.Theta_Amont_Eau_Eau = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau
        {
            get { return M_Generateur.Theta_Amont_Eau_Glycolee_Eau; }
            set { M_Generateur.Theta_Amont_Eau_Glycolee_Eau = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour
        {
            get { return M_Generateur.Theta_Amont_Eau_Tour; }
            set { M_Generateur.Theta_Amont_Eau_Tour = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_classique; }
            set { M_Generateur.Theta_Aval_Air_Eau_classique = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_haute_temperature
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_haute_temperature; }
            set { M_Generateur.Theta_Aval_Air_Eau_haute_temperature = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau classique", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_classique Theta_Aval_Eau_glycolee_Eau_classique
        {
            get { return M_Generateur.Theta_Aval_Eau_glycolee_Eau_classique; }
            set { M_Generateur.Theta_Aval_Eau_glycolee_Eau_classique = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_glycolee_Eau_haute_temperature
        {
            get { return M_Generateur.Theta_Aval_Eau_glycolee_Eau_haute_temperature; }
            set { M_Generateur.Theta_Aval_Eau_glycolee_Eau_haute_temperature = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau
        {
            get { return M_Generateur.Theta_Aval_Eau_Eau; }
            set { M_Generateur.Theta_Aval_Eau_Eau = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau et eau / eau", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS
        {
            get { return M_Generateur.Theta_Aval_ECS; }
            set { M_Generateur.Theta_Aval_ECS = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_Fr; }
            set { M_Generateur.Theta_Aval_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// The array goes straight into DataContract output. For XML, GUE_DTO below stands in for
        /// it, so both paths carry the same matrix.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE
        {
            get { return M_Generateur.GUE; }
            set { M_Generateur.GUE = value; }
        }

        /// <summary>
        /// Hidden from property grids and IntelliSense so that users edit GUE, not its text form.
        /// Each get or set builds a new Outils_Data and converts the whole matrix.
        /// </summary>
        [XmlElement("GUE")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(GUE); }
            // Setting the string replaces the entire matrix through the GUE setter. A single cell
            // cannot be changed through this property.
            set { GUE = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// This follows the same matrix/DTO pairing as GUE. The attribute gives this matrix in kW.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs
        {
            get { return M_Generateur.Pabs; }
            set { M_Generateur.Pabs = value; }
        }

        [XmlElement("Pabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs); }
            set { Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// This uses the same pairing. The attribute bounds cells to 0–2, but as with the other
        /// setters nothing here enforces it.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR
        {
            get { return M_Generateur.COR; }
            set { M_Generateur.COR = value; }
        }

        [XmlElement("COR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR); }
            set { COR = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// This is the third matrix with the same pairing, also in kW per its attribute.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc
        {
            get { return M_Generateur.Paux_pc; }
            set { M_Generateur.Paux_pc = value; }
        }

        /// <summary>
        /// The XML element name matches the property name, unlike the DTO property itself, so the
        /// XML keeps the names Paux_pc, GUE, Pabs and COR.
        /// </summary>
        [XmlElement("Paux_pc")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_pc); }
            set { Paux_pc = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// This and Statut_Paux_Pivot share one attribute title but are separate values on the
        /// generator, so each must be set on its own.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot
        {
            get { return M_Generateur.Statut_GUE_Pivot; }
            set { M_Generateur.Statut_GUE_Pivot = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot
        {
            get { return M_Generateur.Statut_Paux_Pivot; }
            set { M_Generateur.Statut_Paux_Pivot = value; }
        }

        /// <summary>
        /// The three Val_ values are stored independently of the matrices; setting one does not
        /// change GUE, Pabs or Paux_pc.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE
        {
            get { return M_Generateur.Val_GUE; }
            set { M_Generateur.Val_GUE = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs
        {
            get { return M_Generateur.Val_Pabs; }
            set { M_Generateur.Val_Pabs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc
        {
            get { return M_Generateur.Val_Paux_pc; }
            set { M_Generateur.Val_Paux_pc = value; }
        }

        /// <summary>
        /// Everything from here down to Typo_Emetteur falls under this attribute group in the
        /// RentaRo metadata.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "0")]
        public E_Lim_T Lim_Theta
        {
            get { return M_Generateur.Lim_Theta; }
            set { M_Generateur.Lim_Theta = value; }
        }

        /// <summary>
        /// Theta_Max_Av and Theta_Max_Am have Min 0 in their attributes, while Theta_Min_Am and
        /// Theta_Min_Av have no Min, so negative values are allowed there.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            get { return M_Generateur.Theta_Max_Av; }
            set { M_Generateur.Theta_Max_Av = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            get { return M_Generateur.Theta_Min_Am; }
            set { M_Generateur.Theta_Min_Am = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            get { return M_Generateur.Theta_Max_Am; }
            set { M_Generateur.Theta_Max_Am = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            get { return M_Generateur.Theta_Min_Av; }
            set { M_Generateur.Theta_Min_Av = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur
        {
            get { return M_Generateur.Statut_Bruleur; }
            set { M_Generateur.Statut_Bruleur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur
        {
            get { return M_Generateur.Fonctionnement_Bruleur; }
            set { M_Generateur.Fonctionnement_Bruleur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur
        {
            get { return M_Generateur.Statut_Echangeur; }
            set { M_Generateur.Statut_Echangeur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee
        {
            get { return M_Generateur.Echangeur_Eau_Ch_Fumee; }
            set { M_Generateur.Echangeur_Eau_Ch_Fumee = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees
        {
            get { return M_Generateur.Statut_Autres_Donnees; }
            set { M_Generateur.Statut_Autres_Donnees = value; }
        }

        /// <summary>
        /// The attribute gives a 0–1 fraction. The value passes through unchecked, alongside
        /// CCP_LRcontmin, whose attribute range is 0–2.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            get { return M_Generateur.LRcontmin; }
            set { M_Generateur.LRcontmin = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin
        {
            get { return M_Generateur.CCP_LRcontmin; }
            set { M_Generateur.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// The attribute states this in percent with range 0–150, so callers pass 95 rather than
        /// 0.95.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp
        {
            get { return M_Generateur.Rdt_Comp; }
            set { M_Generateur.Rdt_Comp = value; }
        }

        /// <summary>
        /// The attribute gives W here and for Paux0, while Pabs, Paux_pc and the Val_ power values
        /// are in kW, so code mixing them must convert units.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt", Unit = "W", Value = "0", Min = "0")]
        public double Pertes_40deg
        {
            get { return M_Generateur.Pertes_40deg; }
            set { M_Generateur.Pertes_40deg = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Paux0
        {
            get { return M_Generateur.Paux0; }
            set { M_Generateur.Paux0 = value; }
        }

        /// <summary>
        /// This is the last pass-through. Like the others, it persists only because of its
        /// DataMember and XML visibility; the generator holds the value.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            get { return M_Generateur.Typo_Emetteur; }
            set { M_Generateur.Typo_Emetteur = value; }
        }

        #endregion
    }
}
