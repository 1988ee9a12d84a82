/*
 * Internal cooling programming modes 1 to 3, where the third has no clock.
 */
namespace RE2020
{
    internal enum E_Type_Pgrm_Fr { Horloge_Heure_Fixe = 1, Horloge_Heure_Fixe_Avec_Contrôle_Ambiance = 2, Sans_Horloge = 3 }
}
