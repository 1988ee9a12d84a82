/*
 * Typed list of RT_Data_Ventilation_Naturelle_Hybride items, adding a casting indexer and an Add
 * over the base collection's List. Unlike the mechanical ventilation collection, it has no custom
 * XML handling and no Index-based lookup.
 */
using System.Collections.Generic;
using RT2012.Extensions;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;

namespace RT2012.Entree.Ven
{
    [ProgId("RT2012.Entree.Ven.RT_Data_Ventilation_Naturelle_Hybride_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Ventilation_Naturelle_Hybride_Collection : RT_Data_Base_Collection
    {
        #region Protected fields

        #endregion

        #region Constructs

        public RT_Data_Ventilation_Naturelle_Hybride_Collection()
            : base()
        {

        }
        ~RT_Data_Ventilation_Naturelle_Hybride_Collection()
        {

        }
        #endregion
        #region Public properties
        /// <summary>
        /// Lookup by list position; the cast assumes each stored item is of this one concrete type,
        /// and any other type raises InvalidCastException.
        /// </summary>
        public RT_Data_Ventilation_Naturelle_Hybride this[int aIndice]
        {
            get
            {
                return (RT_Data_Ventilation_Naturelle_Hybride)this.List[aIndice];
            }
        }

        #endregion
        #region Public function

        /// <summary>
        /// Appends without a duplicate check.
        /// </summary>
        public void Add(RT_Data_Ventilation_Naturelle_Hybride aVentilation)
        {
            this.List.Add(aVentilation);
        }

        #endregion
    }
}
