/*
 * Numbers four lighting control modes from 0, ranging from a plain manual switch to fully
 * automatic on and off.
 */
namespace COMETH.Moteur.Ecl.Eclairage
{
    

    /// <summary>
    /// Type de gestion d'éclairage
    /// </summary>
    internal enum E_Gest_Ecl
    {
        Interrupteur_manuel = 0,
        Interrupteur_manuel_et_programmation_horaire = 1,
        Marche_et_arret_automatiques = 2,
        Marche_manuelle_arret_automatique = 3,
    }

    }
