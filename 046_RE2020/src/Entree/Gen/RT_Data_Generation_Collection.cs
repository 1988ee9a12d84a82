using RentaRo;
using RE2020.Entree.Gen;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Collection de générateurs
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generation_Collection")]
    public class RT_Data_Generation_Collection : RT_Data_Base_Collection 
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Generation_Collection()
            : base()
        {

        }

        /// <summary>
        /// Obtient la génération associée à l'index aIndice
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public new RT_Data_Generation this[int aIndice]
        {
            get
            {
                // The cast throws InvalidCastException if something other than a generation was
                // added through the base class. This indexer hides the base one only when the
                // caller holds this type.
                return (RT_Data_Generation)this.List[aIndice];
            }
        }

        /// <summary>
        /// Ajoute la génération à la collection
        /// </summary>
        /// <param name="aGeneration"></param>
        public new void Add(RT_Data_Generation aGeneration)
        {
            // Hides the base Add, so the typed check applies only when called through this class.
            base.Add(aGeneration);
        }
    }
}
