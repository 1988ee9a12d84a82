using RE2020.Extensions;
using RE2020.Extensions.PlugOut;
using System.Xml.Serialization;
using exchange = RentaRo.RentaRo_Export_Import;
using extensions = RE2020.Extensions;
using typologie = RE2020.Typologie;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;
using RE2020.CCTP.DataSet;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Abstract thermodynamic backup source for a storage tank, exported through MEF as
    /// IRT_Data_Source_Ballon_Appoint. Id_Fl_Amont is not written to XML; it is read from
    /// m_generateur cast to RT_Data_Generateur_Thermodynamique and throws NullReferenceException
    /// when m_generateur is of another type.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Appoint_Thermodynamique")]
    [Export(typeof(IRT_Data_Source_Ballon_Appoint))]
    [XmlRoot("Source_Ballon_Appoint_Thermodynamique")]
    [DataContract()]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Thermodynamique))]
    public abstract class RT_Data_Source_Ballon_Appoint_Thermodynamique : RT_Data_Source_Ballon_Appoint
    {
        /// <summary>
        /// Première colonne de la collection, est l'indice de la ligne. Si 0, pas de générateur thermodynamique
        /// </summary>
        public virtual int Id_Source_Amont
        {
            // Per the summary, 0 means no thermodynamic generator. No range check is made here.
            get;
            set;
        }


        /// <summary>
        /// Identifiant du fluide amont servant au calcul Gene Appoint de la consommation du dispositif de climatisation PAC tertiaire
        /// </summary>
        [XmlIgnore()]
        public virtual RT_Id_Fl_Amont Id_Fl_Amont { get { return (m_generateur as RT_Data_Generateur_Thermodynamique).Id_Fl_Amont; } }
    }
}
