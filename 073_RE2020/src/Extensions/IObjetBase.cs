/*
 * Base contract with a settable Index and Name; IRT_Data_Source_Amont builds on it.
 */
namespace RE2020.Extensions
{
    public interface IObjetBase
    {
        int Index { get; set; }

        string Name { get; set; }
    }
}
