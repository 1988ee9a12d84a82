using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RE2020.Sortie.RT_Data_Sortie_B
{
    /// <summary>
    /// Page 1240/1452 - Méthode de calcul RE2020
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Paroi_Opaque_B")]

    public class RT_Data_Sortie_Paroi_Opaque_B : RT_Data_Sortie_Base
    {
        #region Constructeurs

        /// <summary>
        /// Kept public and parameterless because XmlSerializer and COM activation through the
        /// ProgId both construct the class this way.
        /// </summary>
        public RT_Data_Sortie_Paroi_Opaque_B()
        {
        }
        #endregion Constructeurs

        #region Propriétés
        /// <summary>
        /// Coefficient de transmission surfacique linéique du pont thermique linéique de la paroi [W/(m².K)]
        /// </summary>
        public double Bther { get; set; }
        #endregion Propriétés
    }
}
