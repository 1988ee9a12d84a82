/*
 * Typed list of RT_Data_PCAD built on RT_Data_Base_Collection. The indexer and Add hide the base
 * members with new instead of overriding them, so they apply only through this type.
 */
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace RT2012.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_PCAD_Collection")]
    public class RT_Data_PCAD_Collection : RT2012.RT_Data_Base_Collection
    {

        public RT_Data_PCAD_Collection()
            : base()
        {
        }

        ~RT_Data_PCAD_Collection()
        {

        }

        public new RT_Data_PCAD this[int aIndice]   // Indexeur
        {
            // The cast throws InvalidCastException if the underlying list holds an item of another
            // type.
            get { return ((RT_Data_PCAD)List[aIndice]); }
        }

        public new void Add(RT_Data_PCAD aPCAD)
        {
            List.Add(aPCAD);
        }
    }
}
