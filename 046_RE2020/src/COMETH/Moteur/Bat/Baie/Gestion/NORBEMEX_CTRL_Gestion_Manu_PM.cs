/*
 * Declares manual control of a mobile protection: four read-write double values and a method
 * computing the protection position from aEtp, the season group and aTemp_op_h_1.
 */
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Utilitaires.Enums;

namespace COMETH.Moteur.Bat.Baie.Gestion
{
    public interface NORBEMEX_CTRL_Gestion_Manu_PM
    {
        double Rprot1_manu_b { get; set; }

        double Part_GPM_manu { get; set; }

        double Alpha_manu { get; set; }

        double Rprot2_manu_b { get; set; }

        void Calcul_Position_Protection_Mobile(double aEtp,
            E_Saison aSaisonGroupe, double aTemp_op_h_1);
    }
}
