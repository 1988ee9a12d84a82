/*
 * Presents a combustion generator as a tank heat source whose properties forward to a combustion
 * generator object held in the inherited m_generateur field. The titles cover boilers, wood
 * boilers, gas accumulators and cogeneration modules. The constructor installs that object, and
 * every getter and setter goes through the public M_Generateur cast, so the state lives on the
 * generator. Regions and RentaRo group attributes sort the inputs into generator type and service,
 * management, performance, losses, auxiliaries and cogeneration. The category and two of the
 * service selectors are virtual, so a derived source can redefine them.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using COMETH.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Combustion
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Combustion")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Combustion))]
    [XmlRoot(ElementName = "Source_Ballon_Base_Combustion")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Combustion : RT_Data_Source_Ballon_Base
    {
        #region Constructeur

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Base_Combustion()
            : base()
        {
            // The generator must exist before any property runs. It is created after base(), so it
            // overwrites any earlier value in the field.
            m_generateur = new RT_Data_Generateur_Combustion();
        }

        #endregion

        #region Accesseur

        /// <summary>
        /// Générateur de chauffage et/ou de 
        /// </summary>
        public RT_Data_Generateur_Combustion M_Generateur
        {
            // Public here, so outside code can work on the generator directly as well as through
            // these properties. The as cast returns null if the field holds another generator
            // type.
            get
            {
                return m_generateur as RT_Data_Generateur_Combustion;
            }
        }

        #endregion

        #region Id_Prod

        /// <summary>
        /// Choix du type de générateur
        /// </summary>
        [RentaRo_GroupAttribute("Type du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
        public virtual RT2012.Extensions.E_Mode_Generateur_Combustion Generateur
        {
            // Virtual, so a derived source can change how the category is read or written; the
            // category is stored only as the enum on the generator.
            get
            {
                return M_Generateur.Generateur;
            }
            set
            {
                M_Generateur.Generateur = value;
            }
        }

        /// <summary>
        /// Ventilateur côté génération
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
        public E_Ventilation_Generateur_Combustion Ventilation
        {
            // Generator ventilation and flue type (Evac_Fumee below) are separate enums, each
            // forwarded on its own.
            get
            {
                return M_Generateur.Ventilation;
            }
            set
            {
                M_Generateur.Ventilation = value;
            }
        }

        /// <summary>
        /// type d'evacuation des fumees
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public E_Evac_Fumee Evac_Fumee
        {
            get
            {
                return M_Generateur.Evac_Fumee;
            }
            set
            {
                M_Generateur.Evac_Fumee = value;
            }
        }

        /// <summary>
        /// combustible gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            // The gas fuel type is stored even when the category is not gas-fired, because no
            // setter here looks at Generateur.
            get
            {
                return M_Generateur.Combustible_Gaz;
            }
            set
            {
                M_Generateur.Combustible_Gaz = value;
            }
        }


        /// <summary>
        /// Mode 1 Fonction du generateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual RT_Id_FouGen_Mode1 Id_Fou_Gen_1
        {
            // Three separate service fields (Id_Fou_Gen_1, _4 and _5) sit side by side, each typed
            // by its own enum and forwarded on its own. Setting one leaves the other two
            // unchanged.
            get
            {
                return M_Generateur.Id_Fou_Gen_1;
            }
            set
            {
                M_Generateur.Id_Fou_Gen_1 = value;
            }
        }

        /// <summary>
        /// Mode 4 Fonction du generateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public E_Id_FouGen_Mode4 Id_Fou_Gen_4
        {
            get
            {
                return M_Generateur.Id_Fou_Gen_4;
            }
            set
            {
                M_Generateur.Id_Fou_Gen_4 = value;
            }
        }

        /// <summary>
        /// Mode 5 Fonction du generateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual E_Id_FouGen_Mode5 Id_Fou_Gen_5
        {
            // Its attribute default is 3, not 1 as for the other two service fields; it is virtual
            // like Id_Fou_Gen_1.
            get
            {
                return M_Generateur.Id_Fou_Gen_5;
            }
            set
            {
                M_Generateur.Id_Fou_Gen_5 = value;
            }
        }
        #endregion

        #region Production - Ventilateur gestion

        /// <summary>
        /// Idpriorite_Ch
        /// </summary>
        [RentaRo_GroupAttribute("Gestion")]
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // The heating and hot-water priority indices start at 1 in their attributes, but
            // integers below 1 still pass through unchecked.
            get
            {
                return M_Generateur.Idpriorite_Ch;
            }
            set
            {
                M_Generateur.Idpriorite_Ch = value;
            }
        }

        /// <summary>
        /// Idpriorite_Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                return M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Rdim
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Number of identical generators. Unlike the solar loop, which pins Rdim to 1, this
            // override forwards any value, so 3 declares three identical units.
            get
            {
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }
        }

        /// <summary>
        /// Valeur_Mesuree_Defaut_Theta_Min Valeurs par defaut
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
        {
            // Status flag for Theta_Fonc_Min, defaulting to 1 in the attribute. It follows the
            // same value/status pairing used elsewhere in this class.
            get
            {
                return M_Generateur.Valeur_Mesuree_Defaut_Theta_Min;
            }
            set
            {
                M_Generateur.Valeur_Mesuree_Defaut_Theta_Min = value;
            }
        }

        /// <summary>
        /// Theta_Fonc_Min
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min
        {
            // Minimum operating temperature in °C; the attribute gives 20 as both default and
            // lower bound and 100 as upper bound.
            get
            {
                return M_Generateur.Theta_Fonc_Min;
            }
            set
            {
                M_Generateur.Theta_Fonc_Min = value;
            }
        }
        #endregion

        #region Rendement Combustion

        /// <summary>
        /// Classe de chaudiere bois
        /// </summary>
        [RentaRo_GroupAttribute("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois
        {
            // Per its title, the wood boiler class counts only when one of the efficiencies is a
            // default value, but the class is stored regardless.
            get
            {
                return M_Generateur.Class_Chaud_Bois;
            }
            set
            {
                M_Generateur.Class_Chaud_Bois = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen
        {
            // Nominal output power in kW, the load point at which R_pn below applies.
            get
            {
                return M_Generateur.Pn_gen;
            }
            set
            {
                M_Generateur.Pn_gen = value;
            }
        }

        /// <summary>
        /// Justification ok pour certification
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
        {
            // Status of R_pn. Pint with R_Pint and Valeur_Certifiee_Defaut_R_Pint form the
            // matching pair at intermediate power.
            get
            {
                return M_Generateur.Valeur_Certifiee_Defaut_R_pn;
            }
            set
            {
                M_Generateur.Valeur_Certifiee_Defaut_R_pn = value;
            }
        }

        /// <summary>
        /// Rpn
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn
        {
            // Efficiency in percent on a lower-heating-value basis. The Max of 150 lets values go
            // above 100, as condensing boilers do on that basis; an input of 108 stays 108, not
            // 1.08.
            get
            {
                return M_Generateur.R_pn;
            }
            set
            {
                M_Generateur.R_pn = value;
            }
        }

        /// <summary>
        /// Pint
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint
        {
            // Intermediate useful power in kW, the load point for R_Pint.
            get
            {
                return M_Generateur.Pint;
            }
            set
            {
                M_Generateur.Pint = value;
            }
        }

        /// <summary>
        /// Justification ok pour certification
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
        {
            get
            {
                return M_Generateur.Valeur_Certifiee_Defaut_R_Pint;
            }
            set
            {
                M_Generateur.Valeur_Certifiee_Defaut_R_Pint = value;
            }
        }

        /// <summary>
        /// Rint
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint
        {
            get
            {
                return M_Generateur.R_Pint;
            }
            set
            {
                M_Generateur.R_Pint = value;
            }
        }

        #endregion

        #region Pertes

        /// <summary>
        /// Valeur_Mesuree_Defaut_Q_po_30
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
        {
            // Status flag for Q_po_30, the standby loss in W below.
            get
            {
                return M_Generateur.Valeur_Mesuree_Defaut_Q_po_30;
            }
            set
            {
                M_Generateur.Valeur_Mesuree_Defaut_Q_po_30 = value;
            }
        }

        /// <summary>
        /// pertes à l'arrêt
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30
        {
            get
            {
                return M_Generateur.Q_po_30;
            }
            set
            {
                M_Generateur.Q_po_30 = value;
            }
        }
        /// <summary>
        /// Type Chargement de chaudière bois
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
        {
            // Wood boiler loading type, default 1. It is stored independently of
            // TypeCombustibleBois and Class_Chaud_Bois; no setter here links them.
            get
            {
                return M_Generateur.Chargement_Chaudiere_Bois;
            }
            set
            {
                M_Generateur.Chargement_Chaudiere_Bois = value;
            }
        }

        /// <summary>
        /// Type d'accumulateur gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public E_Accumulateur_Gaz Accumulateur_Gaz
        {
            get
            {
                return M_Generateur.Accumulateur_Gaz;
            }
            set
            {
                M_Generateur.Accumulateur_Gaz = value;
            }
        }
        #endregion
        #region Auxiliaires

        /// <summary>
        /// Q_veille
        /// </summary>
        [RentaRo_GroupAttribute("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille
        {
            // Electrical draw at zero load in W, stored as given with no link to Q_aux_nom in this
            // class.
            get
            {
                return M_Generateur.Q_veille;
            }
            set
            {
                M_Generateur.Q_veille = value;
            }
        }

        /// <summary>
        /// Valeur_Mesuree_Defaut_Q_aux_nom
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
        {
            // Status flag for Q_aux_nom, the electrical consumption at nominal power in W.
            get
            {
                return M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom;
            }
            set
            {
                M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom = value;
            }
        }

        /// <summary>
        /// Qaux_nom
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom
        {
            get
            {
                return M_Generateur.Q_aux_nom;
            }
            set
            {
                M_Generateur.Q_aux_nom = value;
            }
        }

        /// <summary>
        /// Alimentation de la chaudière 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois
        {
            get
            {
                return M_Generateur.Alim_Chaudiere_Bois;
            }
            set
            {
                M_Generateur.Alim_Chaudiere_Bois = value;
            }
        }

        /// <summary>
        /// ventilateur côté émission
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public E_Ventil_Emission Ventil_Emission
        {
            get
            {
                return M_Generateur.Ventil_Emission;
            }
            set
            {
                M_Generateur.Ventil_Emission = value;
            }
        }

        #endregion

        #region Module Cogénération

        /// <summary>
        /// Id_Coge_Oui_Non
        /// </summary>
        [RentaRo_GroupAttribute("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration
        {
            // Cogeneration switch. The members below are stored whatever this holds; nothing here
            // clears them when it is set to no.
            get
            {
                return M_Generateur.Is_Cogeneration;
            }
            set
            {
                M_Generateur.Is_Cogeneration = value;
            }
        }

        /// <summary>
        /// Type d'appoint Séparé/Intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public E_Cogeneration_Appoint_Separe_Integre Id_app_inte
        {
            // Whether the back-up is separate from or built into the cogeneration unit; Pn_th_coge
            // below excludes a built-in back-up.
            get
            {
                return M_Generateur.Id_app_inte;
            }
            set
            {
                M_Generateur.Id_app_inte = value;
            }
        }

        /// <summary>
        /// Puissance thermique nominal du module de cogénération
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge
        {
            // Thermal nominal power of the cogeneration module in kW, without any integrated
            // back-up.
            get
            {
                return M_Generateur.Pn_th_coge;
            }
            set
            {
                M_Generateur.Pn_th_coge = value;
            }
        }

        /// <summary>
        /// Puissance électrique produite nominale
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec
        {
            // Nominal electrical output in kW, paired with R_Prelec below.
            get
            {
                return M_Generateur.Pn_Prelec;
            }
            set
            {
                M_Generateur.Pn_Prelec = value;
            }
        }

        /// <summary>
        /// Rendement puissance electrique produite nominale
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec
        {
            // Electrical efficiency in percent over a 30-minute cycle, bounded 0–100, whereas R_pn
            // and R_Pint allow up to 150.
            get
            {
                return M_Generateur.R_Prelec;
            }
            set
            {
                M_Generateur.R_Prelec = value;
            }
        }

        /// <summary>
        /// Temps nécessaire pour atteindre le régime stationnaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec
        {
            // Unitless in its attribute and bounded 0 to 1, stored as given.
            get
            {
                return M_Generateur.R_activ_Prelec;
            }
            set
            {
                M_Generateur.R_activ_Prelec = value;
            }
        }

        /// <summary>
        /// Type combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois
        {
            // The attribute default 0 matches the not-applicable code listed in its own title.
            get
            {
                return M_Generateur.TypeCombustibleBois;
            }
            set
            {
                M_Generateur.TypeCombustibleBois = value;
            }
        }

        #endregion

    }
}
