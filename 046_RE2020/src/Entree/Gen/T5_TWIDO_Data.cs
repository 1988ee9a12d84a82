/*
 * Combines photovoltaic module inputs with solar-loop generator settings in one data object for a
 * system that supplies hot water only, exported through MEF as IData_Source_Ballon_Base_Extension.
 * Its generator members are fixed: Rdim is locked at 1, Id_Fou_Gen is ECS_Seul and the downstream
 * fluid is Eau_Technique. The only computed inputs are the azimuth and tilt, which snap to
 * multiples of 5 degrees on both write and read. The constructor creates the mask collection, so a
 * new instance never starts with it null. The other members are plain stored values, and members
 * that are marked XmlIgnore or are not public are left out of XML.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using COMETH.Extensions.SystemCte;
using RE2020.Entree.Boucle_Solaire;
using System.ComponentModel;

using RE2020.Entree.Pv;

namespace RE2020.Entree.Gen
{
    // Les clés utilisées pour l'export XML doivent être uniques et ne doivent pas changer de nom
    // Les classes XML ne doivent pas changer de nom
    [XmlRoot("T5_TWIDO")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    public class T5_Twido_Data : RT_Data_Generateur, IData_Generateur_Instantane_Extension, NORBEMEX_Data_Generateur, IData_Source_Ballon_Base_Extension, RE2020.Extensions.Boucle_Solaire.IData_Boucle_Solaire, IData_Service_ECS, IData_PV_Extension, IRT_Data_PV, NORBEMEX_Data_PV
    {
        #region Champs Privés

        // Le générateur connait son parent (limité à un ParentProduction pour l'instant)
        internal RT_Data_Generation generationParentData = null;

        // Fm
        public double Fm { get { return m_Fm; } set { m_Fm = value; } }
        /// <summary>
        /// Fm and Ppv are public read-write properties without XmlIgnore, so they are written to
        /// XML even though they sit in the private-fields region.
        /// </summary>
        private double m_Fm = 0;

        // Ppv
        public double Ppv { get { return m_Ppv; } set { m_Ppv = value; } }
        private double m_Ppv = 0;

        #endregion

        #region Constructeur/destructeur

        public T5_Twido_Data()
        {
            // Default Values
            m_Masque_Collection = new RE2020.Extensions.PlugOut.Data_Masque_Collection();
        }

        ~T5_Twido_Data()
        {
            m_Masque_Collection = null;
        }

        #endregion

        #region PV

        #region Général
        /// <summary>
        /// Starts at 0, not the attribute's Value of 1, since no initialiser or constructor assigns
        /// it.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de capteurs identiques à celui-ci", Value = "1", Min = "1")]
        public int Nb_capteurs_PV { get; set; }

        [RentaRo_Group("Technologie Capteur PV")]
        [DataMember]
        [RentaRo_Property(Title = "Le type de technologie utilisé pour les capteurs", Value = "0")]
        public E_Type_Techno_Capteur Type_Techno_Capteur { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut en fonction de la technologie", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv Valeur_Declaree_Defaut { get; set; }
        #endregion

        #region Caractéristiques électriques 

        [RentaRo_Group("Propriété Electrique")]
        [DataMember]
        [RentaRo_Property(Title = "Pc (puissance crête nominale garantie d’un module en condition STC)", Unit = "W", Value = "0", Min = "0")]
        public double Pc { get; set; } = 0;

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de température de la puissance crête telle que définie dans CEI61215 et CEI61646", Unit = "1/°C", Value = "0", Min = "0", Max = "0.006")]
        public double Mu { get; set; } = 0;

        /// <summary>
        /// Has no initialiser, so a new instance holds 0, below the declared Min of 40.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température d’équilibre thermique du module telle que définie dans CEI61215 et CEI61646", Unit = "°C", Value = "40", Min = "40", Max = "90")]
        public double NOCT { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type de confinement thermique de la face arrière", Value = "0")]
        public E_Coef_Confinement Type_Confinement { get; set; }

        #endregion

        #region Caractéristiques Géométriques 
        /// <summary>
        /// Uses the default to-even rule of Math.Round: setting 37 gives 7.4, rounded to 7 and
        /// stored as 35, and setting 12.5 gives 2.5, rounded to 2 and stored as 10, while 17.5
        /// gives 20. The getter rounds again, which leaves a stored multiple of 5 unchanged.
        /// </summary>
        [RentaRo_Group("Orientation considérée")]
        [DataMember]
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public double Alpha { get { return Math.Round(m_Alpha / 5) * 5; } set { m_Alpha = Math.Round(value / 5) * 5; } }
        protected double m_Alpha = 0;

        /// <summary>
        /// Snaps to multiples of 5 the same way as Alpha, so 47 is stored as 45 and 90 stays 90.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public double Beta { get { return Math.Round(m_Beta / 5) * 5; } set { m_Beta = Math.Round(value / 5) * 5; } }
        protected double m_Beta = 0;

        [DataMember]
        [RentaRo_Property(Title = "Surface ensoleillée du module en œuvre", Unit = "m2", Value = "0", Min = "0")]
        public double S { get; set; } = 0;

        /// <summary>
        /// Internal and marked XmlIgnore, so it is never serialized, and only code with internal
        /// access can set it.
        /// </summary>
        [XmlIgnore]
        internal double delta_theta_reg { get; set; }

        /// <summary>
        /// Replaced by whatever is assigned, including null; only the constructor guarantees a
        /// non-null starting collection.
        /// </summary>
        public RE2020.Extensions.PlugOut.Data_Masque_Collection Masque_Collection { get { return m_Masque_Collection; } set { m_Masque_Collection = value; } }
        private RE2020.Extensions.PlugOut.Data_Masque_Collection m_Masque_Collection;

        /// <summary>
        /// These internal fields are not written by XmlSerializer and stay null until assigned.
        /// </summary>
        internal RE2020.Extensions.PlugOut.NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection;
        internal List<double> aCollect_Ori_Alpha;
        internal List<double> aCollect_Ori_Beta;

        private double m_A = 0;
        internal RE2020.Extensions.Enums.E_Mode_de_calcul aMode;

        private RE2020.Extensions.Enums.E_Presence_Echangeur m_Is_avec_echangeur;

        private RE2020.Extensions.Enums.E_Mode_Regulation_Boucle_Solaire m_Mode_Regul_BS = 0;

        private double m_Eta;

        private RE2020.Extensions.Enums.E_Valeur_Certifiee_Defaut_Boucle_Solaire m_Valeur_Certifiee_Defaut_Boucle_Solaire = 0;

        private RE2020.Extensions.Enums.E_Type_Capteur_Boucle_Solaire m_Type_Capteur_Boucle_Solaire;

        private double m_a1 = 0;

        private double m_a2 = 0;

        private double m_UA_te = 0;

        private double m_UA_ti = 0;

        private double m_K_theta = 0;

        private double m_P_np;



        /// <summary>
        /// The XmlIgnore members down to Id_Ori are left out of XML, so a deserialized instance has
        /// them at false, 0 or null until they are set.
        /// </summary>
        [XmlIgnore]
        public bool Is_regulateur_temperature { get; set; }

        [XmlIgnore]
        public RE2020.Extensions.PlugOut.NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        [XmlIgnore]
        public int[] Id_Mas { get; set; }

        [XmlIgnore]
        public int Id_Ori { get; set; }
        #endregion
        #endregion

        #region Membres de IData
        // Rien
        #endregion

        #region Membres de RT_Data_Generateur/IRT_Data_Generateur/IData_Generateur_Instantane_Extension
        [XmlIgnore]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int Rdim
        {
            get { return 1; }
            set
            {
                // Assigning 1 is accepted and ignored; any other value, for example 2, throws
                // NotImplementedException.
                if (value != 1)
                    throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1");
            }
        }

        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau_Technique; } }

        /// <summary>
        /// Always ECS_Seul, matching the declared bounds of 3 to 3; it has no setter and no XML
        /// entry.
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS_Seul; } }


        #endregion

        #region Membres de NORBEMEX_Data_Generateur

        /// <summary>
        /// Reads always return 1, whatever is assigned.
        /// </summary>
        [XmlIgnore]
        public int Idpriorite_Ecs
        {
            get
            {
                return 1;
            }
            set
            {
                value = 1;
            }
        }

        [XmlIgnore]
        public double CorBasseLumiere { get; set; }

        [XmlIgnore]
        public double CoefReducSolaire { get; set; }

        [XmlIgnore]
        public double U1 { get; set; }

        [XmlIgnore]
        public double U2 { get; set; }

        [XmlIgnore]
        public double F { get; set; }
        #endregion

        /// <summary>
        /// RendStc, Ct, DeltaThetaCR and Fr carry no RentaRo or XmlIgnore attribute, so
        /// XmlSerializer writes them as ordinary public properties.
        /// </summary>
        public double RendStc { get; set; }

        public double Ct { get; set; }

        public double DeltaThetaCR { get; set; }

        public double Fr { get; set; }
    }
}
