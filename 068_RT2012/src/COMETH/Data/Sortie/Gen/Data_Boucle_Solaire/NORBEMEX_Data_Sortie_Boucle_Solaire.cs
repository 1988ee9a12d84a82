using RT2012.Extensions.Boucle_Solaire;

namespace COMETH.Data.Sortie.Gen.Data_Boucle_Solaire
{
    /// <summary>
    /// Tracks the pairing between an output solar loop and the extension engine bound to it.
    /// </summary>
    public interface NORBEMEX_Data_Sortie_Boucle_Solaire
    {
        /// <summary>
        /// Associe sa boucle solaire tampon par le moteur
        /// </summary>
        IMoteur_Boucle_Solaire Boucle_Solaire_Extension_Associe {get;set;}

        /// <summary>
        /// Détermine si oui ou non cette boucle solaire tampon a déjà été associée par un moteur d'extension
        /// </summary>
        bool IsAssociatedToBoucleSolaireExtension {get;set;}
    }
}
