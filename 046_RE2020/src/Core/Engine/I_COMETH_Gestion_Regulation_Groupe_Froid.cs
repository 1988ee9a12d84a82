/*
 * Adds only a settable Gest_2nd_Fr to the group regulation contract.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Gestion_Regulation_Groupe_Froid:I_COMETH_Gestion_Regulation_Groupe
    {
        E_Gest_2nd_Fr Gest_2nd_Fr {get;set;}
    }
}
