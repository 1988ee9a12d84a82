using RE2020.GARTARADecoration;
using RE2020.ObjectManager;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Donnée technique générale d'un générateur de n'importe quel type.
    /// </summary>
    public abstract class RT_Data_Generateur : RT_Data_Objet_Base, IRT_Data_Generateur
    {
        /// <summary>
        /// Rdim = nombre de générateurs identiques en parallèle.
        /// </summary>
        public abstract int Rdim { get; set; }

        /// <summary>
        /// Id du producteur parent auquel appartient ce générateur.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
    }

}
