/*
 * Abstract base for thermodynamic generators: subclasses must supply the get-only Id_Fl_Amont,
 * which XmlSerializer skips because of XmlIgnore, while Id_Source_Amont is a stored virtual int
 * that subclasses may override.
 */
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    //Provient de RT_Data_Gen_Thermodynamique
    [ClassInterface(ClassInterfaceType.AutoDual),
    ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique")]
    public abstract class RT_Data_Generateur_Thermodynamique : RT_Data_Generateur, IData_Generateur_Thermodynamique
    {
        #region "Getter/Setter"
        [XmlIgnore]
        public abstract RT_Id_Fl_Amont Id_Fl_Amont { get; }

        public virtual int Id_Source_Amont { get; set; }

        #endregion
    }
}
