using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;

namespace T5_BralaVio_Comfort_E_PLUS_XL
{
    /// <summary>
    /// Interface de données des générateurs de la solution technique
    /// </summary>
    [XmlRoot("T5_BralaVio_Comfort_E_PLUS_XL")]
    [Export(typeof(IData_Production_Stockage_Extension))]
    public class T5_BralaVio_Comfort_E_PLUS_XL_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        /// <summary>
        /// Type de gestion de l'appoint
        /// </summary>
		public enum E_Type_gestion_appoint
        {
			/// <summary>
			/// 0 : Chauffage permanent
			/// </summary>
			[RentaRo_Enum("0 : Chauffage permanent")]
			[XmlEnum("0")]
			Chauffage_permanent = 0,
			/// <summary>
			/// 1 : Chauffage de nuit
			/// </summary>
			[RentaRo_Enum("1 : Chauffage de nuit")]
			[XmlEnum("1")]
			Chauffage_nuit      = 1,
        }

        /// <summary>
        /// Type de module FWM
        /// </summary>
		public enum E_Type_module_FWM
        {
			/// <summary>
			/// 0 : Module FWM 150
			/// </summary>
			[RentaRo_Enum("0 : Module FWM 150")]
			[XmlEnum("0")]
			Module_FWM_150      = 0,
			/// <summary>
			/// 1 : Module FWM 225
			/// </summary>
			[RentaRo_Enum("1 : Module FWM 225")]
			[XmlEnum("1")]
			Module_FWM_225      = 1,
			/// <summary>
			/// 2 : Module FWM 15i
			/// </summary>
			[RentaRo_Enum("2 : Module FWM 15i")]
			[XmlEnum("2")]
			Module_FWM_15i      = 2,
			/// <summary>
			/// 3 : Module FWM 30i
			/// </summary>
			[RentaRo_Enum("3 : Module FWM 30i")]
			[XmlEnum("3")]
			Module_FWM_30i      = 3,
			/// <summary>
			/// 4 : Module FWM 30i en cascade
			/// </summary>
			[RentaRo_Enum("4 : Module FWM 30i en cascade")]
			[XmlEnum("4")]
			Module_FWM_30i_casc = 4,
			/// <summary>
			/// 5 : Module FWM 225 Centra
			/// </summary>
			[RentaRo_Enum("5 : Module FWM 225 Centra")]
			[XmlEnum("5")]
			Module_FWM_225Centra = 5,
			/// <summary>
			/// 6 : Aucun module FWM
			/// </summary>
			[RentaRo_Enum("6 : Aucun module")]
			[XmlEnum("6")]
			Aucun_module = 6,
        }

        /// <summary>
        /// Type de module SLM
        /// </summary>
		public enum E_Type_module_SLM
        {
			/// <summary>
			/// 0 : Module SLM50HE
			/// </summary>
			[RentaRo_Enum("0 : Module SLM50HE")]
			[XmlEnum("0")]
			Module_SLM50HE  = 0,
			/// <summary>
			/// 1 : Module SLM120HE
			/// </summary>
			[RentaRo_Enum("1 : Module SLM120HE")]
			[XmlEnum("1")]
			Module_SLM120HE = 1,
			/// <summary>
			/// 2 : Module SLM200HE
			/// </summary>
			[RentaRo_Enum("2 : Module SLM200HE")]
			[XmlEnum("2")]
			Module_SLM200HE = 2,
			/// <summary>
			/// 3 : Module SLM300HE
			/// </summary>
			[RentaRo_Enum("3 : Module SLM300HE")]
			[XmlEnum("3")]
			Module_SLM300HE = 3,
			/// <summary>
			/// 4 : Module PS20
			/// </summary>
			[RentaRo_Enum("4 : Module PS20")]
			[XmlEnum("4")]
			PS20 = 4,
        }

        /// <summary>
        /// Type de système choisi
        /// </summary>
		public enum E_Type_systeme_choisi
        {
			/// <summary>
			/// 1 : Comfort E PLUS
			/// </summary>
			[RentaRo_Enum("1 : Comfort E PLUS")]
			[XmlEnum("1")]
			Comfort_E_PLUS    = 1,
			/// <summary>
			/// 2 : Comfort E PLUS XL
			/// </summary>
			[RentaRo_Enum("2 : Comfort E PLUS XL")]
			[XmlEnum("2")]
			Comfort_E_PLUS_XL = 2,
			/// <summary>
			/// 3 : Comfort E XL
			/// </summary>
			[RentaRo_Enum("3 : Comfort E XL")]
			[XmlEnum("3")]
			Comfort_E_XL      = 3,
        }

        /// <summary>
        /// Zone de piquage pour retour générateur
        /// </summary>
		public enum E_Zone_retour_gen
        {
			/// <summary>
			/// 0 : Zone 3
			/// </summary>
			[RentaRo_Enum("0 : Zone 3")]
			[XmlEnum("0")]
			Zone3 = 0,
			/// <summary>
			/// 1 : Zone 1
			/// </summary>
			[RentaRo_Enum("1 : Zone 1")]
			[XmlEnum("1")]
			Zone1 = 1,
        }

        /// <summary>
        /// Type de configuration choisie
        /// </summary>
		public enum E_configuration_choisie
        {
			/// <summary>
			/// 0 : CESI
			/// </summary>
			[RentaRo_Enum("0 : CESI")]
            [XmlEnum("0")]
            CESI = 0,
			/// <summary>
			/// 1 : SSC
			/// </summary>
			[RentaRo_Enum("1 : SSC")]
            [XmlEnum("1")]
            SSC = 1,
        }

        /// <summary>
        /// Indice de position de la génération
        /// </summary>
		public enum E_position_generation
        {
			/// <summary>
			/// 0 : Hors volume chauffé
			/// </summary>
			[RentaRo_Enum("0 : Hors volume chauffé")]
			[XmlEnum("0")]
			Hors_volume_chauffe = 0,
			/// <summary>
			/// 1 : En volume chauffé
			/// </summary>
			[RentaRo_Enum("1 : En volume chauffé")]
			[XmlEnum("1")]
			En_volume_chauffe   = 1,
        }

        /// <summary>
        /// Reference du ballon
        /// </summary>
		public enum E_reference_ballon
        {
			/// <summary>
			/// 0 : PS800-E
			/// </summary>
			[RentaRo_Enum("0 : PS800-E")]
			[XmlEnum("0")]
			PS800_E   = 0,
			/// <summary>
			/// 1 : PS1000-E
			/// </summary>
			[RentaRo_Enum("1 : PS1000-E")]
			[XmlEnum("1")]
			PS1000_E  = 1,
			/// <summary>
			/// 2 : PS1500-E
			/// </summary>
			[RentaRo_Enum("2 : PS1500-E")]
			[XmlEnum("2")]
			PS1500_E  = 2,
			/// <summary>
			/// 3 : PS2000-E
			/// </summary>
			[RentaRo_Enum("3 : PS2000-E")]
			[XmlEnum("3")]
			PS2000_E  = 3,
			/// <summary>
			/// 4 : PS3000-E
			/// </summary>
			[RentaRo_Enum("4 : PS3000-E")]
			[XmlEnum("4")]
			PS3000_E  = 4,
			/// <summary>
			/// 5 : PS5000-E
			/// </summary>
			[RentaRo_Enum("5 : PS5000-E")]
			[XmlEnum("5")]
			PS5000_E  = 5,
			/// <summary>
			/// 6 : VALRIVIA800-E
			/// </summary>
			[RentaRo_Enum("6 : VALRIVIA800-E")]
			[XmlEnum("6")]
			VALRIVIA800_E  = 6,
			/// <summary>
			/// 7 : VALRIVIA1000-E
			/// </summary>
			[RentaRo_Enum("7 : VALRIVIA1000-E")]
			[XmlEnum("7")]
			VALRIVIA1000_E = 7,
		}

        /// <summary>
        /// Reference des capteurs
        /// </summary>
		public enum E_reference_capteurs
        {
			/// <summary>
			/// 0 : SK500N eco AL
			/// </summary>
			[RentaRo_Enum("0 : SK500N eco AL")]
			[XmlEnum("0")]
			SK500N_eco_AL = 0,
			/// <summary>
			/// 1 : SK500L eco AL
			/// </summary>
			[RentaRo_Enum("1 : SK500L eco AL")]
			[XmlEnum("1")]
			SK500L_eco_AL = 1,
			/// <summary>
			/// 2 : SK400N-AL
			/// </summary>
			[RentaRo_Enum("2 : SK400N-AL")]
			[XmlEnum("2")]
			SK400N_AL     = 2,
			/// <summary>
			/// 3 : VK25
			/// </summary>
			[RentaRo_Enum("3 : VK25")]
			[XmlEnum("3")]
			VK25          = 3,
			/// <summary>
			/// 4 : GK5-HP
			/// </summary>
			[RentaRo_Enum("4 : GK5-HP")]
			[XmlEnum("4")]
			GK5_HP        = 4,
			/// <summary>
			/// 5 : GK10-HP
			/// </summary>
			[RentaRo_Enum("5 : GK10-HP")]
			[XmlEnum("5")]
			GK10_HP       = 5,
			/// <summary>
			/// 6 : SCE202-M
			/// </summary>
			[RentaRo_Enum("6 : SCE202-M")]
			[XmlEnum("6")]
			SCE202_M      = 6,
			/// <summary>
			/// 7 : SCE202-S
			/// </summary>
			[RentaRo_Enum("7 : SCE202-S")]
			[XmlEnum("7")]
			SCE202_S      = 7,
			/// <summary>
			/// 8 : IDMK_AL
			/// </summary>
			[RentaRo_Enum("8 : IDMK_AL")]
			[XmlEnum("8")]
			IDMK_AL       = 8,
			/// <summary>
			/// 9 : IDFK
			/// </summary>
			[RentaRo_Enum("9 : IDFK")]
			[XmlEnum("9")]
			IDFK          = 9,
			/// <summary>
			/// 10 : SKR500
			/// </summary>
			[RentaRo_Enum("10 : SKR500")]
			[XmlEnum("10")]
			SKR500        = 10,
			/// <summary>
			/// 11 : SKR500L
			/// </summary>
			[RentaRo_Enum("11 : SKR500L")]
			[XmlEnum("11")]
			SKR500L       = 11,
		}

        /// <summary>
        /// Type de réseau intergroupe ECS
        /// </summary>
        public enum E_type_res_inter_gr_ecs
        {
			/// <summary>
			/// 0 : Pas de réseau intergroupe ECS
			/// </summary>
			[RentaRo_Enum("0 : Pas de réseau intergroupe ECS")]
			[XmlEnum("0")]
			Pas_reseau_intergroupe_ecs     = 0,
			/// <summary>
			/// 1 : Réseau intergroupe ECS bouclé
			/// </summary>
			[RentaRo_Enum("1 : Réseau intergroupe ECS bouclé")]
			[XmlEnum("1")]
			Reseau_intergroupe_ecs_boucle  = 1,
			/// <summary>
			/// 2 : Réseau intergroupe ECS non bouclé
			/// </summary>
			[RentaRo_Enum("2 : Réseau intergroupe ECS non bouclé")]
			[XmlEnum("2")]
			Reseau_intergroupe_ecs_non_boucle = 2,
        }

        /// <summary>
        /// Données sources du ballon de base
        /// </summary>
        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;

        /// <summary>
        /// Données sources du ballon d'appoint
        /// </summary>
        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public T5_BralaVio_Comfort_E_PLUS_XL_Data()
        {
            // Both collections are created here so that a new instance, and one produced by the
            // XML serializer, which calls this parameterless constructor, never starts with null
            // source collections.
            this._Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            // The public setter can still replace this collection later, including with null, so
            // readers of Source_Ballon_Appoint_Collection cannot rely on it being set.
            this._Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();

            // The downstream fluid is fixed to the heating network's heat-transfer fluid; the
            // setter is private and the property is not serialized, so this constructor is where
            // the value comes from.
            this.Id_Fl_Aval = E_Id_Fluide.Eau;
        }

        /// <summary>
        /// Destructeur par défaut
        /// </summary>
        ~T5_BralaVio_Comfort_E_PLUS_XL_Data()
        {
            // Clearing these fields in the finalizer frees nothing earlier; the object is already
            // unreachable when the finalizer runs.
            this._Source_Ballon_Base_Collection = null;
            this._Source_Ballon_Appoint_Collection = null;
        }

        /// <summary>
        /// Identifiant unique d'un composant
        /// </summary>
		[RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        /// <summary>
        /// Nom du composant
        /// </summary>
		[RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
		[RentaRo_Property(Title = "Nombre de générateurs identiques")]
        public int Rdim { get; set; }

        /// <summary>
        /// Indice de priorité du générateur en chauffage
        /// </summary>
		[RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Indice de priorité du générateur en ECS
        /// </summary>
		[RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get; set; }

        #region Interface IData_Production_Stockage_Extension

        /// <summary>
        /// Identifiant du fluide aval généré
        /// </summary>
        private E_Id_Fluide _Id_Fl_Aval;

        /// <summary>
        /// Identifiant du fluide aval généré
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // The value is set only in the constructor because the setter is private, and
            // XmlIgnore keeps it out of the saved file, so every instance reports the same fluid.
            get { return this._Id_Fl_Aval; }
            private set { this._Id_Fl_Aval = value; }
        }

        /// <summary>
        /// Identifiant du mode de fonctionnement du stockage associé au générateur
        /// </summary>
        private RT_Id_FouGen_Mode1 _Id_Fou_Sto;

        /// <summary>
        /// Identifiant du mode de fonctionnement du stockage associé au générateur
        /// </summary>
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            // Derived on every read from Configuration_choisie, so the mode always follows the
            // current configuration, including after XML deserialization, where this property is
            // ignored.
            get
            {
                // CESI maps to the ECS storage mode; every other value, SSC today and any value
                // added to E_configuration_choisie later, falls into the heating-and-ECS branch below.
                if (Configuration_choisie == E_configuration_choisie.CESI)
                {
                    return RT_Id_FouGen_Mode1.ECS;
                }
                else
                {
                    // Reached for SSC and for any other configuration value, including an
                    // out-of-range integer cast into the enum.
                    return RT_Id_FouGen_Mode1.Chauffage_et_ECS;
                }
            }
            // The value stored here is never read back: the getter ignores _Id_Fou_Sto, so
            // assigning through Id_Fou_Sto or Id_Fou_Gen does not change what either property
            // returns.
            private set { this._Id_Fou_Sto = value; }
        }

        /// <summary>
        /// Identifiant du mode de fonctionnement du générateur
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Id_Fou_Gen has no storage of its own; reading it returns Id_Fou_Sto, so it also
            // follows Configuration_choisie, and assigning it only reaches the private Id_Fou_Sto
            // setter.
            get { return (RT_Types_Fonctionnements_Generateur)this.Id_Fou_Sto; }
            set { this.Id_Fou_Sto = (RT_Id_FouGen_Mode1)value; }
        }

        /// <summary>
        /// Température avale maximale
        /// </summary>
        [RentaRo_Property(Title = "Température avale maximale")]
        public double Theta_max_av_IGen { get; set; }

        #endregion

        #region Interface NORBEMEX_Data_Assemblage_Ballon

        /// <summary>
        /// Collection d'assemblages en production avec le stockage
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        /// <summary>
        /// Structure des générateurs d'appoint du ballon
        /// </summary>
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            // The collection is passed by reference: the caller and this object share the same
            // instance, so changes made by either side are seen by both.
            get { return this._Source_Ballon_Appoint_Collection; }
            set { this._Source_Ballon_Appoint_Collection = value; }
        }

        /// <summary>
        /// Structure des générateurs de base du ballon
        /// </summary>
        [RentaRo_Property(Title = "Générateurs de base du ballon")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        {
            // This getter returns the shared instance rather than a copy; replacing it through the
            // setter drops the collection built in the constructor.
            get { return this._Source_Ballon_Base_Collection; }
            set { this._Source_Ballon_Base_Collection = value; }
        }

        #endregion

        /// <summary>
        /// Indice de position de la génération
        /// </summary>
		[RentaRo_Property(Title = "Indice de position de la génération", Unit = "-", Min = "0", Max = "1")]
        public E_position_generation Id_pos_gen { get; set; }

        /// <summary>
        /// Type de réseau intergroupe ECS
        /// </summary>
		[RentaRo_Property(Title = "Type de réseau intergroupe ECS", Unit = "-", Min = "0", Max = "2")]
        public E_type_res_inter_gr_ecs type_res_inter_gr_ecs { get; set; }

        /// <summary>
        /// Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé
        /// </summary>
		[RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé", Unit = "m", Min = "0", Max = "+infini")]
        public double L_vc_prim_bcl_e { get; set; }

        /// <summary>
        /// Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé
        /// </summary>
		[RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé", Unit = "m", Min = "0", Max = "+infini")]
        public double L_hvc_prim_bcl_e { get; set; }

        /// <summary>
        /// Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d’ECS
        /// </summary>
		[RentaRo_Property(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d’ECS", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double U_prim_e { get; set; }

        /// <summary>
        /// Coefficient de prise en compte d’un espace tampon; saisir si connu, 1: sans liaison
        /// </summary>
		[RentaRo_Property(Title = "Coefficient de prise en compte d’un espace tampon; saisir si connu, 1: sans liaison", Unit = "-", Min = "0", Max = "1")]
        public double b_therm { get; set; }

        /// <summary>
        /// Type de système
        /// </summary>
		[RentaRo_Property(Title = "Type de système", Unit = "-", Min = "1", Max = "3")]
        public E_Type_systeme_choisi Type_systeme_choisi { get; set; }

        /// <summary>
        /// Type de configuration choisie
        /// </summary>
		[RentaRo_Property(Title = "Type de configuration choisie", Unit = "-", Min = "0", Max = "1")]
        public E_configuration_choisie Configuration_choisie { get; set; }

        /// <summary>
        /// Type de module FWM
        /// </summary>
		[RentaRo_Property(Title = "Type de module FWM", Unit = "-", Min = "0", Max = "6")]
        public E_Type_module_FWM Type_module_FWM { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique du réseau entre le ballon et le module FWM
        /// </summary>
		[RentaRo_Property(Title = "Coefficient de transmission thermique du réseau entre le ballon et le module FWM", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double U_ballon_FWM { get; set; }

        /// <summary>
        /// Longueur du réseau aller entre le ballon et le module FWM
        /// </summary>
		[RentaRo_Property(Title = "Longueur du réseau aller entre le ballon et le module FWM", Unit = "m", Min = "0", Max = "+infini")]
        public double L_ballon_FWM { get; set; }

        /// <summary>
        /// Longueur du réseau retour entre le ballon et le module FWM
        /// </summary>
		[RentaRo_Property(Title = "Longueur du réseau retour entre le ballon et le module FWM", Unit = "m", Min = "0", Max = "+infini")]
        public double L_FWM_ballon { get; set; }

        /// <summary>
        /// Nombre de module FWM 30i assurant le bouclage seul lors de l’utilisation d’une cascade de module
        /// </summary>
		[RentaRo_Property(Title = "Nombre de module FWM 30i assurant le bouclage seul lors de l’utilisation d’une cascade de module", Unit = "-", Min = "1", Max = "+infini")]
        public double Nb_modFWM_boucl { get; set; }

        /// <summary>
        /// Reference des capteurs
        /// </summary>
		[RentaRo_Property(Title = "Reference du ballon", Unit = "-", Min = "0", Max = "11")]
        public E_reference_capteurs Reference_capteurs { get; set; }

        /// <summary>
        /// Nombre de capteurs solaires
        /// </summary>
		[RentaRo_Property(Title = "Nombre de capteurs solaires", Unit = "-", Min = "1", Max = "+infini")]
        public double Nb_capteurs { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique de la boucle solaire en contact avec l’extérieur
        /// </summary>
		[RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’extérieur", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double Ue { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique de la boucle solaire en contact avec l’intérieur du bâtiment
        /// </summary>
		[RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double Ui { get; set; }

        /// <summary>
        /// Longueur aller du réseau de la boucle solaire en contact avec l’extérieur
        /// </summary>
		[RentaRo_Property(Title = "Longueur aller du réseau de la boucle solaire en contact avec l’extérieur", Unit = "m", Min = "0", Max = "+infini")]
        public double Le_aller { get; set; }

        /// <summary>
        /// Longueur retour du réseau de la boucle solaire en contact avec l’extérieur
        /// </summary>
		[RentaRo_Property(Title = "Longueur retour du réseau de la boucle solaire en contact avec l’extérieur", Unit = "m", Min = "0", Max = "+infini")]
        public double Le_retour { get; set; }

        /// <summary>
        /// Longueur aller du réseau de la boucle solaire en contact avec l’intérieur du bâtiment
        /// </summary>
		[RentaRo_Property(Title = "Longueur aller du réseau de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "m", Min = "0", Max = "+infini")]
        public double Li_aller { get; set; }

        /// <summary>
        /// Longueur retour du réseau de la boucle solaire en contact avec l’intérieur du bâtiment
        /// </summary>
		[RentaRo_Property(Title = "Longueur retour du réseau de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "m", Min = "0", Max = "+infini")]
        public double Li_retour { get; set; }

        /// <summary>
        /// Facteur d'angle d'incidence
        /// </summary>
		[RentaRo_Property(Title = "Facteur d'angle d'incidence", Unit = "-", Min = "0", Max = "1")]
        public double K_theta { get; set; }

        /// <summary>
        /// Type de module SLM
        /// </summary>
        [RentaRo_Property(Title = "Type de module SLM", Unit = "-", Min = "1", Max = "2")]
        public E_Type_module_SLM Type_module_SLM { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique du réseau entre le ballon et le module SLM
        /// </summary>
		[RentaRo_Property(Title = "Coefficient de transmission thermique du réseau entre le ballon et le module SLM", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
        public double U_ballon_SLM { get; set; }

        /// <summary>
        /// Longueur du réseau aller entre le ballon et le module SLM
        /// </summary>
		[RentaRo_Property(Title = "Longueur du réseau aller entre le ballon et le module SLM", Unit = "m", Min = "0", Max = "+infini")]
        public double L_ballon_SLM { get; set; }

        /// <summary>
        /// Longueur du réseau retour entre le ballon et le module SLM
        /// </summary>
		[RentaRo_Property(Title = "Longueur du réseau retour entre le ballon et le module SLM", Unit = "m", Min = "0", Max = "+infini")]
        public double L_SLM_ballon { get; set; }

        /// <summary>
        /// Reference du ballon
        /// </summary>
		[RentaRo_Property(Title = "Reference du ballon", Unit = "-", Min = "0", Max = "7")]
        public E_reference_ballon Reference_ballon { get; set; }

        /// <summary>
        /// Nombre de ballon tampon
        /// </summary>
		[RentaRo_Property(Title = "Nombre de ballon tampon", Unit = "-", Min = "1", Max = "+infini")]
        public double Nb_ballons { get; set; }

        /// <summary>
        /// Zone de piquage pour retour générateur
        /// </summary>
		[RentaRo_Property(Title = "Zone de piquage pour retour générateur", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public E_Zone_retour_gen Zone_retour_gen { get; set; }

        /// <summary>
        /// Température de consigne de la zone du ballon chauffée par l’appoint
        /// </summary>
		[RentaRo_Property(Title = "Température de consigne de la zone du ballon chauffée par l’appoint", Unit = "°C", Min = "30", Max = "80")]
        public double theta_c_ap { get; set; }

        /// <summary>
        /// Hystérésis du système de régulation de l’appoint
        /// </summary>
		[RentaRo_Property(Title = "Hystérésis du système de régulation de l’appoint", Unit = "°C", Min = "0", Max = "10")]
        public double delta_theta_c_ap { get; set; }


        /// <summary>
        /// Type de gestion de l'appoint
        /// </summary>
		[RentaRo_Property(Title = "Type de gestion de l'appoint", Unit = "-", Min = "0", Max = "1")]
        public E_Type_gestion_appoint Type_gestion_appoint { get; set; }

        /// <summary>
        /// Température de retour du réseau de chauffage
        /// </summary>
		[RentaRo_Property(Title = "Température de retour du réseau de chauffage", Unit = "°C", Min = "0", Max = "+infini")]
        public double Tretour_ch { get; set; }

        /// <summary>
        /// Différence de température permettant le puisage chauffage dans le ballon
        /// </summary>
		[RentaRo_Property(Title = "Différence de température permettant le puisage chauffage dans le ballon", Unit = "°C", Min = "0", Max = "+infini")]
        public double delta_Tchauf_on { get; set; }

        /// <summary>
        /// Différence de température d’arrêt du puisage chauffage dans le ballon
        /// </summary>
		[RentaRo_Property(Title = "Différence de température d’arrêt du puisage chauffage dans le ballon", Unit = "°C", Min = "0", Max = "+infini")]
        public double delta_Tchauf_off { get; set; }
    }
}
