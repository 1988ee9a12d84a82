using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Fonction du primaire
    /// </summary>
    public enum E_Fonction_Prim
    {
        /// <summary>
        /// Primary network function: hot is 1 and cold is 2, and there is no 0 value.
        /// </summary>
        Reseau_Intergroupe_Chaud = 1,

        Reseau_Intergroupe_Froid = 2
    }
}
