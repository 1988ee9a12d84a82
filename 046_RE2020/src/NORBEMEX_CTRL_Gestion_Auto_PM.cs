
/*
 * Holds two settable values, Rprot1_Auto_b and Alpha_SV_Auto, beside a method that positions
 * mobile protection from group season, two operative temperatures, an adaptive-comfort flag, zone
 * occupancy and further climate inputs.
 */
namespace RE2020
{
    public interface NORBEMEX_CTRL_Gestion_Auto_PM
    {
        double Rprot1_Auto_b { get; set; }        
        double Alpha_SV_Auto { get; set; }
        

        void Calcul_Position_Protection_Mobile(int aSaisonGroupe, double aVVent_c, double aEtp, double aIsr, double aGamma, double aTemp_op_h_1,
           double aTemp_op_h_2, bool aIs_Conf_adapt, int aIocc_Zone);
    }
}
