/*
 * Generator data that redeclares Index and Name, hiding the inherited members.
 */
namespace RE2020.Extensions.PlugOut
{
    public interface IRT_Data_Source_Ballon_Appoint : IRT_Data_Generateur
    {
        new int Index { get; }
        new string Name { get; }
    }
}
