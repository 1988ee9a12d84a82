/*
 * Typed list of RT_Data_Eclairage. Add stores each item in the base List, and the new indexer
 * casts it back, throwing InvalidCastException if another type reached List through the base
 * class.
 */
namespace RE2020.Entree.Ecl
{
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [global::System.Runtime.InteropServices.ProgId("RE2020.Entree.Ecl.RT_Data_Eclairage_Collection")]
    public class RT_Data_Eclairage_Collection : RT_Data_Base_Collection
    {
        public new RT_Data_Eclairage this[int aIndice] => (RT_Data_Eclairage)List[aIndice];

        public RT_Data_Eclairage_Collection()
        {
        }

        ~RT_Data_Eclairage_Collection()
        {
        }

        public void Add(RT_Data_Eclairage aEclairage)
        {
            List.Add(aEclairage);
        }
    }
}
