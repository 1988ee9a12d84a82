
/*
 * Injection link: the override returns the downstream temperature as given, ignoring the demand
 * and the power limit.
 */
namespace DALDENIX.Moteur.Sto.Echangeur_Ballon
{
    class DALDENIX_Connexion_Injection : DALDENIX_Echangeur_Ballon
    {
        public DALDENIX_Connexion_Injection()
            : base() { }

        public override double CalculThetaAval(double m_Q_req, double m_Theta_aval, double aPmax_Rdim)
        {
            return m_Theta_aval;
        }
    }
}
