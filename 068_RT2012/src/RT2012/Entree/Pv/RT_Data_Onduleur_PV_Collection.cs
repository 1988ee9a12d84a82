/*
 * Typed list of RT_Data_Onduleur_PV, the inverters of one PV installation, adding a casting
 * indexer and an Add over the base collection's List.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;

namespace RT2012.Entree.Pv
{
    [ProgId("RT2012.Entree.Pv.RT_Data_Onduleur_PV_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Onduleur_PV_Collection : RT_Data_Base_Collection
    {
        #region Constructs

        public RT_Data_Onduleur_PV_Collection()
            : base()
        {
        }

        ~RT_Data_Onduleur_PV_Collection()
        {

        }

        #endregion

        #region Public properties

        /// <summary>
        /// Lookup by position: both the cast back to RT_Data_Onduleur_PV and the range check happen
        /// on the underlying List.
        /// </summary>
        public RT_Data_Onduleur_PV this[int aIndice]
        {
            get
            {
                return (RT_Data_Onduleur_PV)this.List[aIndice];
            }
        }

        #endregion

        #region Collection Management function

        /// <summary>
        /// Appends without checking for duplicates.
        /// </summary>
        public void Add(RT_Data_Onduleur_PV aOnduleurPV)
        {
            this.List.Add(aOnduleurPV);
        }
        #endregion
    }
}
