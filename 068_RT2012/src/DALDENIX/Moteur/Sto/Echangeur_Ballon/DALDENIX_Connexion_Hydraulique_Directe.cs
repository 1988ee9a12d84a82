
/*
 * Direct hydraulic link: the override returns the downstream temperature as given, adding none of
 * the exchanger temperature rise.
 */
namespace DALDENIX.Moteur.Sto.Echangeur_Ballon
{
    class DALDENIX_Connexion_Hydraulique_Directe : DALDENIX_Echangeur_Ballon
    {
        public DALDENIX_Connexion_Hydraulique_Directe() : base() { }

        public override double CalculThetaAval(double m_Q_req, double m_Theta_aval, double aPmax_Rdim)
        {
            return m_Theta_aval;
        }


    }
}
