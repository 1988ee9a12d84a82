/*
 * Declares the intergroup grey-water drainage distribution as a subclass of
 * RT_Data_Distribution_Evacuation_EG that adds no members, so it carries the same drain lengths,
 * lift-pump power and exchanger. A collection of such distributions is also declared, backed by
 * the base collection's List.
 */
namespace RE2020.Entree.Dis
{
    using RentaRo;
    using RentaRo.Entities;
    using RE2020.Entree;
    using RE2020.Entree.Emi;
    using RE2020.Processors.Services;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Evacuation_EG_Intergroupe")]
    public class RT_Data_Distribution_Evacuation_EG_Intergroupe : RT_Data_Distribution_Evacuation_EG
    {
        public RT_Data_Distribution_Evacuation_EG_Intergroupe()
        {
        }
    }

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Intergroupe_Evacuation_EG_Intergroupe_Collection")]
    public class RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Reads come back typed as the base RT_Data_Distribution_Evacuation_EG while Add only
        /// accepts the intergroup subclass, so cast the result to use it as the subclass.
        /// </summary>
        new public RT_Data_Distribution_Evacuation_EG this[int aIndice]
        {
            get => (RT_Data_Distribution_Evacuation_EG)List[aIndice];
        }
        public void Add(RT_Data_Distribution_Evacuation_EG_Intergroupe aDistributionIntergroupeEvacuationEG)
        {
            List.Add(aDistributionIntergroupeEvacuationEG);
        }
        #region Constructors/Destructors
        public RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection() { }
        ~RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection() { }
        #endregion Constructors/Destructors
    }
}
