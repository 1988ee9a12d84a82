/*
 * Internal heating programming modes 1 to 3: fixed clock, fixed clock with room control, or
 * optimiser.
 */
namespace RE2020
{
    internal enum E_Type_Pgrm_Ch { Horloge_Heure_Fixe = 1, Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2, Optimiseur = 3 }
}
