/*
 * Settable Index and Name; IRT_Data_Source_Amont inherits them from here.
 */
namespace RT2012.Extensions
{
    public interface IObjetBase
    {
        int Index { get; set; }

        string Name { get; set; }
    }
}
