/*
 * Read-only input record for a Chaud intergroup distribution: Index, Name, an RT_Type_Prim value
 * and Id_Gen.
 */
using RT2012.Extensions.Enums;


namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    public interface IRT_Data_Distribution_Intergroupe_Chaud
    {
        int Index { get; }
        string Name { get; }
        RT_Type_Prim Type_Prim { get; }
        int Id_Gen { get; }
    }
}
