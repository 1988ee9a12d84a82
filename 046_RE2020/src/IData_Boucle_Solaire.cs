namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V module that carries a solar loop.
    /// </summary>
    public interface IData_Boucle_Solaire : IRT_Data_Boucle_Solaire, NORBEMEX_Data_Boucle_Solaire
    {
    }
}
