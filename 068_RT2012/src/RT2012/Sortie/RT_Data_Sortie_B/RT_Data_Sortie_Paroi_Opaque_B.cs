/*
 * Holds one opaque-wall output value, Bther, on top of what RT_Data_Sortie_Base supplies, and
 * exposes the class to COM clients.
 */
using System.Xml.Serialization;

using COMETH.Moteur.Constantes;



namespace RT2012.Sortie.RT_Data_Sortie_B
{
    /// <summary>
    /// AutoDual has COM generate a dual interface over the public members, and the ProgId lets COM
    /// clients create the class by name.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgIdAttribute("RT2012.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Paroi_Opaque_B")]
    public class RT_Data_Sortie_Paroi_Opaque_B : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Only runs the base constructor, so Bther stays 0 until set.
        /// </summary>
        public RT_Data_Sortie_Paroi_Opaque_B()
            : base()
        {
        }

        /// <summary>
        /// Ponts thermiques (Thr)
        /// </summary>
        public double Bther { get; set; }
    }
}
