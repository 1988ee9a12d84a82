namespace RE2020
{
    /// <summary>
    /// Joins the buffer-space contract with the extension lifecycle. One implementing class must
    /// provide Init/Run and also Initialise/Init_OnNewHour/Termine.
    /// </summary>
    public interface IMoteur_Espace_Tampon_Extension : IMoteur_Espace_Tampon, IMoteur_Extension
    {
        /// <summary>
        /// Settable, so the input data can be assigned after construction.
        /// </summary>
        NORBEMEX_Data_Espace_Tampon Data { get; set; }
    }

    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    public interface IMoteur_Espace_Tampon_Extension_Metadata
    {
        /// <summary>
        /// Only a read-only type-name string is exposed.
        /// </summary>
        string DataType { get; }
    }
}
