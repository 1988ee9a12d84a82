using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// EXTENSION RT : Source Ballon de production / stockage RT_Data_Production_Stockage
    /// </summary>
    public interface IRT_Data_Source_Ballon_Appoint: IRT_Data_Generateur
    {
        /// <summary>
        /// Index and Name are declared again here, although IRT_Data_Generateur already declares
        /// members with these names.
        /// </summary>
        int Index { get; }

        string Name { get; }
    }
}
