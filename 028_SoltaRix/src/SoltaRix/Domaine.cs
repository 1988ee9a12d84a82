namespace SoltaRix
{
    /// <summary>
    /// Starts at 1, so default(Domaine) equals 0 and shows as "0".
    /// </summary>
    public enum Domaine
    {
        [DisplayText("Maison individuelle")]
        MaisonIndividuelle = 1,
        [DisplayText("Collectif")]
        Collectif = 2,
        [DisplayText("Tertiaire")]
        Tertiaire = 3,
    }
}
