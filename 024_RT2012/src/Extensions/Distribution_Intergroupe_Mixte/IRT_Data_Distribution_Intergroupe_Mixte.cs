/*
 * Combines the Chaud and ECS intergroup data contracts. It redeclares Index, Name and Id_Gen,
 * which both bases declare with the same signatures, so accessing them through this type is not
 * ambiguous.
 */
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
namespace RT2012.Extensions.Distribution_Intergroupe_Mixte
{
    public interface IRT_Data_Distribution_Intergroupe_Mixte : IRT_Data_Distribution_Intergroupe_Chaud, IRT_Data_Distribution_Intergroupe_ECS
    {
        int Index { get; }
        string Name { get; }
        int Id_Gen { get; }
    }
}
