
/*
 * Couples one storage generator, built by the service generator factory from the ECS assembly
 * data, with an optional tank-side stage chosen once in the constructor. Run_Ch and Run_Ecs both
 * let that stage, when present, turn the downstream temperature into the one the generator works
 * against, capping power at Pmax × Data.Rdim. They then pass the request to the generator through
 * its heating or ECS service interface; with no stage the downstream temperature passes through
 * unchanged.
 */
namespace RE2020.Core.Engine
{
    internal class COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon : COMETH_Objet, IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
    {
        public double m_theta_max;
        IMoteur_Generateur m_Generateur_Pour_Stockage;
        COMETH_Echangeur_Ballon m_Echangeur_Ballon;

        public COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon(COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aGenerateur_pour_ECS, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr, bool Is_Extension, bool aHas_Injection_Zone_Haute)
        {
            // Precedence: upper-zone injection comes first, then a solar loop or an extension gets
            // a direct hydraulic connection, then a configured tank exchanger; if none applies
            // m_Echangeur_Ballon stays null.
            if (aHas_Injection_Zone_Haute)
            {
                m_Echangeur_Ballon = new COMETH_Connexion_Injection();
            }
            else if (aGenerateur_pour_ECS.IGenerateur_ECS is COMETH_Data_Boucle_Solaire || Is_Extension)
            {
                m_Echangeur_Ballon = new COMETH_Connexion_Hydraulique_Directe();
            }
            else if (aGenerateur_pour_ECS.IEchangeur_Ballon != null)
            {
                m_Echangeur_Ballon = new COMETH_Echangeur_Ballon(aGenerateur_pour_ECS.IEchangeur_Ballon);
            }

            COMETH_Fabrique_Generateur_Service Fabrique_Generteur = new COMETH_Fabrique_Generateur_Service(m_theta_max);
            // This object's m_theta_max has not been assigned yet when the factory is built; the
            // factory's value is set here from the data's m_theta before Create_Generateur runs.
            Fabrique_Generteur.m_theta_max = aGenerateur_pour_ECS.m_theta;
            m_Generateur_Pour_Stockage = Fabrique_Generteur.Create_Generateur(aGenerateur_pour_ECS.IGenerateur_ECS, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Run_Ch and Run_Ecs read Data.Rdim, so Data must be set before either of them runs.
            m_Generateur_Pour_Stockage.Data = aGenerateur_pour_ECS.IGenerateur_ECS;

        }

        public IMoteur_Generateur Generateur_Pour_Stockage
        {
            get => m_Generateur_Pour_Stockage; set => m_Generateur_Pour_Stockage = value;
        }

        internal COMETH_Echangeur_Ballon Echangeur_Ballon { get => m_Echangeur_Ballon; set => m_Echangeur_Ballon = value; }

        public double Run_Ch(double aQ_req, double aTheta_aval, double aRat_puiDispo)
        {
            double aTheta_av_gen;

            // For the plain tank exchanger, Q 3000, cap 2000, UA 200 and 45 °C downstream give 45
            // + 2000/200 = 55 °C at the generator.
            aTheta_av_gen = m_Echangeur_Ballon != null ? m_Echangeur_Ballon.CalculThetaAval(aQ_req, aTheta_aval, m_Generateur_Pour_Stockage.Pmax * m_Generateur_Pour_Stockage.Data.Rdim) : aTheta_aval;

            // The as cast yields null when the generator does not implement
            // IMoteur_Service_Chauffage, and the call then throws.
            return (m_Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Run_Ch(aQ_req, aTheta_av_gen, aRat_puiDispo);
        }


        public double Run_Ecs(double aQ_req, double aTheta_aval, double aRat_puiDispo)
        {
            double aTheta_av_gen;

            aTheta_av_gen = m_Echangeur_Ballon != null ? m_Echangeur_Ballon.CalculThetaAval(aQ_req, aTheta_aval, m_Generateur_Pour_Stockage.Pmax * m_Generateur_Pour_Stockage.Data.Rdim) : aTheta_aval;

            return (m_Generateur_Pour_Stockage as IMoteur_Service_ECS).Run_Ecs(aQ_req, aTheta_av_gen, aRat_puiDispo);

        }


    }
}
