/*
 * Internal four-mode enum from 1 to 4, running from sun tracking to always closed.
 */
namespace RE2020
{
    internal enum E_Type_GPM_SV { Sun_Tracking = 1, Manuel_Lame_Fixe = 2, Automatique_45 = 3, Toujours_Ferme = 4 }
}
