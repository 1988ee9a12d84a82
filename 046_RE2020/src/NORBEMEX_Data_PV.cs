/*
 * Panel data with settable coefficients Mu, NOCT, Pc and Fm and a panel count, Nb_capteurs_PV.
 */
using RE2020.GARTARADecoration;

namespace RE2020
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
