using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// Masque de paroi opaque ou colllecteur solaire
    /// </summary>
    public interface IRT_Data_Masque
    {
        /// <summary>
        /// This interface carries only Index and Name, with no mask geometry.
        /// </summary>
        int Index { get; }
        string Name { get; }
    }
}
