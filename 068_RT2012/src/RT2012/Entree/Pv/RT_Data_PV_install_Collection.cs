/*
 * Typed list of RT_Data_PV_install entries, one per installation, with a casting indexer and an
 * Add over the base collection's List.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;

namespace RT2012.Entree.Pv
{
    [ProgId("RT2012.Entree.Pv.RT_Data_PV_install_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_PV_install_Collection : RT_Data_Base_Collection
    {
        #region Construct / Destruct

        public RT_Data_PV_install_Collection()
            : base()
        {
        }


        ~RT_Data_PV_install_Collection()
        {

        }

        #endregion

        #region Public properties

        /// <summary>
        /// Returns by list position, not by any value held in the item; positions out of range fail
        /// in the underlying List.
        /// </summary>
        public RT_Data_PV_install this[int aIndice]
        {
            get
            {
                return (RT_Data_PV_install)this.List[aIndice];
            }
        }
        #endregion

        #region Collection Management function
        /// <summary>
        /// Appends in order; nothing stops the same installation from being added twice.
        /// </summary>
        public void Add(RT_Data_PV_install aPVInstall)
        {
            this.List.Add(aPVInstall);
        }
        #endregion
    }
}
