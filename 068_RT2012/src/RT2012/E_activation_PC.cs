// Brought from 046_RE2020 (E_activation_PC.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012
    {
    /// <summary>
    /// Activation PC (ou PCo) pour Ventilation
    /// </summary>
    public enum E_activation_PC
        {
        /// <summary>
        /// Desactive is 0, so an unset field reads as disabled.
        /// </summary>
        Desactive,
        Active
        }
    }
