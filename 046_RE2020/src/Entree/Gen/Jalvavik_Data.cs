/*
 * Holds the inputs for one storage and production unit with two tanks, called Stratégique and
 * Stock, a collector field and heat pump performance figures. The container discovers it through
 * the IData_Production_Stockage_Extension export, and it is read from an XML element named
 * T5_JALVAVIK_Jalvaviksystem_Geopacsystem. The constructor creates both source collections, so a
 * new instance exposes empty collections rather than null ones. Priorities, fluid and functions
 * are get-only constants marked XmlIgnore, so they cannot be changed. All remaining read/write
 * properties without XmlIgnore travel through XML.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Jalvavik;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Production_Stockage;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_Geopacsystem")]
    public class Jalvavik_Data :
        IData_Production_Stockage_Extension,
        IRT_Data_Production_Stockage,
        IRT_Data_Ballon_Base,
        NORBEMEX_Data_Assemblage_Ballon,
        NORBEMEX_Data_Generateur,
        IData_Extension
    {
        /// <summary>
        /// Both collections are created here so that readers of a new instance never see null.
        /// Assigning null through either setter later removes that guarantee.
        /// </summary>
        public Jalvavik_Data()
        {
            _Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            _Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        }

        ~Jalvavik_Data()
        {
            _Source_Ballon_Base_Collection = null;
            _Source_Ballon_Appoint_Collection = null;
        }

        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// This list is not created in the constructor and is not serialized, so it is null until
        /// it is assigned.
        /// </summary>
        [XmlIgnore]
        public System.Collections.Generic.List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        /// <summary>
        /// The priorities are fixed at 99 for heating and 1 for ECS. They are get-only and not
        /// serialized, so no input can change them.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore]
        public int Idpriorite_Ch => 99;

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs => 1;


        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        /// <summary>
        ///  ecs
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        /// <summary>
        /// ecs
        /// </summary>
        [RentaRo_Property(Title = "Fonction du stockage. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto => RT_Id_FouGen_Mode1.ECS;

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// This backing field is filled by the constructor and is read and written only through
        /// Source_Ballon_Appoint_Collection.
        /// </summary>
        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon stratégique")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            get => _Source_Ballon_Appoint_Collection;
            set => _Source_Ballon_Appoint_Collection = value;
        }

        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
        [RentaRo_Property(Title = "Générateurs de base des ballons statégique et stock")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        {
            get => _Source_Ballon_Base_Collection;
            set => _Source_Ballon_Base_Collection = value;
        }

        /// <summary>
        /// Both tank volumes are in litres, not cubic metres, so a 300 L tank is entered as 300.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_strat { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon dit Stock", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_stock { get; set; }

        /// <summary>
        /// Each loss coefficient has its own status enum. In this class, 0 means certified and 1
        /// means justified.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA_stock (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_stock Statut_UA_stock { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stock", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_stock { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur UA_strat (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_strat Statut_UA_strat { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_strat { get; set; }

        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }

        /// <summary>
        /// Rat_capt_masq is a percentage from 0 to 100, not a fraction. With S_capteur = 10 m² and
        /// Rat_capt_masq = 20, 2 m² of the collector area counts as permanently masked.
        /// </summary>
        [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }

        /// <summary>
        /// Unlike Rat_capt_masq, K_theta and Eta_0 are dimensionless fractions from 0 to 1, so 75 %
        /// is entered as 0.75.
        /// </summary>
        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }

        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "1", Unit = "-")]
        public double Eta_0 { get; set; }

        /// <summary>
        /// bu, b1 and b2 are collector coefficients with the units given in their attributes, in
        /// s/m, W/m².K and W.s/m^3.K.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }

        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }

        /// <summary>
        /// 0 selects Jalvaviksystem and 1 selects Geopacsystem.
        /// </summary>
        [RentaRo_Property(Title = "Type de système associé au stockage (0:Jalvaviksystem; 1:Geopacsystem)", Min = "0", Max = "1")]
        public E_Type_systeme Type_Systeme { get; set; }

        /// <summary>
        /// Here Rdim is read/write and serialized, with a minimum of 1. In the collector loop
        /// class, by contrast, it always reads 1.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini", Unit = "-")]
        public int Rdim { get; set; }

        /// <summary>
        /// The status codes here start at 0 (Certifié). The numbered status enums in
        /// T5_Teldatia_Data start at 1.
        /// </summary>
        [RentaRo_Property(Title = "Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)", Min = "0", Max = "3")]
        public E_Statut_Performances Statut_Performances { get; set; }

        /// <summary>
        /// The pivot values are given at +10/45°C and the second pair at +10/65°C. The absorbed
        /// powers are in kW, while the circulator powers Pcirc_prim and Pcirc_second are in W.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot du COP (à +10/45°C)", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_pivot { get; set; }

        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à +10/45°C)", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_pivot { get; set; }

        [RentaRo_Property(Title = "Valeur du COP à +10/65°C", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_10_65 { get; set; }

        [RentaRo_Property(Title = "Valeur de la puissance absorbée à +10/65°C", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_10_65 { get; set; }

        /// <summary>
        /// Taux is a share from 0 to 1 of the total electric power, so auxiliaries drawing 5 % are
        /// entered as 0.05.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }

        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit secondaire (entre PAC et ballons)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_second { get; set; }
    }
}
