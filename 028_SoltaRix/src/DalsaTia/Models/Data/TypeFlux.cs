using SoltaRix;

namespace DalsaTia.Models.Data
{
    /// <summary>
    /// No 0, so default(TypeFlux) is not a named member; 2 is supply only (second digit of the
    /// flux code in Batiment.txt).
    /// </summary>
    public enum TypeFlux
    {
        [DisplayText("Simple flux")]
        SimpleFlux = 1,
        [DisplayText("Insufflation")]
        Insufflation = 2,
        [DisplayText("Double flux")]
        DoubleFlux = 3,
        [DisplayText("Insufflation par ouvertures")]
        InsufflationOuverture = 4,
        [DisplayText("Insufflation par fenêtres")]
        InsufflationFentre = 5,
    }
}
