namespace RT2012.Extensions
{
    /// <summary>
    /// Data of a solar loop feeding a heat production (PCAD) exported by a plug-in.
    /// </summary>
    public interface IData_Boucle_Solaire_ProdCAD_Extension : Boucle_Solaire.IRT_Data_Boucle_Solaire, Boucle_Solaire.NORBEMEX_Data_Boucle_Solaire, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Boucle_Solaire_ProdCAD_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
