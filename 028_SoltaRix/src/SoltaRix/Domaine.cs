namespace SoltaRix
{
    /// <summary>
    /// Starts at 1 (Inconnu is 0, the default). The first digit of a Batiment.txt flux code is
    /// cast to it: 1 dwellings (Logements), 3 tertiary.
    /// </summary>
    public enum Domaine
    {
        [DisplayText("Inconnu")]
        Inconnu = 0,
        [DisplayText("Maison individuelle")]
        MaisonIndividuelle = 1,
        [DisplayText("Collectif")]
        Collectif = 2,
        [DisplayText("Tertiaire")]
        Tertiaire = 3,
        [DisplayText("Logements")]
        Logements = MaisonIndividuelle,
        [DisplayText("Hôtellerie")]
        Hotellerie = 4,
        [DisplayText("G6")]
        G6 = 5,
        [DisplayText("Neuf")]
        Neuf = 6,
        [DisplayText("Rénové")]
        Rénové = 7,
        [DisplayText("Hygro A")]
        HygroA = 8,
        [DisplayText("Hygro B")]
        HygroB = 9,
    }
}
