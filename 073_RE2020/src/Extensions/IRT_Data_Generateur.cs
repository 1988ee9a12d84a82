/*
 * Minimal generator data contract: a read-only Index, Name and Rdim plus a settable
 * Id_Parent_Production_Stockage.
 */
namespace RE2020.Extensions
{
    public interface IRT_Data_Generateur
    {
        int Id_Parent_Production_Stockage { get; set; }
        int Index { get; }
        string Name { get; }
        int Rdim { get; }
    }
}
