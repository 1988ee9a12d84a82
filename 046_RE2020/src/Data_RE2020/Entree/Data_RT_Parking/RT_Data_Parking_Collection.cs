/*
 * Typed list of parking areas built on RT_Data_Base_Collection. Add appends a RT_Data_Parking to
 * the inherited List, and the indexer casts the stored entry back; an entry of another type in
 * List makes that cast throw InvalidCastException.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using RentaRo;

namespace RE2020.Data_RE2020.Entree.Data_RT_Parking
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Parking_Collection")]
    public class RT_Data_Parking_Collection : RT_Data_Base_Collection
    {
        #region Construction / Destruction
        public RT_Data_Parking_Collection()
            : base() { }

        ~RT_Data_Parking_Collection() { }
        #endregion

        #region Public

        #region Opérateurs
        public RT_Data_Parking this[int aIndice] { get { return (RT_Data_Parking)List[aIndice]; } }
        #endregion

        #region Méthodes
        public void Add(RT_Data_Parking aParking) { List.Add(aParking); }
        #endregion

        #endregion
    }
}
