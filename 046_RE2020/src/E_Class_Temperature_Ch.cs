/*
 * Heating temperature classes. They start at 1, so the default value 0 names no member, and they
 * carry no XML or label attributes.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Classe de Temperature Chaud
    //-------------------------------------------------------------------------//

    enum E_Class_Temperature_Ch
    {
        Basse = 1,
        Moyenne = 2,
        Haute = 3,
    }
}
