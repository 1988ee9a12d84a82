/*
 * Internal E group, 25 to 32, with names and values matching E_Type_Etude_Sensibilite. Its default
 * 0 has no member.
 */
namespace RE2020
{
    internal enum E_Type_Etude_Sensibilite_E
    {
        // E
        Impact_E_Sw_Baies_Aug = 25,
        Impact_E_Sw_Baies_Dim = 26,
        Impact_E_Transm_Lum_Global = 27,
        Impact_E_Valeurs_U = 28,
        Impact_E_Valeurs_Usp_Uap = 29,
        Impact_E_Inertie_Tres_Legere = 30,
        Impact_E_Inertie_Tres_Lourde = 31,
        Impact_E_Puiss_Eclair_Locaux = 32
    }
}
