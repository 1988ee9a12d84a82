/*
 * Three internal enum members; no serialization attributes, so values are 0-2.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    enum E_Type_Fonct_VMC_DF_Thermo
    {
        SansObjet,
        Chauffage_seul,
        Chauffage_Refroidissement
    }
}
