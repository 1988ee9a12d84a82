/*
 * Contracts for envelope and system elements connected to a buffer space, each exposing settable
 * coefficients per element.
 */
namespace RE2020.Extensions.EspaceTampon
{
    public interface IMoteur_Element_Enveloppe_Connecte_EspaceTampon
    {
        double Bther { get; set; }

        double Becl { get; set; }

        double Bsol { get; set; }
    }

    public interface IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        double B2nd { get; set; }

    }
}
