/*
 * Wraps three kinds of generator objects behind storage-tank source classes, each deriving from
 * RT_Data_Source_Ballon_Base. Each constructor stores a concrete generator in the inherited
 * m_generateur field. A typed M_Generateur accessor casts that field back with as. Every public
 * property then reads from and writes to that generator, so the generator object holds the values
 * and the wrapper keeps no copy of its own. The attributes on each property set its DataContract
 * membership and give RentaRo group, title, unit, default and bounds, all as strings.
 */
using RE2020.GARTARADecoration;
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{

    #region Source_Ballon_Base_Combustion
    /// <summary>
    /// Combustion-generator source, written under the XML root Source_Ballon_Base_Combustion. Its
    /// properties are grouped into type, management, performance, auxiliaries and cogeneration
    /// regions, and each one forwards to an RT_Data_Generateur_Combustion.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Combustion))]
    [XmlRoot("Source_Ballon_Base_Combustion")]
    public class RT_Data_Source_Ballon_Base_Combustion : RT_Data_Source_Ballon_Base
    {
        /// <summary>
        /// Must run before any property access, because every property below dereferences
        /// M_Generateur, which is null until m_generateur holds an RT_Data_Generateur_Combustion.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Combustion()
        {
            m_generateur = new RT_Data_Generateur_Combustion();
        }

        /// <summary>
        /// Casts with as, so if m_generateur is later replaced by an object of another type this
        /// returns null, and every forwarding property throws NullReferenceException rather than
        /// InvalidCastException. It has no DataMember, so the DataContract serializer does not
        /// write it; generator values reach the output only through the forwarding properties.
        /// </summary>
        public RT_Data_Generateur_Combustion M_Generateur { get { return m_generateur as RT_Data_Generateur_Combustion; } }

        #region Générateur

        /// <summary>
        /// Virtual so a subclass can change how the category reaches the generator. Only the first
        /// property of each region carries RentaRo_Group; the properties after it in the region
        /// have none.
        /// </summary>
        [RentaRo_Group("Type du générateur")]
        [DataMember]
		[RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
		public virtual E_Mode_Generateur_Combustion Generateur 
		{
			get { return M_Generateur.Generateur;}
			set { M_Generateur.Generateur = value;}
		}

        [DataMember]
		[RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
		public E_Ventilation_Generateur_Combustion Ventilation 
		{
			get { return M_Generateur.Ventilation;}
			set { M_Generateur.Ventilation = value;}
		}

        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public E_Evac_Fumee Evac_Fumee
        {
            get { return M_Generateur.Evac_Fumee; }
            set { M_Generateur.Evac_Fumee = value; }
        }

        /// <summary>
        /// Stored independently of Generateur; nothing in this class ties the gas fuel type to the
        /// chosen category or clears it when the category changes.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get { return M_Generateur.Combustible_Gaz; }
            set { M_Generateur.Combustible_Gaz = value; }
        }

        /// <summary>
        /// The three service properties share the title "Service du générateur" but differ in enum
        /// type and default. Id_Fou_Gen_1 and Id_Fou_Gen_4 default to "1" and Id_Fou_Gen_5 to "3".
        /// All three are serialized and write to differently named generator members.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual RT_Id_FouGen_Mode1 Id_Fou_Gen_1
        {
            get { return M_Generateur.Id_Fou_Gen_1; }
            set { M_Generateur.Id_Fou_Gen_1 = value; }
        }

        /// <summary>
        /// Not virtual, unlike Id_Fou_Gen_1 and Id_Fou_Gen_5, so a subclass cannot override this
        /// one.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public E_Id_FouGen_Mode4 Id_Fou_Gen_4
        {
            get { return M_Generateur.Id_Fou_Gen_4; }
            set { M_Generateur.Id_Fou_Gen_4 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual E_Id_FouGen_Mode5 Id_Fou_Gen_5
        {
            get { return M_Generateur.Id_Fou_Gen_5; }
            set { M_Generateur.Id_Fou_Gen_5 = value; }
        }
        #endregion

        #region Gestion

        /// <summary>
        /// The setter passes any int through, including 0 or negatives. The Min of "1" exists only
        /// as attribute metadata, not as a check in this code.
        /// </summary>
        [RentaRo_Group("Gestion")]
        [DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min="1")]
		public int Idpriorite_Ch 
		{
			get { return M_Generateur.Idpriorite_Ch;}
			set { M_Generateur.Idpriorite_Ch = value;}
		}

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Overrides a base-class Rdim, so reading or writing Rdim through a base-class reference
        /// goes to the generator's Rdim. Value and Min are both "1", so a single unit is the
        /// default.
        /// </summary>
        [DataMember]
		[RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min="1")]
		public override int Rdim 
		{
			get { return M_Generateur.Rdim;}
			set { M_Generateur.Rdim = value;}
		}

        /// <summary>
        /// Status flag for Theta_Fonc_Min just below. Each is forwarded on its own, so changing the
        /// status neither resets nor recomputes the temperature here.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
        {
            get { return M_Generateur.Valeur_Mesuree_Defaut_Theta_Min; }
            set { M_Generateur.Valeur_Mesuree_Defaut_Theta_Min = value; }
        }

        /// <summary>
        /// The bounds 20 to 100 °C and the default 20 are attribute strings. A value such as 10
        /// assigned here is stored on the generator unchanged.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min
        {
            get { return M_Generateur.Theta_Fonc_Min; }
            set { M_Generateur.Theta_Fonc_Min = value; }
        }

        #endregion

        #region Performances du générateur

        [RentaRo_Group("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois
        {
            get { return M_Generateur.Class_Chaud_Bois; }
            set { M_Generateur.Class_Chaud_Bois = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen
        {
            get { return M_Generateur.Pn_gen; }
            set { M_Generateur.Pn_gen = value; }
        }

        /// <summary>
        /// Each Valeur_..._Defaut property sits just before the numeric value it qualifies (R_pn,
        /// R_Pint, Q_po_30). Both are forwarded independently, so switching a status does not clear
        /// or recompute the paired value in this class.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
        {
            get { return M_Generateur.Valeur_Certifiee_Defaut_R_pn; }
            set { M_Generateur.Valeur_Certifiee_Defaut_R_pn = value; }
        }

        /// <summary>
        /// A Max of "150" allows percentages above 100. Values are stored as given, for example 92
        /// for 92 %, with no conversion to a fraction in this code.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn
        {
            get { return M_Generateur.R_pn; }
            set { M_Generateur.R_pn = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint
        {
            get { return M_Generateur.Pint; }
            set { M_Generateur.Pint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
        {
            get { return M_Generateur.Valeur_Certifiee_Defaut_R_Pint; }
            set { M_Generateur.Valeur_Certifiee_Defaut_R_Pint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint
        {
            get { return M_Generateur.R_Pint; }
            set { M_Generateur.R_Pint = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
        {
            get { return M_Generateur.Valeur_Mesuree_Defaut_Q_po_30; }
            set { M_Generateur.Valeur_Mesuree_Defaut_Q_po_30 = value; }
        }

        /// <summary>
        /// Units differ across this class: Pn_gen and Pint are in kW, while Q_po_30, Q_veille and
        /// Q_aux_nom are in W. Comparing them needs a factor of 1000; for example, 0.15 kW is 150
        /// W.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30
        {
            get { return M_Generateur.Q_po_30; }
            set { M_Generateur.Q_po_30 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
        {
            get { return M_Generateur.Chargement_Chaudiere_Bois; }
            set { M_Generateur.Chargement_Chaudiere_Bois = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public E_Accumulateur_Gaz Accumulateur_Gaz
        {
            get { return M_Generateur.Accumulateur_Gaz; }
            set { M_Generateur.Accumulateur_Gaz = value; }
        }

        #endregion

        #region Auxiliaires du générateur

        [RentaRo_Group("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille
        {
            get { return M_Generateur.Q_veille; }
            set { M_Generateur.Q_veille = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
        {
            get { return M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom; }
            set { M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom
        {
            get { return M_Generateur.Q_aux_nom; }
            set { M_Generateur.Q_aux_nom = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois
        {
            get { return M_Generateur.Alim_Chaudiere_Bois; }
            set { M_Generateur.Alim_Chaudiere_Bois = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public E_Ventil_Emission Ventil_Emission
        {
            get { return M_Generateur.Ventil_Emission; }
            set { M_Generateur.Ventil_Emission = value; }
        }

        #endregion

        #region Module de cogénération

        /// <summary>
        /// Is_Cogeneration and every property after it are forwarded whatever its value; nothing in
        /// this class hides or zeroes Pn_th_coge, Pn_Prelec or R_Prelec when it is set to no.
        /// </summary>
        [RentaRo_Group("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration
        {
            get { return M_Generateur.Is_Cogeneration; }
            set { M_Generateur.Is_Cogeneration = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public E_Cogeneration_Appoint_Separe_Integre Id_app_inte
        {
            get { return M_Generateur.Id_app_inte; }
            set { M_Generateur.Id_app_inte = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge
        {
            get { return M_Generateur.Pn_th_coge; }
            set { M_Generateur.Pn_th_coge = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec
        {
            get { return M_Generateur.Pn_Prelec; }
            set { M_Generateur.Pn_Prelec = value; }
        }

        /// <summary>
        /// Bounded 0 to 100 here, unlike the boiler efficiencies above, which allow up to 150.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec
        {
            get { return M_Generateur.R_Prelec; }
            set { M_Generateur.R_Prelec = value; }
        }

        /// <summary>
        /// The unit is "-" with range 0 to 1, so the stored number is dimensionless even though the
        /// title speaks of a duration.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec
        {
            get { return M_Generateur.R_activ_Prelec; }
            set { M_Generateur.R_activ_Prelec = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois
        {
            get { return M_Generateur.TypeCombustibleBois; }
            set { M_Generateur.TypeCombustibleBois = value; }
        }
        #endregion
    }
    #endregion

    #region Source_Ballon_Base_Effet_Joule
    /// <summary>
    /// Electric-resistance source: one function enum, a maximum power, the unit count and two
    /// priorities, all forwarded to an RT_Data_Generateur_Effet_Joule. Its M_Generateur is public,
    /// as in the combustion class, so callers can also reach generator members that have no wrapper
    /// here.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Effet_Joule))]
    [XmlRoot("Source_Ballon_Base_Effet_Joule")]
    public class RT_Data_Source_Ballon_Base_Effet_Joule : RT_Data_Source_Ballon_Base
    {
        public RT_Data_Source_Ballon_Base_Effet_Joule()
        {
            // Sets the generator before any property can be read; the as-cast in M_Generateur then
            // succeeds for every property below.
            m_generateur = new RT_Data_Generateur_Effet_Joule();
        }

        public RT_Data_Generateur_Effet_Joule M_Generateur { get { return m_generateur as RT_Data_Generateur_Effet_Joule; } }

        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
        public E_Id_FouGen_Mode10 Id_Fou_Gen
        {
            get { return M_Generateur.Id_Fou_Gen; }
            set { M_Generateur.Id_Fou_Gen = value; }
        }


        /// <summary>
        /// Pmax is in kW; the setter stores negatives too, because Min "0" is only attribute
        /// metadata.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
        public double Pmax
        {
            get { return M_Generateur.Pmax; }
            set { M_Generateur.Pmax = value; }
        }

        /// <summary>
        /// Same override as in the combustion class, so the base-class Rdim of this source also
        /// lives on the generator.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit = "-", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

    }
    #endregion

    #region Source_Ballon_Base_MicroCogenerationChp
    /// <summary>
    /// The XML root name Source_Ballon_Base_Micro_Cogenerateur differs from the class name, so XML
    /// uses that element name. Renaming the class leaves it unchanged, while editing the attribute
    /// changes the element that XmlSerializer expects.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_MicroCogenerationChp))]
    [XmlRoot("Source_Ballon_Base_Micro_Cogenerateur")]
    public class RT_Data_Source_Ballon_Base_MicroCogenerationChp : RT_Data_Source_Ballon_Base
    {
        public RT_Data_Source_Ballon_Base_MicroCogenerationChp()
        {
            // The generator must exist before the next line writes to it through M_Generateur.
            m_generateur = new RT_Data_Generateur_Micro_Cogenerateur();
            // This class exposes no Idpriorite_Ecs property and its M_Generateur is private.
            // Through this wrapper, the hot-water priority can therefore only be the value 1 set
            // here.
            M_Generateur.Idpriorite_Ecs = 1;
        }

        /// <summary>
        /// Private, unlike the other two classes, so code outside this class cannot use this typed
        /// accessor and reaches the micro-cogenerator through the properties below.
        /// </summary>
        RT_Data_Generateur_Micro_Cogenerateur M_Generateur { get { return m_generateur as RT_Data_Generateur_Micro_Cogenerateur; } }

        #region Généralités

        [RentaRo_Group("Généralités")]
        [DataMember]
        [RentaRo_Property(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual E_Id_FouGen_Mod11 Id_Fou_Gen
        {
            get { return M_Generateur.Id_Fou_Gen; }
            set { M_Generateur.Id_Fou_Gen = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        /// <summary>
        /// Combustible and TypeCHP give Min "0" and Max "5" but no Value, so their attributes carry
        /// no default, unlike most properties in this file.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Combustible du générateur", Min = "0", Max = "5")]
        public E_Combustible Combustible
        {
            get { return M_Generateur.Combustible; }
            set { M_Generateur.Combustible = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de micro-cogénérateur", Min = "0", Max = "5")]
        public E_TypesCHP TypeCHP
        {
            get { return M_Generateur.TypeCHP; }
            set { M_Generateur.TypeCHP = value; }
        }

        /// <summary>
        /// Both yes/no flags use RT_Oui_Non with range 0 to 1. AppointBruleur is stored
        /// independently of the Sup100 figures below; nothing here zeroes them when it is no.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indicateur de  micro-cogénérateur à condensation", Min = "0", Max = "1")]
        public RT_Oui_Non Condensation
        {
            get { return M_Generateur.Condensation; }
            set { M_Generateur.Condensation = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Présence d’un appoint intégré de type brûleur", Min = "0", Max = "1")]
        public RT_Oui_Non AppointBruleur
        {
            get { return M_Generateur.AppointBruleur; }
            set { M_Generateur.AppointBruleur = value; }
        }

        #endregion

        #region Caractéristiques module de cogénération + brûleur intégré à pleine charge

        /// <summary>
        /// Both operating-point regions have the same five members: thermal power in kW, a status
        /// enum with range 0 to 3, thermal and electrical efficiency on PCS, and auxiliary power in
        /// kW. Sup100 is read at 100 % CHP load with the integrated burner at 100 %, and Sup0 with
        /// the burner at 0 %.
        /// </summary>
        [RentaRo_Group("Caractéristiques module de cogénération + brûleur intégré à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du module CHP et 100% de charge de l'appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pth_Chp100_Sup100
        {
            get { return M_Generateur.Pth_Chp100_Sup100; }
            set { M_Generateur.Pth_Chp100_Sup100 = value; }
        }

        /// <summary>
        /// The status defaults to "0" and is forwarded separately from the three values it
        /// qualifies; nothing in this class keeps them consistent.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré", Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup100 Statut_chp100sup100
        {
            get { return M_Generateur.Statut_chp100sup100; }
            set { M_Generateur.Statut_chp100sup100 = value; }
        }

        /// <summary>
        /// A Max of "+infini" is just a string in the attribute; nothing in this code caps or
        /// validates the efficiency.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du module CHP et 100% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_Th_Chp100_Sup100
        {
            get { return M_Generateur.Rend_Th_Chp100_Sup100; }
            set { M_Generateur.Rend_Th_Chp100_Sup100 = value;}
        }

        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du module CHP et 100% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_El_Chp100_Sup100
        {
            get { return M_Generateur.Rend_El_Chp100_Sup100; }
            set { M_Generateur.Rend_El_Chp100_Sup100 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du module CHP et 100% de charge de l’appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double PwAux_Chp100_Sup100
        {
            get { return M_Generateur.PwAux_Chp100_Sup100; }
            set { M_Generateur.PwAux_Chp100_Sup100 = value; }
        }

        #endregion

        #region Caractéristiques module de cogénération seul

        /// <summary>
        /// Mirrors the region above with Sup0 members, so the two sets must be kept in step when a
        /// member is added to one of them.
        /// </summary>
        [RentaRo_Group("Caractéristiques module de cogénération seul")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du module CHP et 0 % de charge de l'appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pth_Chp100_Sup0
        {
            get { return M_Generateur.Pth_Chp100_Sup0; }
            set { M_Generateur.Pth_Chp100_Sup0 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS, et de puissance électriques d’auxiliaires absorbées, à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré", Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup0 Statut_chp100sup0
        {
            get { return M_Generateur.Statut_chp100sup0; }
            set { M_Generateur.Statut_chp100sup0 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du module CHP et 0% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_Th_Chp100_Sup0
        {
            get { return M_Generateur.Rend_Th_Chp100_Sup0; }
            set { M_Generateur.Rend_Th_Chp100_Sup0 = value;}
        }

        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du module CHP et 0% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_El_Chp100_Sup0
        {
            get { return M_Generateur.Rend_El_Chp100_Sup0; }
            set { M_Generateur.Rend_El_Chp100_Sup0 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du module CHP et 0% de charge de l’appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double PwAux_Chp100_Sup0
        {
            get { return M_Generateur.PwAux_Chp100_Sup0; }
            set { M_Generateur.PwAux_Chp100_Sup0 = value; }
        }

        #endregion

        #region Autres caractéristiques
        /// <summary>
        /// The three statuses in this region each range 0 to 1, default to "0" and precede the
        /// value they describe: Pth_Chpmin, PhiStab and PwAuxVeille.
        /// </summary>
        [RentaRo_Group("Autres caractéristiques")]
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de puissance thermique minimale de fonctionnement stabilisé du générateur CHP", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pth_chp_min Statut_Pth_chp_min
        {
            get { return M_Generateur.Statut_Pth_chp_min; }
            set { M_Generateur.Statut_Pth_chp_min = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique minimale de fonctionnement stabilisé du module CHP", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pth_Chpmin
        {
            get { return M_Generateur.Pth_Chpmin; }
            set { M_Generateur.Pth_Chpmin = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de pertes thermiques en régime stabilisé de l’appareil", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Phi_th_stab_30 Statut_Phi_th_stab_30
        {
            get { return M_Generateur.Statut_Phi_th_stab_30; }
            set { M_Generateur.Statut_Phi_th_stab_30 = value; }
        }

        /// <summary>
        /// Stored in W, while the Pth powers above are in kW; 0.08 kW of loss would be entered as
        /// 80 here.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de l’appareil pour une température moyenne d’eau de 50°C et une température ambiante de 20°C", Unit = "W", Min = "0", Max = "+infini")]
        public double PhiStab
        {
            get { return M_Generateur.PhiStab; }
            set { M_Generateur.PhiStab = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de puissance électrique absorbée en mode veille", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pw_aux_veille Statut_Pw_aux_veille
        {
            get { return M_Generateur.Statut_Pw_aux_veille; }
            set { M_Generateur.Statut_Pw_aux_veille = value; }
        }

        /// <summary>
        /// Stored in W, while PwAux_Chp100_Sup100 and PwAux_Chp100_Sup0 are in kW; 0.05 kW at full
        /// load corresponds to 50 W on this scale.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires en mode veille", Unit = "W", Min = "0", Max = "+infini")]
        public double PwAuxVeille
        {
            get { return M_Generateur.PwAuxVeille; }
            set { M_Generateur.PwAuxVeille = value; }
        }

        /// <summary>
        /// Internal and without DataMember or RentaRo_Property, so it is not part of the data
        /// contract and has no title. It forwards to the generator like the public properties, for
        /// code in the same assembly.
        /// </summary>
        internal double Pveilleuse
        {
            get { return M_Generateur.Pveilleuse; }
            set { M_Generateur.Pveilleuse = value; }
        }
        #endregion
    }
    #endregion
}
