using System.Collections.Generic;
using System.Runtime.InteropServices;






namespace RT2012.Entree.Ecl
{
    /// <summary>
    /// COM-visible, index-based collection of lighting inputs.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Ecl.RT_Data_Eclairage_Collection")]
    public class RT_Data_Eclairage_Collection :RT_Data_Base_Collection
    {
        public RT_Data_Eclairage_Collection()
        {
        }

        ~RT_Data_Eclairage_Collection()
        {
        }
        /// <summary>
        /// Accède à un élément de la collection en fonction de son indice dans liste
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public RT_Data_Eclairage this[int aIndice]
        {
            // Cast assumes every stored item is a RT_Data_Eclairage; an item of another type added
            // through the base List throws InvalidCastException here. An out-of-range index
            // throws.
            get { return (RT_Data_Eclairage)List[aIndice]; }
        }

        /// <summary>
        /// Ajoute un élément à la collection
        /// </summary>
        /// <param name="aEclairage"></param>
        public void Add(RT_Data_Eclairage aEclairage)
        {
            // No null or duplicate check; the same instance can be added twice.
            List.Add(aEclairage);
        }
    }
}
