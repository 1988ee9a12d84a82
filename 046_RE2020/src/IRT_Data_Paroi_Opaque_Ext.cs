using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// Cette extension permet de rajouter des masques solaires aux parois exterieures de la cave (Paroi_Opaque_Ext_Cave)
    /// </summary>
    public interface IRT_Data_Paroi_Opaque_Ext
    {
        int Index { get; }
        string Name { get; }
        
        /// <summary>
        /// This has only a getter, so callers use the exposed collection and cannot replace it.
        /// </summary>
        public Data_Masque_Collection Masque_Collection { get; }
    }
}
