namespace RE2020
{
    /// <summary>
    /// Thermostat regulation holds its own v_z and n_zone, separate from those on
    /// NORBEMEX_Data_Ballon_Stockage. Changing the tank's zoning does not change these.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Thermostat_Ballon
    {
        double theta_c { get; set; }
        double delta_theta { get; set; }
        /// <summary>
        /// z and z_reg are independent ints. Nothing here ties one to the other or bounds either by
        /// n_zone.
        /// </summary>
        int z { get; set; }
        int z_reg { get; set; }
        double[] v_z { get; set; }
        /// <summary>
        /// type_gest_th is a plain int code, unlike the RT_Gestion_Thermostat_Ballon_Extension
        /// codes used by NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon.
        /// </summary>
        int type_gest_th { get; set; }
        int n_zone { get; set; }
        /// <summary>
        /// Extension data passes through the COMETH_Data_Serialisable wrapper rather than being
        /// held as the bare extension interface.
        /// </summary>
        COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension> Data_Gestion_Regulation_Thermostat_Ballon_Extension { get; set; }
    }
}
