namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V buffer space.
    /// </summary>
    public interface IData_Espace_Tampon_Extension : IRT_Data_Espace_Tampon, NORBEMEX_Data_Espace_Tampon, IData_Extension
    {
    }
}
