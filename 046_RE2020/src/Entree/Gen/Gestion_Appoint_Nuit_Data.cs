/*
 * Holds the night-backup management settings, exported through MEF under the thermostat-ballon
 * regulation extension contract and read from or written to XML under the root
 * "Gestion_Appoint_Nuit". Only the base management type can be stored freely. Both regulation-type
 * properties are left out of the XML, and their setters ignore the value they are given, so they
 * always read Avec_Hysterisis.
 */
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Entree.Enums;

using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Enums;
using RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Entree.Gen {
	[Export(typeof(IData_Gestion_Regulation_Thermostat_Ballon_Extension))]
	[XmlRootAttribute("Gestion_Appoint_Nuit")]
	public class Gestion_Appoint_Nuit_Data : Data_Objet_Base, IData_Gestion_Regulation_Thermostat_Ballon_Extension {
		/// <summary>
		/// Type de gestion : Deadband ou Linear_Law
		/// </summary>
		RT_Gestion_Thermostat_Ballon m_Type_gestion = default;
		/// <summary>
		/// The backing field starts at the enum's zero value, which matches the declared Value "0"
		/// within the attribute's 0 to 1 range.
		/// </summary>
		[RentaRo_Property(Title = "Type de gestion de la base", Value = "0", Min = "0", Max = "1", Unit = "-")]
		public RT_Gestion_Thermostat_Ballon Type_gestion_base {
			get {
				return m_Type_gestion;
			}
			set {
				m_Type_gestion = value;
			}
		}

        /// <summary>
        /// Type de regulation
        /// </summary>
        RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_base = RT_Gestion_Thermostat_Ballon_Extension.Avec_Hysterisis;
        /// <summary>
        /// Because XmlIgnore keeps this out of the XML, a deserialized object keeps the field
        /// initializer.
        /// </summary>
        [XmlIgnore]
        public RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base
        {
            get { return m_Type_gestion_th_base; }
            set { m_Type_gestion_th_base = RT_Gestion_Thermostat_Ballon_Extension.Avec_Hysterisis; }
        }

        /// <summary>
        /// Type de regulation
        /// </summary>
        RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_appoint = RT_Gestion_Thermostat_Ballon_Extension.Avec_Hysterisis;
        [XmlIgnore]
        public RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint {
            get { return m_Type_gestion_th_appoint; }
            set { m_Type_gestion_th_appoint = RT_Gestion_Thermostat_Ballon_Extension.Avec_Hysterisis; }
        }

        /// <summary>
        /// Only the Data_Objet_Base constructor runs here.
        /// </summary>
        public Gestion_Appoint_Nuit_Data() : base() {

		}

        ~Gestion_Appoint_Nuit_Data() {
		}
    }
}
