/*
 * Internal copy of the B group, 0 to 12, with the same names and values as in
 * E_Type_Etude_Sensibilite, so casts through int keep the member name.
 */
namespace RE2020
{
    internal enum E_Type_Etude_Sensibilite_B
    {
        // B
        Impact_Permea_MI = 0,
        Impact_Permea_LC = 1,
        Impact_Permea_Tertiaire = 2,
        Impact_Apport_Sw_Sp_Aug = 3,
        Impact_Apport_Sw_Sp_Dim = 4,
        Impact_Apport_Sw_Ap_Aug = 5,
        Impact_Apport_Sw_Ap_Dim = 6,
        Impact_Facteur_Tt_Lum = 7,
        Impact_Valeurs_U = 8,
        Impact_Valeur_Usp_Uap = 9,
        Impact_Valeurs_Ponts_Th = 10,
        Impact_Inertie_Tres_Legere = 11,
        Impact_Inertie_Tres_Lourde = 12,
    }
}
