/*
 * Typed list of RT_Data_Capteur_PV, the modules attached to one inverter, adding a casting indexer
 * and an Add over the base collection's List.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;



namespace RT2012.Entree.Pv
{
    /// <summary>
    /// Collection de capteurs PV
    /// </summary>
    [ProgId("RT2012.Entree.Pv.RT_Data_Capteur_PV_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Capteur_PV_Collection : RT_Data_Base_Collection
    {
        #region Construct / Destruct

        public RT_Data_Capteur_PV_Collection()
            : base()
        {
        }

        ~RT_Data_Capteur_PV_Collection()
        {

        }

        #endregion

        #region Public properties

        /// <summary>
        /// Casts the stored item back to RT_Data_Capteur_PV. An index outside the list fails in the
        /// underlying List, and a stored item of another type raises InvalidCastException.
        /// </summary>
        public RT_Data_Capteur_PV this[int aIndice]
        {
            get
            {
                return (RT_Data_Capteur_PV)this.List[aIndice];
            }
        }

        #endregion

        #region Collection Management function

        /// <summary>
        /// Appends at the end with no duplicate check, so the new item's position is the previous
        /// Count.
        /// </summary>
        public void Add(RT_Data_Capteur_PV aCapteurPV)
        {
            this.List.Add(aCapteurPV);
        }
        #endregion
    }
}
