/*
 * Declares the contract for an output record tied to a solar-loop engine: a read-write
 * IMoteur_Boucle_Solaire reference and a read-write flag saying whether that association is made.
 */
using RE2020.Extensions.Boucle_Solaire;
using COMETH.Data.Traitement.Boucle_Solaire;
using COMETH.Moteur.Boucle_Solaire.Elements;
using COMETH.Data.Conteneur.Etape;
using RE2020.Extensions;
using RE2020.Data.Conteneur.Boucle_Solaire;
using RE2020.Extensions.Boucle_Solaire.Enumerations;
using RE2020.Utilitaires.Conteneur;

namespace COMETH.Data.Sortie.Gen.Data_Boucle_Solaire
{
    internal interface NORBEMEX_Data_Sortie_Boucle_Solaire
    {
        IMoteur_Boucle_Solaire Boucle_Solaire_Extension_Associe { get; set; }
        bool IsAssociatedToBoucleSolaireExtension { get; set; }
    }
}
