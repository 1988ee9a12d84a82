using RentaRo;
using RE2020.BAC;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe décrivant un équipement de type chauffe-eau à thermodynamique sur ballon de base
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique")]
    public abstract class RT_Data_Source_Ballon_Base_Thermodynamique : RT_Data_Source_Ballon_Base, IData_Generateur_Thermodynamique, IRT_Data_Generateur
    {

        /// <summary>
        /// Indicateur de source amont (IMPORT HPSYS)
        /// </summary>
        public virtual int Id_Source_Amont { get; set; }


        /// <summary>
        /// ID_FL_AMONT
        /// </summary>
        [XmlIgnore]
        public virtual RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Subclasses must assign an RT_Data_Generateur_Thermodynamique to m_generateur first.
            // Otherwise the "as" cast yields null and this getter throws NullReferenceException.
            get => (this.m_generateur as RT_Data_Generateur_Thermodynamique).Id_Fl_Amont;
        }
    }
}
