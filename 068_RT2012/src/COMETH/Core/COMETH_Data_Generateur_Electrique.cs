// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Electrique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;
namespace COMETH
{
    public class COMETH_Data_Generateur_Electrique : COMETH_Data_Generateur
    {
        /// <summary>
        /// Hides the base Id_Saisonnier_ECS. Both start at Annuel but are stored separately.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public COMETH_Data_Generateur_Electrique()
        {
            m_Name = "generateur";
        }
    }
}
