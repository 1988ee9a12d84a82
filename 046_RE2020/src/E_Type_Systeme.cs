using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Type des Systèmes de Ventilation
    /// </summary>
    internal enum E_Type_Systeme
    {        
        /// <summary>
        /// Sans_objet is value 0, which is what an unset field holds.
        /// </summary>
        Sans_objet,

        SimpleFlux,

        DoubleFlux,

         Hybride
     }
}
