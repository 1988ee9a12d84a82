using System;
using RE2020.GARTARADecoration;

namespace RE2020
{
    // Données de saisies initiales du générateur
    public interface NORBEMEX_Data_Generateur
    {
        /// <summary>
        /// The parent production or storage item is held as an int index, not a reference, so a
        /// lookup is needed to reach it.
        /// </summary>
        int Id_Parent_Production_Stockage { get; set; }
        int Index { get; set; }
        string Name { get; set; }
        int Rdim { get; set; }
        /// <summary>
        /// Downstream fluid and service mode are get-only in this base. NORBEMEX_Assemblage_Ballon
        /// hides Id_Fou_Gen with a settable copy.
        /// </summary>
        E_Id_Fluide Id_Fl_Aval { get;}
        // type d'utilisation : chauffage, refroidissement, ou ECS / groupement
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
    }
}
