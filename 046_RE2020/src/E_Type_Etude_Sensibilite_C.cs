/*
 * Internal set that repeats the B members 0 to 12 and the C members 13 to 24, then adds 33 and 34.
 * It leaves out 25 to 32 and 35 to 36. Every name and value matches E_Type_Etude_Sensibilite.
 */
namespace RE2020
{
    internal enum E_Type_Etude_Sensibilite_C
    {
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


        // C
        Impact_Ventilation_Classe_B = 13,
        Impact_Ventilation_Amelio = 14,
        Impact_Ventilation_Penal = 15,
        Impact_Classe_Varia_Spa_Chaud = 16,
        Impact_Reseau_Distrib_Chauff = 17,
        Impact_Classe_Varia_Spa_Froid = 18,
        Impact_Reseau_Distrib_Froid = 19,
        Impact_Eclairage_Locaux = 20,
        Impact_ECS_Perte_UAs = 21,
        Impact_Reseau_ECS = 22,
        Impact_Surf_Capteur_Sol_Aug = 23,
        Impact_Surf_Capteur_Sol_Dim = 24,


        /// <summary>
        /// The values jump from 24 to 33 so these two keep the numbers they have in
        /// E_Type_Etude_Sensibilite.
        /// </summary>
        Impact_Scenario_Pessimiste = 33,
        Impact_Scenario_Optimiste = 34
    }
}
