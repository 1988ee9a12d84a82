/*
 * Declares read-write thermostat regulation fields: theta_c, delta_theta, the zone indices z and
 * z_reg, the v_z array with its count n_zone, an int type_gest_th, and a COMETH-serialisable
 * extension payload.
 */
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;

namespace RE2020.Extensions.Production_Stockage
{
    public interface NORBEMEX_Gestion_Regulation_Thermostat_Ballon
    {
        double theta_c { get; set; }
        double delta_theta { get; set; }
        int z { get; set; }
        int z_reg { get; set; }
        double[] v_z { get; set; }
        int type_gest_th { get; set; }
        /// <summary>
        /// n_zone is stored apart from v_z, so nothing in this contract keeps it equal to
        /// v_z.Length.
        /// </summary>
        int n_zone { get; set; }        
        COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension> Data_Gestion_Regulation_Thermostat_Ballon_Extension { get; set; }
    }
}
