/*
 * Adds three settable heating regulation members to the group regulation contract: Gest_2nd_Ch and
 * two temperature values.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Gestion_Regulation_Groupe_Chaud:I_COMETH_Gestion_Regulation_Groupe
    {
        E_Gest_2nd_Ch Gest_2nd_Ch {get;set;}

        double Theta_Ext_Reg_Sup {get;set;}

        double Theta_Dep_2nd_Ch_Min {get;set;}
    }
}
