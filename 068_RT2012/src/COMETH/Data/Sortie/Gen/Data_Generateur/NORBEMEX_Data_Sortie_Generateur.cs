using RT2012.Extensions;

namespace COMETH.Data.Sortie.Gen.Data_Generateur
{
    /// <summary>
    /// Tracks the pairing between an output generator and its extension engine, plus the
    /// generator's energy.
    /// </summary>
    public interface NORBEMEX_Data_Sortie_Generateur
    {
        /// <summary>
        /// Associe le moteur d'extension générateur au générateur
        /// </summary>
        IMoteur_Generateur Generateur_Extension_Associe {get;set;}

        /// <summary>
        /// Détermine si oui ou non le moteur d'extension a déjà été associé à ce générateur
        /// </summary>
        bool IsAssociatedToGenerateurExtension { get; set; }

        /// <summary>
        /// Energie associé au générateur
        /// </summary>
        RT_Types_Energies O_Id_En_Gen { get; set; }
    }
}
