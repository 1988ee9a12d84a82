namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V decentralised tank.
    /// </summary>
    public interface IData_Ballon_Decentralise_Extension : IData_Extension
    {
    }
}
