/*
 * Holds thermostat management settings: one base management type that is saved to XML, and two
 * extension types fixed at OFF. MEF exports it as
 * IData_Gestion_Regulation_Thermostat_Ballon_Extension; it also implements
 * IRT_Data_Gestion_Regulation_Thermostat_Ballon, and XmlSerializer writes it as
 * Gestion_Appoint_Nuit. Only Type_gestion_base reaches the XML. Both extension properties start at
 * OFF and stay there whatever is assigned.
 */
using CstbEditor.Attributes;
using RE2020.Data;
using RE2020.Extensions;
using RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums;
using RE2020.Extensions.Production_Stockage;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using CSTB.Fonctions;
using static RE2020.Extensions.Data_Objet_Base;

namespace Gestion_Appoint_Nuit
{
    [Export(typeof(IData_Gestion_Regulation_Thermostat_Ballon_Extension))]
    [XmlRoot("Gestion_Appoint_Nuit")]
    public class Gestion_Appoint_Nuit_Data : Data_Objet_Base, IData_Gestion_Regulation_Thermostat_Ballon_Extension, IRT_Data_Gestion_Regulation_Thermostat_Ballon
    {
        #region "Propriétés"

        /// <summary>
        /// m_Type_gestion backs Type_gestion_base and starts at its enum's 0 member. The two
        /// extension fields start at OFF through their initializers, which are the only places they
        /// receive a value other than what their setters store.
        /// </summary>
        private RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon m_Type_gestion;
        private RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_base = RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension.OFF;
        private RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_appoint = RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension.OFF;

        /// <summary>
        /// 0 = consigne ajustée sur la température ambiante du logement, 1 = consigne réduite en dehors des horaires de travail
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Type de gestion de la base", Value = "0", Min = "0", Max = "1", Unit = "-")]
        public RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon Type_gestion_base
        {
            get { return m_Type_gestion; }
            set { m_Type_gestion = value; }
        }

        /// <summary>
        /// Excluded from XML; the getter returns the field that its initializer set to OFF.
        /// </summary>
        [XmlIgnore]
        public RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base
        {
            get
            {
                return m_Type_gestion_th_base;
            }
            // The setter ignores value and stores OFF. For example, assigning any other member and
            // then reading back still gives OFF, so the property stays writable while its stored
            // value never changes.
            set
            {
                m_Type_gestion_th_base = RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension.OFF;
            }
        }

        /// <summary>
        /// Excluded from XML, like Type_gestion_th_base, and read straight from its OFF-initialized
        /// field.
        /// </summary>
        [XmlIgnore]
        public RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint
        {
            get
            {
                return m_Type_gestion_th_appoint;
            }
            // Same rule as Type_gestion_th_base: every assignment stores OFF, whatever value is
            // passed.
            set
            {
                m_Type_gestion_th_appoint = RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums.RT_Gestion_Thermostat_Ballon_Extension.OFF;
            }
        }
        #endregion

        #region Constructors

        public Gestion_Appoint_Nuit_Data()
        {
        }

        #endregion Constructors

        #region Destructor

        ~Gestion_Appoint_Nuit_Data()
        {
        }

        #endregion Destructor
    }
}
