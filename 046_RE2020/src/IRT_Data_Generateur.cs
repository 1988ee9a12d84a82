using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// EXTENSION RT :  Générateur
    /// </summary>
    public interface IRT_Data_Generateur
    {

        /// <summary>
        /// Id du ballon parent si existant (ballon de production / stockage ou ballon d'appoint)
        /// </summary>
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Only Id_Parent_Production_Stockage can be set here; Index, Name and Rdim are read-only.
        /// </summary>
        public int Index { get; }

        public string Name { get; }

        public int Rdim { get; }
    }
}
