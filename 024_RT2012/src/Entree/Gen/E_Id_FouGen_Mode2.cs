/*
 * Cooling-only service code. XmlEnum writes "0" for none or "2" for cooling.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Id_FouGen_Mode2{
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("2")]
        Refoidissement = 2

    }
}
