// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Zone.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;

namespace COMETH
{
    /// <summary>
    /// Every collection here is exposed only as an IEnumerator, so callers can walk it but cannot
    /// add or remove items through this contract.
    /// </summary>
    public interface NORBEMEX_Zone:IObjetBase
    {
        // XZa4
        bool Is_Traversant {get;set;}

        // BC10
        double Hauteur_Zone {get;set;}

        // F22V3
        double Af_zone {get;set;}

        // F23V3
        double At_zone {get;set;}

        // F25V3
        double Azone {get;set;}

        // F24V3
        RT_Usage Usage {get;set;}
        IEnumerator<NORBEMEX_Groupe> IGroupe_iterator{get; } //DEBUT_210810

        IEnumerator<NORBEMEX_Data_Ventilation_Mecanique> IVentilation_Mecanique_Iterator { get; } //DEBUT_210810

        IEnumerator<NORBEMEX_Ventilation_Naturelle_Hybride> IVentilation_Naturelle_Hybride_Iterator { get; } //DEBUT_210810

        IEnumerator<NORBEMEX_Puits_Climatique> IPuits_Climatique_Iterator { get; } //DEBUT_210810

        /// <summary>
        /// Unlike the sibling enumerators, this one yields the concrete
        /// COMETH_Data_Puits_Hydraulique rather than an interface.
        /// </summary>
        IEnumerator<COMETH_Data_Puits_Hydraulique> IPuits_Hydraulique_Iterator { get; } //DEBUT_210810

        // B18
        NORBEMEX_Groupe Hall { get; } //DEBUT_210810

        COMETH.Typologie.Typologie_Base Typologie { get; } //DEBUT_210810
    }
}
