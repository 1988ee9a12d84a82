/*
 * Defines the regulation modes, each written to XML as its numeric text; every member except
 * Sans_objet also carries a RentaRo_Enum label.
 */
using System;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;

namespace T5_BRINETIX_Geocooling_NonClimatise
{
    #region Enum/Struct
    public enum E_Mode_Regul
    {
        /// <summary>
        /// Changing an XmlEnum string stops XML written with the old string from reading back.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("vitesse constante")]
        Vitesse_constante = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Vitesse variable et maintien du réseau à une pression différentielle constante")]
        Vitesse_variable_Pression_constante = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Vitesse variable et variations de la pression différentielle du réseau")]
        Vitesse_variable_Pression_variable = 3,
    }
    #endregion
}
