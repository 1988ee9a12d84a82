/*
 * Settable PV input data in which Type_Techno_Capteur is the one read-only member. Mu, NOCT, Pc,
 * Fm and Nb_capteurs_PV also appear, all settable, on NORBEMEX_Data_PV, and Masque_Collection also
 * appears on IRT_Data_Paroi_Opaque.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface IRT_Data_PV
    {
        int Index { get; set; }
        string Name { get; set; }
        double Alpha { get; set; }
        double Beta { get; set; }
        double Fm { get; set; }
        int Nb_capteurs_PV { get; set; }
        E_Type_Techno_Capteur Type_Techno_Capteur { get; }
        E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv Valeur_Declaree_Defaut { get; set; }
        double Pc { get; set; }
        double NOCT { get; set; }
        double Mu { get; set; }
        E_Coef_Confinement Type_Confinement { get; set; }
        double S { get; set; }
        Data_Masque_Collection Masque_Collection { get; set; }
    }
}
