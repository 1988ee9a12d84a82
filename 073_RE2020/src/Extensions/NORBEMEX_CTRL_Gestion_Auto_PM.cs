/*
 * Contract for automatic control of a mobile protection. Implementers expose two read-write
 * doubles, and Calcul_Position_Protection_Mobile takes a season group, weather and temperature
 * inputs, a flag and a zone integer.
 */
namespace RE2020.Extensions
{
    public interface NORBEMEX_CTRL_Gestion_Auto_PM
    {
        double Rprot1_Auto_b
        {
            get;
            set;
        }

        double Alpha_SV_Auto
        {
            get;
            set;
        }

        void Calcul_Position_Protection_Mobile(int aSaisonGroupe, double aVVent_c, double aEtp, double aIsr, double aGamma, double aTemp_op_h_1, double aTemp_op_h_2,
            bool aIs_Conf_adapt, int aIocc_Zone);
    }
}
