/*
 * Fluid type: water (1), air (2) or another fluid (3), written to XML as those digits. 0 means not
 * applicable and is also the zero default.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Enumérations des Types de Fluides
    /// </summary>
    [DataContract]
    public enum E_Id_Fluide
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        Eau = 1,

		[XmlEnum("2")]
        Air = 2,

		[XmlEnum("3")]
        Fluide = 3
    }
}
