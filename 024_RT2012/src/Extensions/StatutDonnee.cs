namespace RT2012.Extensions
{
    /// <summary>
    /// Status of the performance data given for a generator: manufacturer matrices (1) or thermal
    /// characteristics from the pivot values (2).
    /// </summary>
    public enum StatutDonnee
    {
        CARACTERISTIQUES_CONSTRUCTEUR = 1,
        CARACTERISTIQUES_THERMIQUES = 2
    }
}
