using RentaRo;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Buffer-space engine supplied as an extension. Its input data is carried by Data.
    /// </summary>
    public interface IMoteur_Espace_Tampon_Extension: IMoteur_Espace_Tampon, IMoteur_Extension
    {
        /// <summary>
        /// Porte les données utilisées par le moteur espace tampon
        /// </summary>
        NORBEMEX_Data_Espace_Tampon Data { get; set; }
    }

    /// <summary>
    /// Metadata that tells which data type an extension handles.
    /// </summary>
    public interface IMoteur_Espace_Tampon_Extension_Metadata
    {
        string DataType { get; }
    }
}
