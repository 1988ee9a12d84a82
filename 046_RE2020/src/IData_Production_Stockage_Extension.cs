using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V production-storage system. The pre-processing fills its
    /// generator/exchanger/tank assemblies.
    /// </summary>
    public interface IData_Production_Stockage_Extension : IRT_Data_Production_Stockage, NORBEMEX_Data_Generateur, IData_Extension
    {
        List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
    }
}
