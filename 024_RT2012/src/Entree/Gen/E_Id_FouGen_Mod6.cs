/*
 * Service code for none, heating or cooling, written to XML as the digits 0, 1 or 2.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Id_FouGen_Mod6{

        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        Chauffage = 1,

        [XmlEnum("2")]
        Refroidissement = 2

    }
}
