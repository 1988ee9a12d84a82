
namespace RE2020
{
    /// <summary>
    /// B2nd comes from IMoteur_Element_Systeme_Connecte_Espace_Tampon. Id_Et holds the buffer-space
    /// id as an int.
    /// </summary>
    public interface IMoteur_Distribution_Groupe : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        // Flux de chauffage ou de refroidissement réceptionné par le système
        double Phi_Sys_2nd { get; }
        // ID de l'espace tampon
        int Id_Et { get; }

        // Initialisation de la distribution d'un groupe à partir de la base réseau
        // Pour augmenter les performances, séparer l'initialisation du réseau par emetteur de l'initialisation du réseau
        void Init();
        // Lance le calcul de la distribution
        void Calcul_Reseau();
    }
}
