namespace RT2012.Extensions.Production_Stockage
{
    /// <summary>
    /// Data of a tank thermostat manager exported by a plug-in.
    /// </summary>
    public interface IData_Gestion_Regulation_Thermostat_Ballon_Extension : IRT_Data_Gestion_Regulation_Thermostat_Ballon, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Tank thermostat manager engine loaded as an extension; its export metadata is
    /// IMoteur_Gestion_Regulation_Thermostat_Ballon_Metadata.
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension : IMoteur_Gestion_Regulation_Thermostat_Ballon, IMoteur_Extension
    {
    }
}
