/*
 * Cooling temperature classes starting at 1. Poutres_Par_Defaut takes 3, which pushes Haute to 4.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Classe de Temperature Froid
    //-------------------------------------------------------------------------//

    enum E_Class_Temperature_Fr
    {
        Basse = 1,
        Moyenne = 2,
        Poutres_Par_Defaut = 3,
        Haute = 4,
    }
}
