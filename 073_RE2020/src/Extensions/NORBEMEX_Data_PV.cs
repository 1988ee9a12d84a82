/*
 * Settable subset of PV values and the type of IMoteur_PV_Extension.DataPv; IRT_Data_PV declares
 * the same five names.
 */
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface NORBEMEX_Data_PV
    {
        double Mu { get; set; }
        double NOCT { get; set; }
        double Pc { get; set; }
        double Fm { get; set; }
        int Nb_capteurs_PV { get; set; }
    }
}
