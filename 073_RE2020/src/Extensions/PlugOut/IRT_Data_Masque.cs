/*
 * Read-only index and name of a mask's data.
 */
namespace RE2020.Extensions.PlugOut
{
    public interface IRT_Data_Masque
    {
        int Index { get; }
        string Name { get; }
    }
}
