/*
 * Public contract with the same Pn_Gen, Q_Cef and Run pattern as the Ch and Ecs services, plus a
 * settable Id_Refroidi and a free list of double parameters.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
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
