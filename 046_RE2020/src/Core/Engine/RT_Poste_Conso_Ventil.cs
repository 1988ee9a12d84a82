/*
 * Numbers four ventilation consumption posts from 1 to 4; the default value 0 matches none of
 * them.
 */
namespace RE2020.Core.Engine
{
    #region AuxVent

    internal enum RT_Poste_Conso_Ventil
    {
        Aux_Ven_Repris = 1,

        Aux_Dist_Repris = 2,

        Aux_Ven_Souffle = 3,

        Aux_Dist_Souffle = 4
    }

    #endregion
}
