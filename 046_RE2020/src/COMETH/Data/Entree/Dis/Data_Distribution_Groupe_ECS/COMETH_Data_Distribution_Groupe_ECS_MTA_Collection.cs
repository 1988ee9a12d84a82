/*
 * Names a typed collection of group ECS MTA distribution inputs and adds no members to its generic
 * base.
 */
namespace COMETH.Data.Entree.Dis.Data_Distribution_Groupe_ECS
{
    public class COMETH_Data_Distribution_Groupe_ECS_MTA_Collection : RE2020.Extensions.COMETH_Data_Base_Collection<COMETH_Data_Distribution_Groupe_ECS_MTA> { }
}
