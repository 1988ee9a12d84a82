using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Ceiling fan input, serialized both through the data contract and through XmlSerializer. Nb
    /// must be at least 1, and the ratios Rat_surf and Rat_Us run from 0 to 1. The ranges live only
    /// in attribute metadata and are not enforced by the setters.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Brasseur_Air")]
    [DataContractAttribute()]
    [KnownType(typeof(RT_Data_Brasseur_Air))]
    public class RT_Data_Brasseur_Air : RT_Data_Objet_Base
    {				
        #region Méthodes
        /// <summary>
		/// Constructeur de la classe
		/// </summary>
		public RT_Data_Brasseur_Air() : base()
		{
		}
		
		/// <summary>
		/// Destructeur de la classe
		/// </summary>
		~RT_Data_Brasseur_Air()
		{
		}
        #endregion
        #region Accesseurs
        /// <summary>
        /// Propriété statuant du nombre de brasseurs identiques
        /// </summary>
        [RentaRo_GroupAttribute("Propriétés du brasseur d'air")]
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Nombre de brasseurs identiques.", Unit = "-", Value = "1", Min = "1")]
        public int Nb { get; set; }

        /// <summary>
        /// Propriété statuant du ratio de la surface utile associée
        /// aux brasseurs d'air donnés
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Ratio de surface utile couverte par les brasseurs identiques", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public double Rat_surf { get; set; }

        /// <summary>
        /// Propriété statuant du ratio de la surface utile associée
        /// par le type d'usage donné
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Ratio de surface utile occupé par les pièces du type d'usage donné", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double Rat_Us { get; set; }

        /// <summary>
        /// Propriété statutant du type d'usage associé aux brasseurs d'air
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Type d'usage pour les brasseurs (0:nuit, 1:jour)", Unit = "-", Value = "1", Min = "0", Max = "2")]
        public E_Jour_Nuit Us { get; set; }

        /// <summary>
        /// Propriété statuant du mode de gestion des brasseurs d'air
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Paramètre de définition du mode de gestion des brasseurs", Unit = "-", Value = "1", Min = "1", Max = "2")]
        public E_Mode_gestion_brasseur Mode_gestion_brasseur { get; set; }

        /// <summary>
        /// Propriété statuant du Paramètre de base de l'hystérésis en gestion automatique avec thermostats
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Paramètre de base de l'hystérésis en gestion automatique avec thermostats", Unit = "°C")]
        [RentaRo_MatrixAttribute(RowsNumber = 3, RowsHeader = "Delta_theta_op_1_auto_thermo, Delta_theta_op_2_auto_thermo, Delta_theta_op_3_auto_thermo")]
        public double[] Delta_theta_op_auto_thermostat { get; set; }

        /// <summary>
        /// XML proxy for the array. The array itself is XmlIgnore, so XML carries it as one string
        /// under the array's own element name. The data contract serializes the array directly, and
        /// this property has no DataMember. Browsable and EditorBrowsable hide the proxy from
        /// property grids and code completion.
        /// </summary>
        [XmlElement("Delta_theta_op_auto_thermostat")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Delta_theta_op_auto_thermostat_DTO
        {
            // Builds a new converter on every read, so each serialization pass converts the whole
            // array again. The matrix attribute expects 3 rows.
            get { return new Outils_Data().ConvertDoubleArrayToString(this.Delta_theta_op_auto_thermostat); }
            // Replaces the whole array with a new one parsed from the string. Earlier array
            // contents are not merged.
            set { this.Delta_theta_op_auto_thermostat = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Propriété statuant du Paramètre de base de l'hystérésis en gestion toute automatique
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Paramètre de base de l'hystérésis en gestion toute automatique", Unit = "°C")]
        [RentaRo_MatrixAttribute(RowsNumber = 3, RowsHeader = "Delta_theta_op_1_auto, Delta_theta_op_2_auto, Delta_theta_op_3_auto")]
        public double[] Delta_theta_op_auto { get; set; }

        /// <summary>
        /// Same pattern as the thermostat proxy: the string form exists only for XmlSerializer, and
        /// the element name stays "Delta_theta_op_auto".
        /// </summary>
        [XmlElement("Delta_theta_op_auto")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Delta_theta_op_auto_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(this.Delta_theta_op_auto); }
            // Parsing yields a new array that replaces the current one. The matrix attribute
            // expects 3 rows.
            set { this.Delta_theta_op_auto = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Propriété statuant de la Température de déclanchement des brasseurs en gestion automatique
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température de déclanchement des brasseurs en gestion automatique", Unit = "°C", Value = "18", Min = "0")]
        public double Theta_op_dec_auto { get; set; }

        /// <summary>
        /// Propriété statuant du Type de débit volumique
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Caractère certifié / justifié / déclaré du débit volumique maximal du brasseur", Unit = "-", Value = "0", Min = "0", Max = "2")]
        public E_Statut_donnees Type_Qv_air_max { get; set; }

        /// <summary>
        /// Propriété statuant du Débit volumique mesuré à hauteur d’homme ou valeur certifiée
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title="Débit volumique maximal certifié / justifié / déclaré du brasseur", Unit = "m3/h", Min="0")]
        public double Qv_air_max { get; set; }

        /// <summary>
        /// Propriété statuant du type de puissance
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Caractère certifié / justifié / déclaré de la puissance maximale du brasseur", Unit = "-", Value = "0", Min = "0", Max = "2")]
        public E_Statut_donnees Type_P_elec_max { get; set; }

        /// <summary>
        /// Propriété statuant de la puissance électrique maximale
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Puissance électrique maximale certifiée / justifiée / déclarée du brasseur", Unit = "W", Min = "0")]
        public double P_elec_max { get; set; }        

        #endregion
    } //Classe RT_Data_Brasseur_Air
} //Namespace RE2020.Entree.Bat
