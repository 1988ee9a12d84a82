using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie.Gestion
{
    /// <summary>
    /// Gestion manuelle des protections mobiles
    /// </summary>
    public interface NORBEMEX_CTRL_Gestion_Manu_PM
    {
        /// <summary>
        /// Une protection mobile manuelle est
        /// positionnée à demeure sur un ouvrage vitré, dont la position a été
        /// déterminée pour limiter les apports solaires en se plaçant dans les
        /// hypothèses les plus défavorables (hivers/ overtures largement ouverte/
        /// façade ensoleillée), et dont il ne sera pas possible de modifier cette
        /// position par la suite. Le percolateur correspondant est attribué par la MOA
        /// </summary>
        double Rprot1_manu_b { get; set; }

        /// <summary>
        /// Share applied to manual movable-protection management.
        /// </summary>
        double Part_GPM_manu { get; set; }

        /// <summary>
        /// Ouvrage vitré non horizontal
        /// </summary>
        double Alpha_manu { get; set; }

        /// <summary>
        /// Ouvrage vitré horizontal
        /// </summary>
        double Rprot2_manu_b { get; set; }

        /// <summary>
        /// Calcul de la position des protections mobiles
        /// </summary>
        /// <param name="aEtp">Etape du calcul</param>
        /// <param name="aSaisonGroupe">Saison du groupe</param>
        void Calcul_Position_Protection_Mobile(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1);
    }
}
