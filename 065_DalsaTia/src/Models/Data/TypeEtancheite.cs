using SoltaRix;

namespace DalsaTia.Models.Data
{
    /// <summary>
    /// Airtightness class of the ductwork (read from Batiment.txt); Defaut when none is given.
    /// </summary>
    public enum TypeEtancheite
    {
        [DisplayText("Défaut")]
        Defaut = 0,
        [DisplayText("Classe A")]
        ClasseA = 1,
        [DisplayText("Classe B")]
        ClasseB = 2,
        [DisplayText("Classe C")]
        ClasseC = 3,
    }
}
