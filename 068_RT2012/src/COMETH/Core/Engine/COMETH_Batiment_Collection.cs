// Brought from 046_RE2020 (Core/Engine/COMETH_Batiment_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Gen.Parking;
#region Using Directives


#endregion
namespace COMETH;

/// <summary>
/// Each method passes one step of the energy balance to every building in collection order. Nothing
/// is gathered here, so the per-building results stay on the buildings themselves.
/// </summary>
public class COMETH_Batiment_Collection : COMETH_Collection_Base<COMETH_Batiment>
{
    #region Constructors

    public COMETH_Batiment_Collection()
    {
    }

    #endregion
    #region Public Methods

    public void Init_Conso_Gr()
    {
        foreach (COMETH_Batiment COMETH_Batiment in this)
        {
            COMETH_Batiment.Init_Conso_Gr();
        }
    }

    /// <summary>
    /// Every building receives the same parking collection unchanged, so each one sees the whole
    /// set rather than a share of it.
    /// </summary>
    public void Bilan_Energies_Consommees(COMETH_Parking_Collection Parking_Collection)
    {
        foreach (COMETH_Batiment COMETH_Batiment in this)
        {
            COMETH_Batiment.Bilan_Energies_Consommees(Parking_Collection);
        }
    }

    public void Bilan_Energies_Importees()
    {
        foreach (COMETH_Batiment COMETH_Batiment in this)
        {
            COMETH_Batiment.Bilan_Energies_Importees();
        }
    }

    #endregion
}
