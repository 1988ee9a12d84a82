// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_MonoPoste.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;
namespace COMETH
{
    /// <summary>
    /// Common base for single-station thermodynamic generator data. It adds upstream-source, group
    /// and seasonal hot-water settings to the common generator data and implements both the
    /// thermodynamic and RT generator interfaces. Subclasses add value matrices and temperature
    /// limits.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_MonoPoste : COMETH_Data_Generateur, IData_Generateur_Thermodynamique, IRT_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_MonoPoste()
        {

        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public int Id_Parent_Production_Stockage { get; set; }
        public int Id_Source_Amont { get; set; }
        public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }
        /// <summary>
        /// Nb_Temp_Amont and Val_Temp_Amont are set separately; nothing here keeps the count equal
        /// to the array length, and the array starts null.
        /// </summary>
        public int Nb_Temp_Amont { get; set; }
        public double[] Val_Temp_Amont { get; set; }
        public int Id_Groupe { get; set; }
        /// <summary>
        /// Starts as Annuel, like the heat-network generator data.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

    }
}
