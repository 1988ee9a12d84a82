/*
 * Refroidissement counterpart of IMoteur_Service_Chauffage. Run_Fr takes the same three arguments,
 * and the contract adds a settable Id_Refroidi and a replaceable List<double> parameters.
 */
using System.Collections.Generic;

namespace RE2020.Extensions
{
    public interface IMoteur_Service_Refroidissement
    {
        int Id_Refroidi { get; set; }

        List<double> parameters { get; set; }

        double Pn_Gen_Fr { get; }

        RT_Consommations_Energies Q_Cef_Fr { get; }

        double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
