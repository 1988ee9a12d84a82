// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Photovoltaique_NORT.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
#pragma warning disable CS0108
namespace COMETH
{
    /// <summary>
    /// Défini l'interface de calcul des données photovoltaiques
    /// </summary>
    public interface NORBEMEX_Photovoltaique_NORT : IObjetBase
    {
		/// <summary>
		/// With CS0108 silenced, a member here that shares a name with one in IObjetBase hides it
		/// without a warning; access through IObjetBase reaches the base member.
		/// </summary>
		int annee { get; set; }
        double Spv { get; set; }	// Surface Totale PV - Totalize - Conf Horiz normitalive
        double Qpv { get; set; }	// Puissance caractéristique Champ PV
		// Coefficients
		double nu_conv { get; set; }	// Convertisseur
		double nu_ombr { get; set; }	// Ombrages éloignés 'portrait'
		double nu_ond { get; set; }     // Ondulation
		double nu_int { get; set; }  // Intégration intérieure
		double nu_cabl { get; set; }	// Câblage
		int Id_Ori { get; set; }
        double NOCT { get; set; }	// Nomin. Opérating Cell Temperature
        double Ct { get; set; }		// Correction technologique
    }
}
