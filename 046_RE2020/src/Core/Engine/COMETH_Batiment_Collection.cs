/*
 * Holds a run's buildings and forwards three steps to each building in collection order: group
 * consumption initialisation, the consumed-energy balance and the imported-energy balance.
 */
#region Using Directives


#endregion
namespace RE2020.Core.Engine;

internal class COMETH_Batiment_Collection : COMETH_Collection_Base<COMETH_Batiment>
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
    /// Each building's imported balance reads the totals that this step sums, so this call comes
    /// first.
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
