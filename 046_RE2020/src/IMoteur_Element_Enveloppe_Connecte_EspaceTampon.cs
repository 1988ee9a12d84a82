
namespace RE2020
{
    /// <summary>
    /// Three separate coefficients, each settable.
    /// </summary>
    public interface IMoteur_Element_Enveloppe_Connecte_EspaceTampon
    {
        // Perte vers l'espace tampon
        double Bther { get; set; }
        // Bande limite de la ZC
        double Becl { get; set; }
        // Zone tampon solarisée
        double Bsol { get; set; }

    }
}
