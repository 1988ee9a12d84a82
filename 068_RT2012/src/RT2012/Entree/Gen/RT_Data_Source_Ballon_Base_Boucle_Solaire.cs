/*
 * Exposes a solar-loop heat source for a storage tank as flat properties that read and write
 * straight through to a solar-loop generator object held in the inherited m_generateur field. The
 * constructor creates that generator after the base constructor has run. Every property reaches
 * the generator through the private M_Generateur cast, so only delta_theta_reg is stored on this
 * object itself. Members marked [DataMember] take part in data-contract serialization. Rdim is
 * pinned to 1 and hidden from XML serialization and from the editor.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Boucle_Solaire
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Boucle_Solaire))]
    [XmlRoot(ElementName = "Source_Ballon_Base_Boucle_Solaire")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Boucle_Solaire : RT_Data_Source_Ballon_Base
    {
        #region Constructeur

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Base_Boucle_Solaire()
            : base()
        {
            // Runs after base(), so it overwrites whatever the base constructor left in the field.
            // Every property below depends on this assignment; without it each getter and setter
            // would throw NullReferenceException.
            m_generateur = new RT_Data_Generateur_Boucle_Solaire();
        }

        #endregion

        #region Accesseur

        /// <summary>
        /// Private typed view of m_generateur. Unlike the combustion and Joule sources, outside
        /// code cannot reach the generator through this class, only through the forwarding
        /// properties.
        /// </summary>
        private RT_Data_Generateur_Boucle_Solaire M_Generateur
        {
            get
            {
                // The as cast yields null instead of throwing when the field holds another type,
                // so a mismatch shows up later as a NullReferenceException in whichever property
                // is used first.
                return m_generateur as RT_Data_Generateur_Boucle_Solaire;
            }
        }

        #endregion

        #region Propriétés

        /// <summary>
        /// Masques proches
        /// </summary>  
        public RT2012.Extensions.PlugOut.Data_Masque_Collection Masque_Collection 
        {
            // Has no [DataMember] and no RentaRo attributes, so data-contract serialization skips
            // the near masks; they live only on the generator object.
            get
            {
                return M_Generateur.Masque_Collection;
            }
            set
            {
                M_Generateur.Masque_Collection = value;
            }
        }

        /// <summary>
        /// Superficie en m²
        /// </summary>
        [RentaRo_GroupAttribute("Boucle solaire")]
        [DataMember]
        [RentaRo_Property(Title = "Superficie des capteurs solaires", Unit = "m2", Value = "0", Min = "0")]
        public double A
        {
            // Collector area in m². The attribute gives 0 as default and lower bound, but the
            // setter forwards any double, including negatives, without a range check.
            get
            {
                return M_Generateur.A;
            }
            set
            {
                M_Generateur.A = value;
            }
        }

        /// <summary>
        /// Alpha en degre
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public double Alpha
        {
            // Azimuth is stored in degrees exactly as given; nothing here converts it to radians
            // or wraps values outside 0–360, so 370 reaches the generator as 370.
            get
            {
                return M_Generateur.Alpha;
            }
            set
            {
                M_Generateur.Alpha = value;
            }
        }

        /// <summary>
        /// Beta en degre
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public double Beta
        {
            // Tilt in degrees, 0 for a collector lying flat and 90 for a vertical one; like the
            // other numeric inputs it is passed on unchecked.
            get
            {
                return M_Generateur.Beta;
            }
            set
            {
                M_Generateur.Beta = value;
            }
        }

        /// <summary>
        /// Mode asservissement du bouclage solaire
        /// </summary>
        [RentaRo_GroupAttribute("Gestion Régulation de la boucle solaire")]
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation de la boucle solaire", Value = "0")]
        public E_Mode_Regulation_Boucle_Solaire Mode_Regul_BS
        {
            get
            {
                return M_Generateur.Mode_Regul_BS;
            }
            set
            {
                M_Generateur.Mode_Regul_BS = value;
            }
        }

        /// <summary>
        /// Mode de valeur certifiée ou par défaut Boucle Solaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour le rendement optique ou les coefficients de perte", Value = "0")]
        public E_Valeur_Certifiee_Defaut_Boucle_Solaire Valeur_Certifiee_Defaut_Boucle_Solaire
        {
            // Status selector whose title ties it to the optical efficiency and the loss
            // coefficients (Eta, a1, a2). Only the enum value is stored, on the generator.
            get
            {
                return M_Generateur.Valeur_Certifiee_Defaut_Boucle_Solaire;
            }
            set
            {
                M_Generateur.Valeur_Certifiee_Defaut_Boucle_Solaire = value; ;
            }
        }

        /// <summary>
        /// Type de capteur 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de capteur pour définir le rendement et les coefficients de perte par défaut", Value = "0")]
        public E_Type_Capteur_Boucle_Solaire Type_Capteur_Boucle_Solaire
        {
            // Collector type that, per its title, sets the default efficiency and loss
            // coefficients; this class only stores the enum on the generator.
            get
            {
                return M_Generateur.Type_Capteur_Boucle_Solaire;
            }
            set
            {
                M_Generateur.Type_Capteur_Boucle_Solaire = value;
            }
        }

        /// <summary>
        /// Rendement optique
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement optique du capteur solaire", Value = "0", Min = "0", Max = "1")]
        public double Eta
        {
            get
            {
                return M_Generateur.Eta;
            }
            set
            {
                M_Generateur.Eta = value;
            }
        }

        /// <summary>
        /// capteur a1
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m2.K)", Value = "0", Min = "0")]
        public double a1
        {
            // First-order loss coefficient in W/(m²·K). With a2 below, in W/(m²·K²), and the
            // optical efficiency Eta, it forms the usual quadratic collector efficiency curve.
            get
            {
                return M_Generateur.a1;
            }
            set
            {
                M_Generateur.a1 = value;
            }
        }

        /// <summary>
        /// capteur a2
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes du deuxième ordre du capteur solaire", Unit = "W/(m2.K2)", Value = "0", Min = "0")]
        public double a2
        {
            get
            {
                return M_Generateur.a2;
            }
            set
            {
                M_Generateur.a2 = value;
            }
        }

        /// <summary>
        /// Pertes vers l'extérieur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’extérieur", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_te
        {
            // Pipe heat-loss coefficients in W/K, split into UA_te toward the outside and UA_ti
            // toward the building interior; both default to 0.
            get
            {
                return M_Generateur.UA_te;
            }
            set
            {
                M_Generateur.UA_te = value;
            }
        }

        /// <summary>
        /// Pertes vers l'intérieur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’intérieur du bâtiment", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_ti
        {
            get
            {
                return M_Generateur.UA_ti;
            }
            set
            {
                M_Generateur.UA_ti = value;
            }
        }

        /// <summary>
        /// Présence Echangeur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Présence d'un échangeur", Value = "0")]
        public E_Presence_Echangeur Is_avec_echangeur
        {
            get
            {
                return M_Generateur.Is_avec_echangeur;
            }
            set
            {
                M_Generateur.Is_avec_echangeur = value;
            }
        }

        /// <summary>
        /// K_theta
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Facteur d'indicence", Value = "0", Min = "0", Max = "1")]
        public double K_theta
        {
            // Incidence angle modifier, bounded 0 to 1 in the attribute.
            get
            {
                return M_Generateur.K_theta;
            }
            set
            {
                M_Generateur.K_theta = value;
            }
        }

        /// <summary>
        /// Pnp
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale de la (ou des) pompe(s)", Unit = "W", Value = "0", Min = "0")]
        public double P_np
        {
            // Nominal pump power in W, covering one pump or several combined.
            get
            {
                return M_Generateur.P_np;
            }
            set
            {
                M_Generateur.P_np = value;
            }
        }

        /// <summary>
        /// delta_theta_reg
        /// </summary>
        [XmlIgnore]
        internal double delta_theta_reg { get; set; }

        /// <summary>
        /// Nieme boucle ?
        /// </summary>
        [XmlIgnore]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int Rdim
        {
            // Always 1: a solar loop never counts as several identical units, unlike the
            // combustion, Joule and network sources, whose Rdim forwards to the generator.
            get
            {
                return 1;
            }
            set
            {
                // Writing 1 is accepted silently, so a caller that sets the default value does not
                // fail. Any other value, for example 2, throws NotImplementedException with the
                // message below.
                if (value != 1)
                {
                    throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1");
                }
            }
        }

        #endregion
    }

}
