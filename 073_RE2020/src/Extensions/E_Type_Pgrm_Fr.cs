/*
 * Cooling programming modes 1 to 3. Value 3 differs from the heating list and means no clock.
 */
namespace RE2020.Extensions
{
    internal enum E_Type_Pgrm_Fr
    {
        Horloge_Heure_Fixe = 1,
        Horloge_Heure_Fixe_Avec_Contrôle_Ambiance = 2,
        Sans_Horloge = 3
    }
}
