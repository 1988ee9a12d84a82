/*
 * Holds the input data for a solar loop generator: collector area, orientation, regulation mode,
 * optical efficiency and loss coefficients, pipe losses, pump power and a collection of masks.
 * Both orientation angles are snapped to multiples of 5 degrees on write and again on read. The
 * inherited parallel-unit count is pinned to 1. Other values are plain stored fields; the RentaRo
 * attributes attach titles, units and bounds, and [DataMember] and [XmlIgnore] mark what is
 * serialized.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
using System.ComponentModel;

namespace RE2020
{
    public class RT_Data_Generateur_Boucle_Solaire : RT_Data_Generateur, IRT_Data_Boucle_Solaire
    {
        /// <summary>
        /// Protected, so a subclass can store an unrounded angle here directly; the Alpha and Beta
        /// getters round again, so reads stay on the 5-degree grid.
        /// </summary>
        protected double m_Alpha;
        protected double m_Beta;
        private double m_A;
        
        private E_Presence_Echangeur m_Is_avec_echangeur;        
        private E_Mode_Regulation_Boucle_Solaire m_Mode_Regul_BS;
        private double m_Eta;
        private E_Valeur_Certifiee_Defaut_Boucle_Solaire m_Valeur_Certifiee_Defaut_Boucle_Solaire;
        private E_Type_Capteur_Boucle_Solaire m_Type_Capteur_Boucle_Solaire;
        private double m_a1;
        private double m_a2;
        private double m_UA_te;
        private double m_UA_ti;
        private double m_K_theta;
        private double m_P_np;
        private Data_Masque_Collection m_Masque_Collection;

        /// <summary>
        /// Marked [XmlIgnore] and internal, so it is never written to or read from XML and starts
        /// at 0 on a new or deserialized instance.
        /// </summary>
        [XmlIgnore]
        internal double delta_theta_reg { get; set; }

        public RT_Data_Generateur_Boucle_Solaire()
        {
            // Created here so a new instance never starts with a null mask collection; the public
            // setter can still replace it, null included.
            m_Masque_Collection = new Data_Masque_Collection();
        }

        ~RT_Data_Generateur_Boucle_Solaire()
        {
            m_Masque_Collection = null;
        }


        [RentaRo_Group("Boucle solaire")]
        [DataMember]
        [RentaRo_Property(Title = "Superficie des capteurs solaires", Unit = "m2", Value = "0", Min = "0")]
        public double A
        {
            get { return m_A; }
            set { m_A = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public double Alpha
        {
            // Math.Round rounds halves to the even integer by default. So 12.5 / 5 = 2.5 rounds to
            // 2, giving 10, while 17.5 / 5 = 3.5 rounds to 4, giving 20, and 7 gives 5. Rounding a
            // stored multiple of 5 leaves it unchanged.
            get { return System.Math.Round(m_Alpha / 5) * 5 ; }
            set { m_Alpha = Math.Round(value / 5) * 5 ;}
        }

        [DataMember]
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public double Beta
        {
            // Same 5-degree snapping as Alpha. The 0 to 90 bounds live only in the attribute, so
            // this setter stores 93 as 95 and keeps 95 as 95.
            get { return Math.Round(m_Beta / 5) * 5; }
            set { m_Beta = Math.Round(value / 5) * 5; }
        }

        [RentaRo_Group("Gestion Régulation de la boucle solaire")]
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation de la boucle solaire", Value = "0")]
        public E_Mode_Regulation_Boucle_Solaire Mode_Regul_BS
        {
            get { return m_Mode_Regul_BS; }
            set { m_Mode_Regul_BS = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour le rendement optique ou les coefficients de perte", Value = "0")]
        public E_Valeur_Certifiee_Defaut_Boucle_Solaire Valeur_Certifiee_Defaut_Boucle_Solaire
        {
            get { return m_Valeur_Certifiee_Defaut_Boucle_Solaire; }
            set { m_Valeur_Certifiee_Defaut_Boucle_Solaire = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de capteur pour définir le rendement et les coefficients de perte par défaut", Value = "0")]
        public E_Type_Capteur_Boucle_Solaire Type_Capteur_Boucle_Solaire
        {
            get { return m_Type_Capteur_Boucle_Solaire; }
            set { m_Type_Capteur_Boucle_Solaire = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Rendement optique du capteur solaire", Value = "0", Min = "0", Max = "1")]
        public double Eta
        {
            get { return m_Eta; }
            set { m_Eta = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m2.K)", Value = "0", Min = "0")]
        public double a1
        {
            get { return m_a1; }
            set { m_a1 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes du deuxième ordre du capteur solaire", Unit = "W/(m2.K2)", Value = "0", Min = "0")]
        public double a2
        {
            get { return m_a2; }
            set { m_a2 = value; }
        }

        /// <summary>
        /// UA_te and UA_ti are whole-loop coefficients in W/K, whereas a1 and a2 are expressed per
        /// square metre of collector.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’extérieur", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_te
        {
            get { return m_UA_te; }
            set { m_UA_te = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’intérieur du bâtiment", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_ti
        {
            get { return m_UA_ti; }
            set { m_UA_ti = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Présence d'un échangeur", Value = "0")]
        public E_Presence_Echangeur Is_avec_echangeur
        {
            get { return m_Is_avec_echangeur; }
            set { m_Is_avec_echangeur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Facteur d'indicence", Value = "0", Min = "0", Max = "1")]
        public double K_theta
        {
            get { return m_K_theta; }
            set { m_K_theta = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale de la (ou des) pompe(s)", Unit = "W", Value = "0", Min = "0")]
        public double P_np
        {
            get { return m_P_np; }
            set { m_P_np = value; }
        }

        /// <summary>
        /// Carries no [DataMember] or RentaRo attribute, unlike the other inputs, but XmlSerializer
        /// still writes it as a public read/write property.
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }

        /// <summary>
        /// Excluded from XML and hidden from editor completion, so the value is never read from or
        /// written to a file.
        /// </summary>
        [XmlIgnore]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int Rdim
        {
            // The getter returns 1 whatever was assigned. The setter ignores 1 and throws
            // NotImplementedException for any other value, so code that copies Rdim from another
            // generator fails here unless that value is 1.
            get => 1;
            set { if (value != 1) { throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1"); } }
        }
    }
}
