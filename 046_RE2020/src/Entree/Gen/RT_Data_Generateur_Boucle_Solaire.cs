/*
 * Holds the input data of a solar loop generator: collector area, orientation, optical efficiency
 * and loss coefficients, pipe losses, exchanger presence, incidence factor, pump power, regulation
 * mode and a mask collection. Alpha and Beta are snapped to multiples of 5 degrees on both write
 * and read. Rdim is fixed at 1, and assigning any other value throws. The constructor creates the
 * mask collection, and one internal, XML-ignored value is kept apart from the inputs. The class
 * extends RT_Data_Generateur and is exposed to COM under its ProgId.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Boucle_Solaire")]
    public class RT_Data_Generateur_Boucle_Solaire : RT_Data_Generateur, IRT_Data_Boucle_Solaire, IRT_Data_Generateur
    {
        /// <summary>
        /// These fields are protected, so derived classes may store unrounded angles here directly.
        /// The public getters round again, so reads still return multiples of 5.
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
        #region constructor
        /// <summary>
        /// The constructor creates an empty mask collection so that Masque_Collection is not null
        /// on a new instance. All other fields start at their C# defaults.
        /// </summary>
        public RT_Data_Generateur_Boucle_Solaire()
            : base()
        {
            m_Masque_Collection = new Data_Masque_Collection();
        }

        /// <summary>
        /// The finalizer drops the reference to the mask collection.
        /// </summary>
        ~RT_Data_Generateur_Boucle_Solaire()
        {
            m_Masque_Collection = null;
        }
        #endregion

        #region Property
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
            // The angle is rounded to the nearest multiple of 5 using Math.Round's default
            // round-half-to-even rule. So 7 gives 1.4 → 1 → 5, 12.5 gives 2.5 → 2 → 10, and 17.5
            // gives 3.5 → 4 → 20. A value of 360 stays 360 and is not wrapped to 0.
            get { return Math.Round(m_Alpha / 5) * 5; }
            set { m_Alpha = Math.Round(value / 5) * 5; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public double Beta
        {
            // This uses the same snapping as Alpha within the stated 0–90 range, so 47 gives 9.4 →
            // 9 → 45.
            get { return Math.Round(m_Beta / 5) * 5; }
            set { m_Beta = Math.Round(value / 5) * 5; }
        }
        #endregion

        #region Property XML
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

        /// <summary>
        /// The attribute bounds this factor to 0–1, but like the other inputs here it is stored
        /// without any check.
        /// </summary>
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
        #endregion Property XML

        #region Property Calcul
        /// <summary>
        /// This property is internal, so only this assembly can read or write it, and XmlIgnore
        /// keeps it out of XML serialization. It has no RentaRo or DataMember attribute.
        /// </summary>
        [XmlIgnore]
        internal double delta_theta_reg { get; set; }
        #endregion

        #region IRT_Data_Boucle_Solaire Membres

        /// <summary>
        /// The setter replaces the collection created in the constructor and also accepts null.
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }
        #endregion

        #region IRT_Data_Generateur Membres
        /// <summary>
        /// Rdim is hidden from editor completion and from XML output, and its getter always returns
        /// 1.
        /// </summary>
        [XmlIgnore]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int Rdim
        {
            get { return 1; }
            set
            {
                // Assigning 1 does nothing, and any other value throws NotImplementedException, so
                // any code that assigns Rdim on a solar loop has to pass 1.
                if (value != 1)
                    throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1");
            }
        }
        #endregion
    }
}
