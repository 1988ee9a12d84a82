/*
 * Holds two real heat-transfer coefficients, Usp_Reel and Uap_Reel in W/(m².K), as a COM-visible
 * output record derived from RT_Data_Sortie_Base.
 */
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RE2020.Sortie.RT_Data_Sortie_B
{
    /// <summary>
    /// AutoDual exposes the public properties to COM clients through a dual interface, reachable
    /// under the ProgId below.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Baie_B")]
    public class RT_Data_Sortie_Baie_B : RT_Data_Sortie_Base
    {
        #region Constructeurs et destructeurs

        public RT_Data_Sortie_Baie_B()
        {
        }
        ~RT_Data_Sortie_Baie_B()
        {
        }

        #endregion Constructeurs et destructeurs

        #region Propriétés
        /// <summary>
        /// Usp_Reel -  [W.(m2.K)]-1
        /// </summary>
        public double Usp_Reel { get; set; }

        /// <summary>
        /// Uap_Reel - [W.(m2.K)]-1
        /// </summary>
        public double Uap_Reel { get; set; }

        #endregion Propriétés

    }
}
