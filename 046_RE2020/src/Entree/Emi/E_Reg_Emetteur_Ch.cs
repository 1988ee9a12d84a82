/*
 * Lists heating emitter regulation choices, implicitly numbered 0 to 5 in declaration order, so
 * Valeur_a_Saisir is both 0 and the default.
 */
namespace RE2020.Entree.Emi
{
    internal enum E_Reg_Emetteur_Ch
    {
        Valeur_a_Saisir,

        Couple_Reg_Emetteur_Sans_Arret_Total_Emission,

        Couple_Reg_Emetteur_Avec_Arret_Total_Emission,

        Emetteur_Elect_Direct_Avec_Regulation,

        Regulation_Terminale_Certifiee,

        Regulation_Termostatique_Certifiee
    }
}
