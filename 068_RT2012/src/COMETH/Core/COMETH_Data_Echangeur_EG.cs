// Brought from 046_RE2020 (Core/COMETH_Data_Echangeur_EG.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Heat-exchanger record. It implements no COMETH interface and sets no record name.
    /// </summary>
    public class COMETH_Data_Echangeur_EG : COMETH_Data_Input_Base
    {
        public E_Statut_Efficacite_Recuperateur Statut_Efficacite_Recuperateur { get; set; }
        public double Efficacite_Echangeur_fixe { get; set; }
        public double Ctrans { get; set; }
        public int Id_Gen { get; set; }
    }
}
