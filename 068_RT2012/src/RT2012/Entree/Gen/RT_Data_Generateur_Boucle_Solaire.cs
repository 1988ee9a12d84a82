/*
 * Holds the input data of a solar collector loop, a kind of generator: collector area,
 * orientation, optical efficiency and loss coefficients, pipe losses, pump power, regulation mode
 * and a Masque collection. Only orientation has logic: azimuth and tilt are snapped to the nearest
 * multiple of 5° both when stored and when read. The constructor creates an empty Masque
 * collection. Rdim is pinned to 1 and rejects any other value.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;

namespace RT2012.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Boucle_Solaire")]
    public class RT_Data_Generateur_Boucle_Solaire : RT_Data_Generateur, IRT_Data_Boucle_Solaire, IRT_Data_Generateur
    {
        /// <summary>
        /// Protected raw angles. A subclass that writes them directly bypasses the setter's
        /// snapping, but the getters still snap on read.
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

        public RT_Data_Generateur_Boucle_Solaire()
        {
            m_Masque_Collection = new Data_Masque_Collection();
        }

        ~RT_Data_Generateur_Boucle_Solaire()
        {
            m_Masque_Collection = null;
        }

        /// <summary>
        /// Collector area in m². The setter stores it unchecked.
        /// </summary>
        [RentaRo_Group("Boucle solaire")]
        [DataMember()]
        [RentaRo_Property(Title = "Superficie des capteurs solaires", Unit = "m2", Value = "0", Min = "0")]
        public double A
        {
            get { return m_A; }
            set { m_A = value; }
        }

        /// <summary>
        /// Azimuth in degrees, with 0 south, 90 west, 180 north and 270 east. Both ends of 0 to 360
        /// are allowed, so 0 and 360 can both be stored for south.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public double Alpha
        {
            // Dividing by 5, rounding and multiplying by 5 snaps to the nearest multiple of 5. For
            // example 37 gives 7.4, then 7, then 35, and 358 gives 71.6, then 72, then 360.
            // Math.Round uses banker's rounding by default, so 12.5 gives 2.5, then 2, then 10,
            // while 17.5 gives 3.5, then 4, then 20.
            get { return Math.Round(m_Alpha / 5d) * 5d; }
            set { m_Alpha = Math.Round(value / 5d) * 5d; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public double Beta
        {
            // Same snapping for the tilt, whose range runs from 0 (horizontal) to 90 (vertical).
            // For example 42 gives 8.4, then 8, then 40.
            get { return Math.Round(m_Beta / 5d) * 5d; }
            set { m_Beta = Math.Round(value / 5d) * 5d; }
        }

        /// <summary>
        /// First property of the regulation group, with attribute default "0".
        /// </summary>
        [RentaRo_Group("Gestion Régulation de la boucle solaire")]
        [DataMember()]
        [RentaRo_Property(Title = "Type de régulation de la boucle solaire", Value = "0")]
        public E_Mode_Regulation_Boucle_Solaire Mode_Regul_BS
        {
            get { return m_Mode_Regul_BS; }
            set { m_Mode_Regul_BS = value; }
        }

        /// <summary>
        /// Chooses between certified and default values for Eta, a1 and a2. This class stores those
        /// three as entered regardless of the choice.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Choix du type de valeur pour le rendement optique ou les coefficients de perte", Value = "0")]
        public E_Valeur_Certifiee_Defaut_Boucle_Solaire Valeur_Certifiee_Defaut_Boucle_Solaire
        {
            get { return m_Valeur_Certifiee_Defaut_Boucle_Solaire; }
            set { m_Valeur_Certifiee_Defaut_Boucle_Solaire = value; }
        }

        /// <summary>
        /// Collector type used, per the title, to pick default efficiency and loss coefficients. No
        /// lookup happens in this class.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Type de capteur pour définir le rendement et les coefficients de perte par défaut", Value = "0")]
        public E_Type_Capteur_Boucle_Solaire Type_Capteur_Boucle_Solaire
        {
            get { return m_Type_Capteur_Boucle_Solaire; }
            set { m_Type_Capteur_Boucle_Solaire = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Rendement optique du capteur solaire", Value = "0", Min = "0", Max = "1")]
        public double Eta
        {
            get { return m_Eta; }
            set { m_Eta = value; }
        }

        /// <summary>
        /// First-order loss in W/(m²·K). a2 below is the second-order term in W/(m²·K²).
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m2.K)", Value = "0", Min = "0")]
        public double a1
        {
            get { return m_a1; }
            set { m_a1 = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Coefficient de pertes du deuxième ordre du capteur solaire", Unit = "W/(m2.K2)", Value = "0", Min = "0")]
        public double a2
        {
            get { return m_a2; }
            set { m_a2 = value; }
        }

        /// <summary>
        /// Pipe loss to the outside in W/K. UA_ti below is the matching loss to the building
        /// interior.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’extérieur", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_te
        {
            get { return m_UA_te; }
            set { m_UA_te = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’intérieur du bâtiment", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_ti
        {
            get { return m_UA_ti; }
            set { m_UA_ti = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Présence d'un échangeur", Value = "0")]
        public E_Presence_Echangeur Is_avec_echangeur
        {
            get { return m_Is_avec_echangeur; }
            set { m_Is_avec_echangeur = value; }
        }

        /// <summary>
        /// Incidence factor between 0 and 1, stored as entered.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Facteur d'indicence", Value = "0", Min = "0", Max = "1")]
        public double K_theta
        {
            get { return m_K_theta; }
            set { m_K_theta = value; }
        }

        /// <summary>
        /// Nominal pump power in watts, covering one or more pumps.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Puissance nominale de la (ou des) pompe(s)", Unit = "W", Value = "0", Min = "0")]
        public double P_np
        {
            get { return m_P_np; }
            set { m_P_np = value; }
        }

        /// <summary>
        /// Internal, so it is invisible outside this assembly, and it is excluded from XML
        /// serialisation. Nothing in this class sets it.
        /// </summary>
        [XmlIgnore]
        internal double delta_theta_reg { get; set; }

        /// <summary>
        /// Created empty by the constructor. The setter can replace it with null.
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }

        /// <summary>
        /// Hidden from IntelliSense and from XML output. Reading always yields 1 whatever was
        /// assigned.
        /// </summary>
        [XmlIgnore]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int Rdim
        {
            get { return 1; }
            set
            {
                // Assigning 1 is accepted and does nothing, while any other value throws
                // NotImplementedException with a French message.
                if (value != 1)
                    throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1");
            }
        }
    }
}
