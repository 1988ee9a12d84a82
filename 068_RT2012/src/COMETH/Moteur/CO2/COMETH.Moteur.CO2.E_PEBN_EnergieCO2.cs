/*
 * Numbers eleven energy kinds from 0 to 10, splitting wood into granules, logs and chips, each
 * with a _poel variant.
 */
using COMETH.Moteur;
using COMETH.Moteur.CO2;

namespace COMETH.Moteur.CO2
{
    

    internal enum E_PEBN_EnergieCO2
    {
        Gaz = 0,
        Fioul = 1,
        Charbon = 2,
        Bois_granules = 3,
        Bois_buches = 4,
        Bois_plaquettes = 5,
        Bois_granules_poel = 6,
        Bois_buches_poel = 7,
        Bois_plaquettes_poel = 8,
        Electricite = 9,
        Reseau_de_chaleur = 10,
    }

    }
