/*
 * Declares read-only data contracts for intergroupe distribution: a Chaud one with Type_Prim, an
 * ECS one with a network type and Id_PCAD, and a Mixte one combining both.
 */
using System;
using System.Xml.Serialization;

namespace RE2020
{
    public interface IRT_Data_Distribution_Intergroupe_Chaud
    {
        int Index { get; }
        string Name { get; }
        RT_Type_Prim Type_Prim { get; }
        int Id_Gen { get; }
    }
    /// <summary>
    /// interface Data pour le calcul des Ecs en intergroupe
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_ECS
    {
        int Index { get; }
        string Name { get; }
        RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; }
        int Id_Gen { get; }
        int Id_PCAD { get; }
    }
    /// <summary>
    /// Both parents declare Index, Name and Id_Gen. Re-declaring them with new gives Mixte one
    /// member of each, so access through a Mixte reference is not ambiguous. Type_Prim,
    /// Type_Reseau_Intergroupe_ECS and Id_PCAD are inherited unchanged.
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_Mixte: IRT_Data_Distribution_Intergroupe_Chaud, IRT_Data_Distribution_Intergroupe_ECS
    {
        new int Index { get; }
        new string Name { get; }
        new int Id_Gen { get; }
    }

}
