/*
 * Internal contract exposing Pn_Gen_Ch, Q_Cef_Ch and Run_Ch, which returns a double from a
 * request, a downstream temperature and a ratio.
 */
using System.Xml.Serialization;

namespace RE2020
{
    internal interface IMoteur_Service_Chauffage
    {
        double Pn_Gen_Ch { get; }
        RT_Consommations_Energies Q_Cef_Ch { get; }
        double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
