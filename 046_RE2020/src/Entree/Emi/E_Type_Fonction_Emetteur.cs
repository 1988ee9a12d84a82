/*
 * Emitter functions with explicit values; Chaud_Froid equals 3, numerically Chaud_Uniquement |
 * Froid_Uniquement.
 */
namespace RE2020.Entree.Emi
{
    internal enum E_Type_Fonction_Emetteur
    {
        Emetteur_Desactive = 0,

        Chaud_Uniquement= 1,

        Froid_Uniquement= 2,

        Chaud_Froid= 3        
    }
}
