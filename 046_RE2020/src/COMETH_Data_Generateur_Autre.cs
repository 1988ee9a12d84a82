/*
 * Declares the radiator-family input enumerations: a low/high direction, the confinement of the
 * emitter's back face, and screening. The confinement and screening enums give each member an
 * XmlEnum text equal to its numeric code plus a RentaRo_Enum label, while E_Direction carries
 * neither.
 */
using System.Xml.Serialization;
using RE2020.Core.Exceptions;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Famille de Radiateurs
    //-------------------------------------------------------------------------//

    public enum E_Direction
    {
        Bas =0,
        Haut=1
    }

    public enum E_Coef_Confinement
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Face Arrière Libre")]
        Face_Arriere_Libre = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Face Arrière Confinée")]
        Face_Arriere_Confine = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Autre")]
        Autre = 2,
    }

     public enum E_Ecrantage
     {
         [XmlEnum("0")]
         [RentaRo_Enum("Ouvert")]
         Ouvert = 0,
         [XmlEnum("1")]
         [RentaRo_Enum("Normal")]
         Normal = 1,
         [XmlEnum("2")]
         [RentaRo_Enum("Ecranté")]
         Ecrante = 2,
     }
}
