/*
 * Stores the inputs for a gas-engine air/air generator that both heats and cools. It turns either
 * full user matrices or single pivot values into complete full-load matrices of performance, gas
 * input power and auxiliary power. Each matrix is held as a double[,] for the program and mirrored
 * by a string property that carries it to and from XML through Outils_Data.InstancePartagee. Both
 * Create_Matrices methods use the Outils_Prepro_Generateur built in the constructor to check raw
 * matrices against the chosen temperature sets, then fill every empty cell from one pivot cell
 * with fixed ratios. Results come back only through ref parameters, with both power matrices
 * converted from kW to W and the performance matrix left unscaled.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using System.Xml;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Entree;


namespace BRAROTO_PAC_MG
{
    /// <summary>
    /// The XML root element is named BRAROTO_PAC_MG. The MEF Export registers the class under
    /// IData_Generateur_Instantane_Extension, so a composition container can find it through that
    /// contract alone.
    /// </summary>
    [XmlRoot("BRAROTO_PAC_MG")]
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    public class BRAROTO_PAC_MG_Sans_ECS_Data : Data_Object_Base, IData_Generateur_Thermodynamique, NORBEMEX_Data_Generateur, IData_Generateur_Instantane_Extension
    {
        /// <summary>
        /// Created once per instance and shared by both matrix methods. It supplies the
        /// temperatures the user chose and the check that cells outside them are zero.
        /// </summary>
        private Outils_Prepro_Generateur outilPrePro;

        // Constructeur
        public BRAROTO_PAC_MG_Sans_ECS_Data()
        {
            // Both Create_Matrices methods dereference this field in raw-data mode, so every
            // instance gets its own tool here, before any method can run.
            outilPrePro = new Outils_Prepro_Generateur();
        }

        // Destructeur
        ~BRAROTO_PAC_MG_Sans_ECS_Data() { }

        #region Definition des métadatas

        /// <summary>
        /// Value and Min are metadata for the RentaRo layer. As a C# auto-property, Rdim starts at
        /// 0 until the framework or a caller assigns it.
        /// </summary>
        [RentaRo_Group("Paramètres généraux")]
        [RentaRo_Property(Title = "Nombre de machines identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        /// <summary>
        /// Holds only the integer identifier of the linked object found under the Link path, not
        /// the object itself.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// The Min of 1 is declared metadata only; the setter accepts any int.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Cooling counterpart of Idpriorite_Ch, with the same metadata-only bounds.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }

        //---Chauffage---//
        [RentaRo_Property(Title = "Statut des performances à pleine charge renseignées", Value = "1")]
        [RentaRo_Group("CHAUFFAGE : Fonctionnement à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC_Ch { get; set; }

        /// <summary>
        /// Getter only, so the heating downstream temperature set is fixed to this one enum value,
        /// and nothing read from a file can change it.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/air moteur gaz en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Air_Ch
        {
            get { return E_Temperatures_Aval_Air_Extrait_Air_Recycle.Vingt_Cinq_celsius_Vingt_celsius_Quinze_celsius_Dix_celsius_Cinq_celsius; }
        }

        /// <summary>
        /// Read-only in the same way, fixing the heating upstream temperature set.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/air moteur gaz en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Air_Ch
        {
            get { return E_Temperatures_Amont_Air_Extrait_Air_Recycle.Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius; }
        }

        /// <summary>
        /// Heating performance matrix. When the full matrix is used, the heating method requires 5
        /// rows (downstream temperatures) by 5 columns (upstream temperatures). XmlIgnore leaves
        /// the XML to GUE_DTO.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances en mode chauffage selon les températures amont et aval avant correction", Value = "0", Min = "0", Unit = "kW")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] GUE { get; set; }
        /// <summary>
        /// Serialization bridge: the getter turns GUE into text and the setter replaces GUE with an
        /// array parsed from the text. It is hidden from property grids and from IntelliSense.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("GUE")]
        [Browsable(false)]
        public string GUE_DTO { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(GUE); } set { GUE = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }


        /// <summary>
        /// Per-cell status, passed to the matrix methods as COR. A 2 derates performance and
        /// auxiliaries by 0.9 and a 1 keeps them. Any other value is accepted only where the
        /// matching cell is zero.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2). en chauffage", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Statut_Ch { get; set; }
        /// <summary>
        /// Same text bridge as GUE_DTO, written under the element name Statut_Ch.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Statut_Ch")]
        public string Statut_DTO_Ch { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Statut_Ch); } set { Statut_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Gas input matrix in kW. Unlike performance and auxiliaries, it is never derated by the
        /// status matrix.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz selon les températures amont et aval en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Ch { get; set; }
        /// <summary>
        /// Text bridge for Pabs_Ch, parsed back into a new array on deserialization.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        [XmlElement("Pabs_Ch")]
        public string Pabs_Ch_DTO { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pabs_Ch); } set { Pabs_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Auxiliary electrical power in kW. The matrix methods multiply it by 1000, so their
        /// output is in watts.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires absorbées en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Paux_uext_Ch { get; set; }
        /// <summary>
        /// Text bridge for Paux_uext_Ch under the element name Paux_uext_Ch.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Paux_uext_Ch")]
        public string Paux_uext_Ch_DTO { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Paux_uext_Ch); } set { Paux_uext_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Status paired with Val_GUE_pivot, the single heating performance figure that stands in
        /// for a certified or justified matrix.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot Val_GUE_pivot", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot { get; set; }

        /// <summary>
        /// A plain auto-property, so the Min of 0 in the attribute is not enforced here.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée des machines en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_pivot { get; set; }

        /// <summary>
        /// Fixed to a declared value and excluded from XML, so the gas pivot status cannot be set
        /// to a default.
        /// </summary>
        [XmlIgnore]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pabs_Pivot_Ch { get { return RT_Valeur_Declaree_Defaut.Valeur_Declaree; } }

        /// <summary>
        /// A single kW figure standing in for the whole Pabs_Ch matrix. In the matrix methods, such
        /// a pivot also sets an auxiliary floor of 3 percent, so 10 kW gives 0.3 kW.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu'il n'y a pas de performance certifiée ou justifiée en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_pivot_Ch { get; set; }

        /// <summary>
        /// Status paired with Val_Paux_uext_Pivot_Ch, the single auxiliary figure used in place of
        /// the Paux_uext_Ch matrix.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot Val_Paux_pivot_Ch en chauffage", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch { get; set; }

        /// <summary>
        /// Stored in kW like the matrices; any scaling to watts happens only in the matrix methods'
        /// outputs.
        /// </summary>
        [RentaRo_Property(Title = "Valeur déclarée de la puissance electrique d'auxiliaires lorsqu'il n'y a pas de performance certifiée ou justifiée en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Ch { get; set; }

        /// <summary>
        /// Status for Paux_uint_Ch, a separate auxiliary figure from the Paux_uext values above.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur Paux_uint_Ch en chauffage", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch { get; set; }

        /// <summary>
        /// A single kW value with its own status, not a matrix.
        /// </summary>
        [RentaRo_Property(Title = "Valeur déclarée de la puissance electrique d'auxiliaires lorsqu'il n'y a pas de performance certifiée ou justifiée en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Ch { get; set; }
        //---

        //---Chauffage---//
        [RentaRo_Property(Title = "Type de fonctionnement du moteur en chauffage", Value = "1")]
        [RentaRo_Group("CHAUFFAGE : Fonctionnement à charge réelle")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Ch { get; set; }

        /// <summary>
        /// Status for the two continuous-operation settings that follow, LRcontmin_Ch and
        /// CCP_LRcontmin_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch { get; set; }

        /// <summary>
        /// Declared range 0 to 1, a fraction of full load.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get; set; }

        /// <summary>
        /// Declared range 0 to 2, a factor on performance at the LRcontmin_Ch load.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get; set; }

        /// <summary>
        /// An enum whose attribute still declares numeric bounds of 0 to 2. It qualifies Paux0_Ch
        /// below.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Paux0_Ch { get; set; }

        /// <summary>
        /// Zero-load auxiliary power as a single kW value, distinct from the full-load auxiliary
        /// matrix.
        /// </summary>
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Ch { get; set; }
        //---

        //---Refroidissement---//
        [RentaRo_Property(Title = "Statut des performances à pleine charge renseignées", Value = "1")]
        [RentaRo_Group("REFROIDISSEMENT : Fonctionnement à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC_Fr { get; set; }

        /// <summary>
        /// Fixed downstream set for cooling, read-only like its heating counterpart.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/air moteur gaz en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Air_Fr
        {
            get { return E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr.Vingt_Deux_Vingt_Sept_Trente_Deux_Trente_Sept_celsius; }
        }

        /// <summary>
        /// Fixed upstream set for cooling, with no setter.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/air moteur gaz en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Air_Fr
        {
            get { return E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr.Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius; }
        }

        /// <summary>
        /// Cooling performance matrix. In raw-data mode the cooling method requires 4 rows
        /// (downstream) by 5 columns (upstream).
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances en mode refroidissement selon les températures amont et aval avant correction", Value = "0", Min = "0", Unit = "kW")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] EER { get; set; }
        /// <summary>
        /// Text bridge for EER, parsed into a new array when set.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("EER")]
        public string EER_DTO { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(EER); } set { EER = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Read with the same rules as Statut_Ch, but against the cooling performance and auxiliary
        /// matrices.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2). en refroidissement", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Statut_Fr { get; set; }
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Statut_Fr")]
        public string Statut_DTO_Fr { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Statut_Fr); } set { Statut_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Gas input for cooling in kW. The status matrix never derates it.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz selon les températures amont et aval en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Fr { get; set; }
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Pabs_Fr")]
        public string Pabs_Fr_DTO { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pabs_Fr); } set { Pabs_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Cooling auxiliaries in kW; the cooling method's output holds them in watts.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires absorbées en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Paux_uext_Fr { get; set; }
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Paux_uext_Fr")]
        public string Paux_uext_Fr_DTO { get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Paux_uext_Fr); } set { Paux_uext_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Status paired with Val_EER_pivot, the single cooling performance figure.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot Val_EER_pivot", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot { get; set; }

        /// <summary>
        /// A plain auto-property; its declared minimum is metadata only.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée des machines en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_EER_pivot { get; set; }
        
        /// <summary>
        /// Fixed to a declared value and excluded from XML, like Statut_Val_Pabs_Pivot_Ch.
        /// </summary>
        [XmlIgnore]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pabs_Pivot_Fr { get { return RT_Valeur_Declaree_Defaut.Valeur_Declaree; } }

        /// <summary>
        /// Gas pivot for cooling in kW, with no check of its own.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu'il n'y a pas de performance certifiée ou justifiée en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_pivot_Fr { get; set; }

        /// <summary>
        /// Status paired with Val_Paux_uext_Pivot_Fr below.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot Val_Paux_pivot_Fr en refroidissement", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr { get; set; }

        /// <summary>
        /// Single auxiliary figure in kW used in place of the Paux_uext_Fr matrix.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance electrique d'auxiliaires lorsqu'il n'y a pas de performance certifiée ou justifiée en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Fr { get; set; }

        /// <summary>
        /// Status for Paux_uint_Fr below.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur Paux_uint_Fr en refroidissement", Value = "0")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr { get; set; }

        /// <summary>
        /// A single kW value, separate from the Paux_uext auxiliaries.
        /// </summary>
        [RentaRo_Property(Title = "Valeur déclarée de la puissance electrique d'auxiliaires lorsqu'il n'y a pas de performance certifiée ou justifiée en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Fr { get; set; }
        //---

        //---Refroidissement--//
        [RentaRo_Property(Title = "Type de fonctionnement du moteur en refroidissement", Value = "1")]
        [RentaRo_Group("REFROIDISSEMENT : Fonctionnement à charge réelle")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Fr { get; set; }

        /// <summary>
        /// Status for LRcontmin_Fr and CCP_LRcontmin_Fr.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr { get; set; }

        /// <summary>
        /// Declared range 0 to 1.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr { get; set; }

        /// <summary>
        /// Declared range 0 to 2.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr { get; set; }

        /// <summary>
        /// An enum carrying numeric bounds of 0 to 2 in its attribute; it qualifies Paux0_Fr.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Paux0_Fr { get; set; }

        /// <summary>
        /// Zero-load auxiliary power for cooling, as one kW value.
        /// </summary>
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Fr { get; set; }
        //---

        #endregion

        #region Declaration des propriétés des interfaces du générateur

        public double Qrep { get; set; }

        /// <summary>
        /// Read-only and fixed to gas for every instance.
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Gaz; }
        }

        /// <summary>
        /// Declares both heating and cooling, the two modes the Create_Matrices methods build.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement; }
        }

        /// <summary>
        /// Air on the downstream side, fixed.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Air; }
        }

        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return RT_Id_Fl_Amont.Air;}
        }

        /// <summary>
        /// Settable arrays for the generator interface. Nothing here ties them to the grids that
        /// the matrix methods return.
        /// </summary>
        public double[] Theta_Aval { get; set; }

        public double[] Theta_Amont { get; set; }

        /// <summary>
        /// Set separately from Theta_Aval and Theta_Amont; nothing in this class keeps these counts
        /// equal to the array lengths.
        /// </summary>
        public int N_Theta_Aval { get; set; }

        public int N_Theta_Amont { get; set; }

        /// <summary>
        /// A read-only constant of -3, so it cannot be changed per machine.
        /// </summary>
        public double Theta_am_moteur_seul{get{return -3;}}

        /// <summary>
        /// Settable bounds; this class neither clamps them nor checks that the maximum exceeds the
        /// minimum.
        /// </summary>
        public double Theta_max_av_IGen { get; set; }

        public double Theta_min_av_IGen { get; set; }
        #endregion



        /// <summary>
        /// Builds the heating matrices on a fixed grid and returns them, with the grid, through ref
        /// parameters. Statut_Donnee 1 copies user matrices after checks, and 2 starts from single
        /// pivot values. Any other value leaves every output cell at 0 and the upstream grid at -7
        /// in position 1. Empty cells are then derived from the pivot, and only the two power
        /// matrices are multiplied by 1000.
        /// </summary>
        public void Create_Matrices_Pac_Gaz_air_exterieur_air_Ch(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul)
        {



            //---Calcul pour la matrice issu du choix du chauffage---//
            // Les valeurs du pivot:
            int LigVI_C = 3;
            // Pivot cell [3,3] pairs downstream 20 with upstream 7 in the grids below. Every
            // derived cell traces back to it, directly or through column 3 of its row.
            int ColVI_C = 3;

            // Rapport entre les performances
            double Rap_Perf_13_C = 0.75;  //-8°C/7°C
            // _13, _12 and _14 turn column 3 of a row into columns 1, 2 and 4, and _01 turns
            // column 1 into column 0. _10, _03, _00 and _04 turn the pivot into column 3 of rows
            // 0, 1, 2 and 4.
            double Rap_Perf_12_C = 0.8;   //-8°C/2°C
            double Rap_Perf_14_C = 1.1;   //-8°C/20°C
            double Rap_Perf_03_C = 0.94;  //-15°C/7°C
            double Rap_Perf_01_C = 1;     //-15°C/-8°C
            double Rap_Perf_00_C = 0.97;  //-15°C/-15°C
            double Rap_Perf_04_C = 0.92;  //-15°C/20°C
            double Rap_Perf_10_C = 0.91;  //5°C/-15°C

            // Rapport entre les puissances absorbées gaz
            double Rap_Pa_13_C = 1.35; //-8°C/7°C
            // Gas ratios follow the same cell pattern. For a 10 kW pivot, row 0 of column 3
            // becomes 11.5 kW and column 1 of row 3 becomes 13.5 kW.
            double Rap_Pa_12_C = 1.15; //-8°C/2°C
            double Rap_Pa_14_C = 0.9;  //-8°C/20°C
            double Rap_Pa_03_C = 1.1;  //-15°C/7°C
            double Rap_Pa_01_C = 1;    //-15°C/-8°C
            double Rap_Pa_00_C = 1.05; //-15°C/-15°C
            double Rap_Pa_04_C = 1;    //-15°C/20°C
            double Rap_Pa_10_C = 1.15; //5°C/-15°C

            // Rapport entre les puissances d'auxiliaires
            double Rap_Paux_13_C = 0.3;  //-8°C/7°C
            // The auxiliary ratios chain: column 1 takes 0.3 of column 3, and column 0 takes 0.3
            // of column 1. A row with 1 kW in column 3 therefore ends with 0.09 kW in column 0
            // when both cells were empty.
            double Rap_Paux_12_C = 0.65; //-8°C/2°C
            double Rap_Paux_14_C = 1;    //-8°C/20°C
            double Rap_Paux_03_C = 1;    //-15°C/7°C
            double Rap_Paux_01_C = 0.3;  //-15°C/-8°C
            double Rap_Paux_00_C = 1;    //-15°C/-15°C
            double Rap_Paux_04_C = 1;    //-15°C/20°C
            double Rap_Paux_10_C = 1;    //5°C/-15°C


            // These fresh arrays replace whatever the caller passed. Because they are ref
            // parameters, the caller's variables point at them at once, even if a later check
            // throws.
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Aval = new double[] { 5, 10, 15, 20, 25 };
            // Columns follow upstream temperatures and rows downstream ones, so cell [i, j] pairs
            // Val_Temp_Aval[i] with Val_Temp_Amont[j].
            int nCol = Val_Temp_Amont.Length;
            int nLig = Val_Temp_Aval.Length;
            // New arrays start at zero, which the derivation below treats as an empty cell.
            Matrice_Performances = new double[nLig, nCol];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nLig, nCol];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nLig, nCol];

            // Shape checks run only in raw-data mode. Pivot mode never indexes the input matrices,
            // so their size does not matter there.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0) != nLig)
                    throw new Exception("La matrice des performances doit avoir " + nLig + " lignes pour cette machine. ");
                if (GUE.GetLength(1) != nCol)
                    throw new Exception("La matrice des performances doit avoir " + nCol + " colonnes pour cette machine. ");
                if (Pabs.GetLength(0) != nLig)
                    throw new Exception("La matrice des puissances absorbées doit avoir " + nLig + " lignes pour cette machine. ");
                if (Pabs.GetLength(1) != nCol)
                    throw new Exception("La matrice des puissances absorbées performances doit avoir " + nCol + " colonnes pour cette machine. ");
                if (COR.GetLength(0) != nLig)
                    throw new Exception("La matrice des indiateurs de certification doit avoir " + nLig + " lignes pour cette machine. ");
                if (COR.GetLength(1) != nCol)
                    throw new Exception("La matrice des indiateurs de certification doit avoir " + nCol + " colonnes pour cette machine. ");
                if (Paux_pc.GetLength(0) != nLig)
                    throw new Exception("La matrice des puissances d'auxiliares doit avoir " + nLig + " lignes pour cette machine. ");
                if (Paux_pc.GetLength(1) != nCol)
                    throw new Exception("La matrice des puissances d'auxiliares doit avoir " + nCol + " colonnes pour cette machine. ");
            }

            // Every derived cell is a multiple of the pivot, so the pivot must be non-zero in the
            // gas, performance and auxiliary matrices.
            if (Statut_Donnee == 1)// prepro à partir du tableau de raw data
            {
                // verif que les valeurs du pivot ne sont pas nulles.
                if (Pabs[LigVI_C, ColVI_C] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (GUE[LigVI_C, ColVI_C] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[LigVI_C, ColVI_C] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                //On verifie ensuite que le reste des valeurs est bien à zéro si ce ne sont pas des valeurs de tableau demandées par l'utilisateur
                double[] zTemp_Aval;
                double[] zTemp_Amont;
                // The downstream and upstream temperatures chosen through the lChoix_ values;
                // checkValeursDefauts compares them with the full grid.
                zTemp_Aval = outilPrePro.extractTemps_Aval_Air_Exterieur_Air_Recycle(lChoix_Temps_Aval);
                zTemp_Amont = outilPrePro.extractTemps_Amont_Air_Exterieur_Air_Recycle(lChoix_Temps_Amont);

                // Each matrix, including COR itself, must be zero outside the chosen temperatures.
                // The first matrix that fails stops the method with a message naming it.
                if (!outilPrePro.checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!outilPrePro.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!outilPrePro.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!outilPrePro.checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");

                // Overwrites the second upstream temperature (-7) with aTheta_am_moteur_seul only
                // after the checkValeursDefauts calls, so those checks still compare against the
                // original grid. The ref array returned to the caller carries the substituted
                // value, which is -3 when the caller passes Theta_am_moteur_seul. The pivot-only
                // branch substitutes it as well.
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;

                //on remplit les cases non zero numériques dans la matrice
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // Every cell is copied, zeros included. User zeros therefore stay empty and
                    // are filled later, while user values are kept as given.
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    {
                        Matrice_Performances[i, j] = GUE[i, j];
                    }
                }

                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                    }
                }

                // Derating reads the copied values, so it must follow the copy loops. A cell with
                // status 2 loses 10 percent, so 1.2 becomes 1.08.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // A status other than 1 or 2 is tolerated only on a zero cell, so cells
                        // the user left empty may keep status 0.
                        if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0)) throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

                // The same derating applies to auxiliary power. The gas input matrix is never
                // scaled by COR.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)) throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

            }

            else if (Statut_Donnee == 2)//prepro à partir des pivots
            {
                // This substitution runs before the pivot checks, so the changed grid reaches the
                // caller even when this branch throws.
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;
                // lecture des valeurs utilisateur
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_C, ColVI_C] = Val_Pabs;
                else throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // Status 1 uses the declared value at 80 percent, capped by GUE_util_max: Val_GUE
                // 1.5 with a cap of 1.4 gives min(1.2, 1.4) = 1.2. Any other status ignores
                // Val_GUE and takes 0.8 times the cap, 1.12 here.
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[LigVI_C, ColVI_C] = System.Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else
                {
                    Matrice_Performances[LigVI_C, ColVI_C] = 0.8 * GUE_util_max;
                }

                // Auxiliary floor at 3 percent of the gas pivot, in kW like Val_Pabs; 10 kW gives
                // 0.3 kW.
                double MinPuissauxHypo = 0.03 * Val_Pabs;
                // Status 1 keeps the larger of 1.2 times the declared value and the floor: 0.2 kW
                // gives max(0.24, 0.3) = 0.3 kW. Any other status uses 1.2 times the floor, 0.36
                // kW.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[LigVI_C, ColVI_C] = System.Math.Max(1.2 * Val_Paux_pc, MinPuissauxHypo);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[LigVI_C, ColVI_C] = 1.2 * MinPuissauxHypo;
                }

            }

            //Calcul des performances
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[LigVI_C, ColVI_C] * Rap_Perf_10_C;
            // Column 3 is filled first, because the row loop below derives the other columns from
            // it. With a pivot of 1.2, rows 0, 1, 2 and 4 become 1.092, 1.128, 1.164 and 1.104.
            // Only cells still equal to 0 are overwritten.
            if (Matrice_Performances[1, 3] == 0) Matrice_Performances[1, 3] = Matrice_Performances[LigVI_C, ColVI_C] * Rap_Perf_03_C;
            if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[LigVI_C, ColVI_C] * Rap_Perf_00_C;
            if (Matrice_Performances[4, 3] == 0) Matrice_Performances[4, 3] = Matrice_Performances[LigVI_C, ColVI_C] * Rap_Perf_04_C;

            // Order within a row matters, since column 0 is computed from column 1 after column 1
            // may just have been derived. For pivot row 3 at 1.2, columns 1, 2 and 4 become 0.9,
            // 0.96 and 1.32, then column 0 becomes 0.9.
            for (int i = 0; i < nLig; i++)
            {
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Rap_Perf_13_C;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Rap_Perf_12_C;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Rap_Perf_14_C;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Rap_Perf_01_C;
            }

            //Calcul des puissances absorbées
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Pa_10_C;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Pa_03_C;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Pa_00_C;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Pa_04_C;

            // Same pattern for gas input. For a 10 kW pivot, row 3 gets 13.5, 11.5 and 9 kW in
            // columns 1, 2 and 4, then 13.5 kW in column 0.
            for (int i = 0; i < nLig; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_13_C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_12_C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_14_C;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Rap_Pa_01_C;
            }

            // Conversion runs after derivation, so every cell, user-given or derived, is scaled
            // exactly once. The 10 kW pivot leaves as 10000.
            for (int i = 0; i < nLig; i++)//conversion des valeurs de la matrice en w
            {
                for (int j = 0; j < nCol; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }


            //Calcul des puissances auxiliaires
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Paux_10_C;
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Paux_03_C;
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Paux_00_C;
            if (Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_C, ColVI_C] * Rap_Paux_04_C;

            // The column-3 ratios are all 1, so rows 0, 1, 2 and 4 copy the pivot there. A 0.3 kW
            // pivot gives row 3 the values 0.09, 0.195 and 0.3 in columns 1, 2 and 4, then 0.027
            // in column 0.
            for (int i = 0; i < nLig; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_13_C;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_12_C;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_14_C;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Rap_Paux_01_C;
            }

            // After this loop both power matrices are in watts, while Matrice_Performances keeps
            // its copied or derived values.
            for (int i = 0; i < nLig; i++)//conversion des valeurs de la matrice en w
            {
                for (int j = 0; j < nCol; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }

        }






        /// <summary>
        /// Cooling counterpart on a 4 by 5 grid, with the pivot at [1,3]. It takes no upstream
        /// substitute, so Val_Temp_Amont comes back as built, and it reads the _Fr temperature
        /// choices. The modes, checks, status derating and final conversion to watts follow the
        /// heating method.
        /// </summary>
        public void Create_Matrices_Pac_Gaz_air_exterieur_air_Fr(string Name, int Statut_Donnee, int Statut_EER_Pivot, double Val_Pabs, double Val_EER, double EER_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] EER, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            //---Calcul pour la matrice issu du choix du refroidissement---//
            // Les valeurs du pivot:
            int LigVI_F = 1;
            // Pivot [1,3] pairs downstream 27 with upstream 35 in the grids below.
            int ColVI_F = 3;

            // Rapport entre les EER
            double Rap_Perf_13_F = 1.19;  //-22°C/35°C
            // _10, _03 and _00 fill column 3 of rows 0, 2 and 3 from the pivot. _13, _12, _04 and
            // _01 fill columns 1, 2, 4 and 0 of each row, all from column 3, so no cell depends on
            // another derived column of its row.
            double Rap_Perf_12_F = 1.1;   //-22°C/32°C
            double Rap_Perf_03_F = 1.01;  //-27°C/35°C
            double Rap_Perf_01_F = 1.3;   //-27°C/22°C
            double Rap_Perf_00_F = 1.01;  //-27°C/27°C
            double Rap_Perf_04_F = 0.7;   //-27°C/37°C
            double Rap_Perf_10_F = 0.97;  //7°C/27°C

            // Rapport entre les puissances absorbées gaz
            double Rap_Pa_13_F = 0.85;  //-22°C/35°C
            // With a 10 kW gas pivot, rows 0, 2 and 3 of column 3 become 9, 10.4 and 10.5 kW.
            double Rap_Pa_12_F = 0.92;  //-22°C/32°C
            double Rap_Pa_03_F = 1.04;  //-27°C/35°C
            double Rap_Pa_01_F = 0.75;  //-27°C/22°C
            double Rap_Pa_00_F = 1.05;  //-27°C/27°C
            double Rap_Pa_04_F = 1.2;   //-27°C/37°C
            double Rap_Pa_10_F = 0.9;   //7°C/27°C

            // Rapport entre les puissances d'auxiliaires
            double Rap_Paux_13_F = 1;   //-22°C/35°C
            // Every auxiliary ratio is 1, so each cell left at zero takes the pivot. A 0.3 kW
            // pivot fills all such cells with 0.3 kW before they become 300 W.
            double Rap_Paux_12_F = 1;   //-22°C/32°C
            double Rap_Paux_03_F = 1;   //-27°C/35°C
            double Rap_Paux_01_F = 1;   //-27°C/22°C
            double Rap_Paux_00_F = 1;   //-27°C/27°C
            double Rap_Paux_04_F = 1;   //-27°C/37°C
            double Rap_Paux_10_F = 1;   //7°C/27°C





            // Four downstream rows and five upstream columns. Like the output matrices, these new
            // arrays reach the caller through ref at once.
            Val_Temp_Amont = new double[] { 5, 15, 25, 35,45};
            Val_Temp_Aval = new double[] { 22,27,32,37 };
            int nCol = Val_Temp_Amont.Length;
            int nLig = Val_Temp_Aval.Length;
            Matrice_Performances = new double[nLig, nCol];
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[nLig, nCol];
            Matrice_Puissance_Auxi_Pleine_Charge = new double[nLig, nCol];

            // These checks matter only when the full matrices are read: each must be exactly 4
            // rows by 5 columns.
            if (Statut_Donnee == 1)
            {
                if (EER.GetLength(0) != nLig)
                    throw new Exception("La matrice des performances doit avoir " + nLig + " lignes pour cette machine. ");
                if (EER.GetLength(1) != nCol)
                    throw new Exception("La matrice des performances doit avoir " + nCol + " colonnes pour cette machine. ");
                if (Pabs.GetLength(0) != nLig)
                    throw new Exception("La matrice des puissances absorbées doit avoir " + nLig + " lignes pour cette machine. ");
                if (Pabs.GetLength(1) != nCol)
                    throw new Exception("La matrice des puissances absorbées performances doit avoir " + nCol + " colonnes pour cette machine. ");
                if (COR.GetLength(0) != nLig)
                    throw new Exception("La matrice des indiateurs de certification doit avoir " + nLig + " lignes pour cette machine. ");
                if (COR.GetLength(1) != nCol)
                    throw new Exception("La matrice des indiateurs de certification doit avoir " + nCol + " colonnes pour cette machine. ");
                if (Paux_pc.GetLength(0) != nLig)
                    throw new Exception("La matrice des puissances d'auxiliares doit avoir " + nLig + " lignes pour cette machine. ");
                if (Paux_pc.GetLength(1) != nCol)
                    throw new Exception("La matrice des puissances d'auxiliares doit avoir " + nCol + " colonnes pour cette machine. ");
            }


            // Raw-data mode requires a non-zero pivot at [1,3] in the gas, performance and
            // auxiliary matrices.
            if (Statut_Donnee == 1)// prepro à partir du tableau de raw data
            {
                // verif que les valeurs du pivot ne sont pas nulles.
                if (Pabs[LigVI_F, ColVI_F] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (EER[LigVI_F, ColVI_F] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                if (Paux_pc[LigVI_F, ColVI_F] == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");

                //On verifie ensuite que le reste des valeurs est bien à zéro si ce ne sont pas des valeurs de tableau demandées par l'utilisateur
                double[] zTemp_Aval;
                double[] zTemp_Amont;



                // Uses the cooling extractors, so checkValeursDefauts compares the chosen values
                // with the cooling grid, not the heating one.
                zTemp_Aval = outilPrePro.extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
                zTemp_Amont = outilPrePro.extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);

                // Any non-zero cell outside the chosen temperatures, in any of the four matrices,
                // stops the method.
                if (!outilPrePro.checkValeursDefauts(EER, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                if (!outilPrePro.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                if (!outilPrePro.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                if (!outilPrePro.checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, zTemp_Aval, zTemp_Amont)) throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");


                //on remplit les cases non zero numériques dans la matrice
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // Copies every cell, zeros included, so that only cells left at zero are
                    // derived later.
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    {
                        Matrice_Performances[i, j] = EER[i, j];
                    }
                }

                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                    }
                }

                // Status 2 multiplies the copied EER by 0.9, so 3.0 becomes 2.7. Other non-1
                // statuses are allowed only on zero cells.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Performances[i, j] != 0)) throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

                // Auxiliaries are derated the same way; gas input is left untouched.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2) Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        else if ((COR[i, j] != 1) && (Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)) throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }

            }

            else if (Statut_Donnee == 2)//prepro à partir des pivots
            {
                // lecture des valeurs utilisateur
                if (Val_Pabs != 0) Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_F, ColVI_F] = Val_Pabs;
                else throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // Status 1 caps 0.8 times Val_EER at EER_util_max: Val_EER 3 with a cap of 2 gives
                // min(2.4, 2) = 2. Any other status gives 0.8 times the cap, 1.6.
                if (Statut_EER_Pivot == 1)
                {
                    if (Val_EER == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    Matrice_Performances[LigVI_F, ColVI_F] = System.Math.Min(0.8 * Val_EER, EER_util_max);
                }
                else
                {
                    Matrice_Performances[LigVI_F, ColVI_F] = 0.8 * EER_util_max;
                }

                // Floor of 3 percent of the gas pivot, so 10 kW gives 0.3 kW.
                double MinPuissauxHypo = 0.03 * Val_Pabs;
                // Status 1 takes the larger of 1.2 times the declared value and the floor.
                // Otherwise the pivot is 1.2 times the floor.
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0) throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    Matrice_Puissance_Auxi_Pleine_Charge[LigVI_F, ColVI_F] = System.Math.Max(1.2 * Val_Paux_pc, MinPuissauxHypo);
                }
                else
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[LigVI_F, ColVI_F] = 1.2 * MinPuissauxHypo;
                }

            }

            //Calcul des performances
            if (Matrice_Performances[0, 3] == 0) Matrice_Performances[0, 3] = Matrice_Performances[LigVI_F, ColVI_F] * Rap_Perf_10_F;
            // Rows 0, 2 and 3 of column 3 come from the pivot, which row 1 already holds. With a
            // pivot of 2 they become 1.94, 2.02 and 2.02.
            if (Matrice_Performances[2, 3] == 0) Matrice_Performances[2, 3] = Matrice_Performances[LigVI_F, ColVI_F] * Rap_Perf_03_F;
            if (Matrice_Performances[3, 3] == 0) Matrice_Performances[3, 3] = Matrice_Performances[LigVI_F, ColVI_F] * Rap_Perf_00_F;


            // Each empty column comes straight from column 3 of its row, so order inside the row
            // does not change results. For row 1 at 2, columns 1, 2, 4 and 0 become 2.38, 2.2, 1.4
            // and 2.6.
            for (int i = 0; i < nLig; i++)
            {
                if (Matrice_Performances[i, 1] == 0) Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Rap_Perf_13_F;
                if (Matrice_Performances[i, 2] == 0) Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Rap_Perf_12_F;
                if (Matrice_Performances[i, 4] == 0) Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Rap_Perf_04_F;
                if (Matrice_Performances[i, 0] == 0) Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * Rap_Perf_01_F;
            }

            //Calcul des puissances absorbées
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_F, ColVI_F] * Rap_Pa_10_F;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_F, ColVI_F] * Rap_Pa_03_F;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[LigVI_F, ColVI_F] * Rap_Pa_00_F;


            // For a 10 kW pivot, row 1 gets 8.5, 9.2, 12 and 7.5 kW in columns 1, 2, 4 and 0.
            for (int i = 0; i < nLig; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_13_F;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_12_F;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_04_F;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Rap_Pa_01_F;
            }

            // Scaling comes after all gas cells are set, so each is multiplied by 1000 exactly
            // once.
            for (int i = 0; i < nLig; i++)//conversion des valeurs de la matrice en w
            {
                for (int j = 0; j < nCol; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }


            //Calcul des puissances auxiliaires
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_F, ColVI_F] * Rap_Paux_10_F;
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_F, ColVI_F] * Rap_Paux_03_F;
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[LigVI_F, ColVI_F] * Rap_Paux_00_F;


            // Since all these ratios are 1, every empty cell in a row copies that row's column 3.
            for (int i = 0; i < nLig; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_13_F;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_12_F;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_04_F;
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Rap_Paux_01_F;
            }

            // Final step: both cooling power matrices leave in watts, and the EER matrix stays as
            // copied or derived.
            for (int i = 0; i < nLig; i++)//conversion des valeurs de la matrice en w
            {
                for (int j = 0; j < nCol; j++)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                }
            }


        }

    }

}
