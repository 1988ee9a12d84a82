/*
 * Read-only generator data: Index, Name and an integer Rdim.
 */
namespace RT2012.Extensions
{
    public interface IRT_Data_Generateur
    {
        int Index { get; }

        string Name { get; }

        int Rdim { get; }
    }
}
