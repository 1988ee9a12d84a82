using System.Xml.Serialization;
using RE2020.Extensions;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe abstraite mère des différentes classes de donnée de générateur.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RE2020.Entree.Gen.RT_Data_Generateur")]
    public abstract class RT_Data_Generateur : RT_Data_Objet_Base,IRT_Data_Generateur
    {
        /// <summary>
        /// Indice du dimmensionnement identique du générateur.
        /// </summary>
        public abstract int Rdim
        {
            // Each subclass stores its own value. The subclasses shown declare Min = "1" but do
            // not enforce it.
            get;
            set;
        }

        /// <summary>
        /// XmlIgnore keeps this out of the XML, so after deserialization it holds its default 0
        /// until something sets it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Constructeur par défaut.
        /// </summary>
        protected RT_Data_Generateur()
        {
        }
    }
}
