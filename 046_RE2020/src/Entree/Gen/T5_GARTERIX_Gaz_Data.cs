/*
 * Holds the input settings of a gas-fired generator as serializable properties, with RentaRo
 * attributes carrying each field's title, unit, default and bounds as metadata, and the MEF Export
 * making the type discoverable as an IData_Generateur_Instantane_Extension. Most members are plain
 * auto-properties with no logic or validation, so any value is stored as given, including one
 * outside the declared Min and Max. A few members are fixed instead: Id_Fou_Gen, Theta_max_av_IGen
 * and Id_Fl_Aval have only getters returning constants and are kept out of XML, and Generateur is
 * a get-only property set to Classique. Rdim and Idpriorite_Ch store through backing fields.
 */
using System;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using COMETH.Extensions.SystemCte;

namespace RE2020.Entree.Gen
{
    // Les clés utilisées pour l'export XML doivent être uniques et ne doivent pas changer de nom
    // Les classes XML ne doivent pas changer de nom
    [XmlRoot("T5_GARTERIX_Gen_Gaz")]
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    public class T5_GARTERIX_Gaz_Data : RT_Data_Generateur, IData_Service_Chauffage, IData_Generateur_Instantane_Extension
    {
        #region Champs Privés
        // Le générateur connait son parent (limité à un ParentProduction pour l'instant)
        internal RT_Data_Generation generationParentData = null;
        // Data
        protected int m_Rdim;
        private int m_Idpriorite_Ch;
        #endregion

        #region Constructeur/destructeur
        /// <summary>
        /// No defaults are set here, so numeric fields start at 0 and enums at their zero member;
        /// the Value given in each RentaRo_Property is not applied by this class.
        /// </summary>
        public T5_GARTERIX_Gaz_Data()
        {
           
        }

        ~T5_GARTERIX_Gaz_Data()
        {
        }
        #endregion

        #region Membres de IData

        /// <summary>
        /// Name and Index have no DataMember, unlike the settings below, but XmlSerializer still
        /// writes them because they are public read-write properties.
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        #endregion

        #region Membres de RT_Data_Generateur

        /// <summary>
        /// Always Chauffage_Seul, whatever Id_Fou_Gen_1, Id_Fou_Gen_4 or Id_Fou_Gen_5 hold, so the
        /// declared bounds of 1 to 1 hold by construction; with no setter and XmlIgnore, it is
        /// never read from or written to XML.
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir Chauffage seul (1) ", Min = "1", Max = "1")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_Seul; }
        }
        
        /// <summary>
        /// A new instance reads 0 here, below the declared Min of 1, until a caller or the
        /// deserializer assigns it.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }

        /// <summary>
        /// Constant 90 for every instance; with no setter it cannot be configured, and XmlIgnore
        /// keeps it out of the file.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get
            {
                return 90;
            }
        }

        /// <summary>
        /// Constant Air_Exterieur for every instance, with the same no-setter, no-XML treatment as
        /// Theta_max_av_IGen.
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Air_Exterieur;
            }
        }



        #endregion

        /// <summary>
        /// Set once to Classique with no setter, so only a derived class overriding this virtual
        /// property can report another combustion mode.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
        public virtual E_Mode_Generateur_Combustion Generateur { get; } = E_Mode_Generateur_Combustion.Classique;

        /// <summary>
        /// Overrides the base Rdim and stores into m_Rdim as given, so a count of 0 or a negative
        /// count is accepted despite the Min of 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1" )]
        public override int Rdim { get { return m_Rdim; } set { m_Rdim = value;}  }

        [DataMember]
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
        public Enums.E_Ventilation_Generateur_Combustion Ventilation { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public Enums.E_Evac_Fumee Evac_Fumee { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public Enums.E_Combustible_Gaz Combustible_Gaz { get; set; }

        
        /// <summary>
        /// Id_Fou_Gen_1, Id_Fou_Gen_4 and Id_Fou_Gen_5 are independent stored values of different
        /// enum types, and none is checked against the others; Id_Fou_Gen_1 and Id_Fou_Gen_5 are
        /// virtual, so a derived class may replace them.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual Enums.RT_Id_FouGen_Mode1 Id_Fou_Gen_1 { get; set; }

        
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public Enums.E_Id_FouGen_Mode4 Id_Fou_Gen_4 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual Enums.E_Id_FouGen_Mode5 Id_Fou_Gen_5 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min { get; set; }

        /// <summary>
        /// Min 20 and Max 100 are metadata only: a new instance holds 0, below the declared
        /// minimum, and any double is stored.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min { get; set; }

        [RentaRo_Group("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public Enums.E_Classe_Chaudiere_Bois Class_Chaud_Bois { get; set; }

        /// <summary>
        /// In kW, while the standby losses Q_po_30 and the auxiliary powers Q_veille and Q_aux_nom
        /// are in W, so 1 kW here compares with 1000 there.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen { get; set; }

        /// <summary>
        /// Each Valeur_* status field is stored apart from the value it qualifies, and nothing here
        /// ties a default status to a particular value.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn { get; set; }

        /// <summary>
        /// A percentage allowed up to 150, so a value such as 105 is inside the declared range.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public Enums.E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public Enums.E_Accumulateur_Gaz Accumulateur_Gaz { get; set; }

        [RentaRo_Group("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public Enums.E_Chaudiere_Bois Alim_Chaudiere_Bois { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public Enums.E_Ventil_Emission Ventil_Emission { get; set; }


        /// <summary>
        /// The cogeneration fields below keep whatever they are given, regardless of
        /// Is_Cogeneration; this class neither clears them nor reads them.
        /// </summary>
        [RentaRo_Group("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec { get; set; }

        /// <summary>
        /// Bounded from 0 to 100 percent, unlike the combustion efficiencies R_pn and R_Pint, whose
        /// declared maximum is 150.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec { get; set; }

        /// <summary>
        /// Declared as a unitless value between 0 and 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec { get; set; }

        /// <summary>
        /// The attribute title lists the codes: 0 not applicable, 1 pellets, 2 logs, 3 chips; a new
        /// instance holds the enum value 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal  (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public Enums.RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }

    }
}
