/*
 * Declares a tank thermostat regulation engine that holds its NORBEMEX regulation data, computes
 * an integer through Calcul_de_f_p and answers, for one zone, whether that zone receives heat.
 */
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IMoteur_Gestion_Regulation_Thermostat_Ballon
    {
        NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon Data { get; set; }

        int Calcul_de_f_p();

        /// <summary>
        /// The per-zone arrays are supplied by the caller on each call rather than read from Data.
        /// </summary>
        bool Zone_Recoit_Chaleur(int zone, bool IsBase, double theta_c, double Rho_Cp_Eau, double vp_tot, int z_reg, double delta_theta, double[] theta_z_prec, double[] theta_z_prec_h_2, double[] v_z, double[] p_e_z);
    }
}
