namespace RE2020
{
    /// <summary>
    /// EXTENSION RE2020 : Identification de l'itération en cours du postraitement
    /// </summary>
    public interface IRT_Data_PostTraitement
    {
        /// <summary>
        /// Both can be set, so each post-processing iteration can be identified in turn.
        /// </summary>
        int Index { get; set; }

        string Name { get; set; }
    }
}
