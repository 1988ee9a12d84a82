namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V opaque wall: the engine builds its wall object from the module registered in TitreVList.
    /// </summary>
    public interface IData_Paroi_Opaque_Extension : NORBEMEX_Data_Paroi_Opaque, IData_Extension
    {
    }
}
