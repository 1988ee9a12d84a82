/*
 * Temperature limit: none (0), on both Tmax and Tmin (1), or on either (2).
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Lim_T
    {
        Pas_de_limite = 0,
        Limite_sur_Tmax_et_Tmin = 1,
        Limite_sur_Tmax_ou_Tmin = 2,
    }
}
