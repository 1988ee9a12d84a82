/*
 * Holds input for one storage unit, made of a "stratégique" tank and a "stock" tank, together with
 * solar collector coefficients and heat pump COP and power figures. XmlSerializer writes the
 * settable public properties, while members marked XmlIgnore are rebuilt or set by the caller.
 * Several values are fixed by get-only properties: ECS priority 1, heating priority 99, water
 * downstream, and ECS for both generator and storage function. The two source collections are
 * created in the constructor, so a fresh instance returns non-null lists.
 */
using RE2020.GARTARADecoration;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Storage with a "stratégique" tank and a "stock" tank plus collector and COP data;
    /// Type_Systeme (0 Jalvaviksystem, 1 Geopacsystem) selects the variant under the same root
    /// element.
    /// </summary>
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_Geopacsystem")]
    public class Jalvavik_Data : IData_Production_Stockage_Extension
        , IRT_Data_Production_Stockage, IRT_Data_Ballon_Base
        , NORBEMEX_Data_Assemblage_Ballon
        , NORBEMEX_Data_Generateur
    {
        /// <summary>
        /// XmlIgnore means this link to the parent is 0 after deserialization until the caller
        /// assigns it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// No initializer and no constructor assignment, so this list is null until assigned and
        /// never appears in the XML.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore]
        public int Idpriorite_Ch { get => 99; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs { get => 1; }

        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
        }

        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Always ECS here, unlike Jalvaviksystem_DS, which derives it from Fonct_Systeme;
                // this class has no such field.
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }
        /// <summary>
        /// Uses the enum type RT_Id_FouGen_Mode1, not the generator enum of Id_Fou_Gen, yet both
        /// report ECS.
        /// </summary>
        [RentaRo_Property(Title = "Fonction du stockage. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            get
            {
                return RT_Id_FouGen_Mode1.ECS;
            }
        }

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// The getter returns the field the constructor creates, and the setter replaces the whole
        /// collection without a null check.
        /// </summary>
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon stratégique")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            get
            {
                return _Source_Ballon_Appoint_Collection;
            }
            set
            {
                _Source_Ballon_Appoint_Collection = value;
            }
        }

        /// <summary>
        /// A single collection holds the base sources for both tanks, the "stratégique" one and the
        /// "stock" one.
        /// </summary>
        [RentaRo_Property(Title = "Générateurs de base des ballons statégique et stock")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        {
            get
            {
                return _Source_Ballon_Base_Collection;
            }
            set
            {
                _Source_Ballon_Base_Collection = value;
            }
        }

        /// <summary>
        /// The attribute ranges (0 to +infini, litres) are metadata only, and neither volume setter
        /// enforces them.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_strat { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon dit Stock", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_stock { get; set; }

        /// <summary>
        /// Each UA value is paired with a status saying whether it is certified (0) or justified
        /// (1).
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA_stock (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_stock_Jalvavik Statut_UA_stock { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stock", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_stock { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur UA_strat (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_strat_Jalvavik Statut_UA_strat { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_strat { get; set; }

        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }

        /// <summary>
        /// This is a percentage from 0 to 100, not a fraction: 25 means a quarter of S_capteur is
        /// permanently masked.
        /// </summary>
        [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }

        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }

        /// <summary>
        /// The allowed range runs up to 2, wider than the 0 to 1 of K_theta.
        /// </summary>
        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
        public double Eta_0 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }

        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }

        [RentaRo_Property(Title = "Type de système associé au stockage (0:Jalvaviksystem; 1:Geopacsystem)", Min = "0", Max = "1")]
        public E_Type_systeme_Jalvavik Type_Systeme { get; set; }

        /// <summary>
        /// Here the count is stored and serialized, unlike the solar loop class, whose Rdim always
        /// reads 1.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini", Unit = "-")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)", Min = "0", Max = "3")]
        public E_Statut_Performances_Jalvavik Statut_Performances { get; set; }

        /// <summary>
        /// The COP and absorbed power come as two pairs: the pivot point at +10/45°C, and the point
        /// at +10/65°C.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot du COP (à +10/45°C)", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_pivot { get; set; }

        /// <summary>
        /// The absorbed powers are in kW, while the circulator powers Pcirc_prim and Pcirc_second
        /// are in W.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à +10/45°C)", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_pivot { get; set; }

        [RentaRo_Property(Title = "Valeur du COP à +10/65°C", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_10_65 { get; set; }

        [RentaRo_Property(Title = "Valeur de la puissance absorbée à +10/65°C", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_10_65 { get; set; }

        /// <summary>
        /// This is a fraction from 0 to 1, unlike Rat_capt_masq, which is a percentage.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }

        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit secondaire (entre PAC et ballons)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_second { get; set; }

        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;

        #region Constructeur
        /// <summary>
        /// Creating both collections here means Source_Ballon_Base_Collection and
        /// Source_Ballon_Appoint_Collection can be enumerated on a new object without a null check.
        /// </summary>
        public Jalvavik_Data() : base()
        {
            _Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            _Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();

        }

        /// <summary>
        /// The finalizer only clears the two backing fields and releases nothing else.
        /// </summary>
        ~Jalvavik_Data()
        {
            _Source_Ballon_Base_Collection = null;
            _Source_Ballon_Appoint_Collection = null;

        }
        #endregion Constructeur

    }
}
