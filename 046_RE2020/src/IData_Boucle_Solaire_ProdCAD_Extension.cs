namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V solar loop feeding decentralised tanks.
    /// </summary>
    public interface IData_Boucle_Solaire_ProdCAD_Extension : IRT_Data_Boucle_Solaire, NORBEMEX_Data_Boucle_Solaire, IData_Extension
    {
    }
}
