/*
 * Heating programming modes numbered 1 to 3. The enum is internal by default and carries no XML
 * attributes.
 */
namespace RE2020.Extensions
{
    enum E_Type_Pgrm_Ch
    {
        Horloge_Heure_Fixe = 1,
        Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2,
        Optimiseur = 3
    }
}
