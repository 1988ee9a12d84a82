using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Interface pour les données de base des espaces tampons
    /// </summary>
    public interface IRT_Data_Espace_Tampon
    {
        /// <summary>
        /// Read-only base data: index and name only.
        /// </summary>
        int Index { get; }
        string Name { get; }
    }
}
