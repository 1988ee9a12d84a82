using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Regulation data of an inter-group heating network: the secondary (group) heating
    /// distributions it serves.
    /// </summary>
    public interface NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud : NORBEMEX_Data_Base
    {
        List<NORBEMEX_Data_Distribution_Groupe_Chaud> Dist_Second_Chaud_Collection { get; set; }
        IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> IDist_Second_Chaud_iterator { get; }
    }
}
