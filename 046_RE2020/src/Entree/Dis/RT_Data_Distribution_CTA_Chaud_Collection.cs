/*
 * Stores heating air-handling-unit distributions in the base collection's List, where Add appends
 * one at the end and the indexer casts the item at a zero-based position back to this type. A read
 * throws if the position is out of range or the slot holds another type.
 */
namespace RE2020.Entree.Dis
{
    using RentaRo;
    using RentaRo.Entities;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_CTA_Chaud_Collection")]
    public class RT_Data_Distribution_CTA_Chaud_Collection : RT_Data_Base_Collection
    {
        new public RT_Data_Distribution_CTA_Chaud this[int aIndice]
        {
            get => (RT_Data_Distribution_CTA_Chaud)List[aIndice];
        }
        public void Add(RT_Data_Distribution_CTA_Chaud aDistributionCTAChaud)
        {
            List.Add(aDistributionCTAChaud);
        }
        #region Constructors/Destructors
        public RT_Data_Distribution_CTA_Chaud_Collection() { }
        ~RT_Data_Distribution_CTA_Chaud_Collection() { }
        #endregion Constructors/Destructors
    }
}
