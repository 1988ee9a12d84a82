/*
 * Lift state, idle (0) or moving (1). There is no XmlEnum, so XmlSerializer writes the member
 * names.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    public enum E_Etat_Ascenseur
    {
        Immobile = 0,
        Mobile = 1
    }
}
