/*
 * Read-only input record for an ECS intergroup distribution: an RT_Type_Reseau_ECS network type
 * and the Id_Gen and Id_PCAD identifiers.
 */
using RT2012.Extensions.Enums;

namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
    public interface IRT_Data_Distribution_Intergroupe_ECS
    {
        int Index { get; }
        string Name { get; }
        RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; }
        int Id_Gen { get;}
        int Id_PCAD { get; }
    }
}
