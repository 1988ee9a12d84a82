using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Interface d'emission de rafraichissement sur les surfaces de plancher 
    /// </summary>
    public interface IRT_Data_Emission_Rafraichissement_Direct
    {
        /// <summary>
        /// Every member here is settable, unlike the read-only distribution data interfaces.
        /// </summary>
        int Index { get; set; }
        string Name { get; set; }
        int Id_dist { get; set; }
        double Pem_conv { get; set; }
    }
}
