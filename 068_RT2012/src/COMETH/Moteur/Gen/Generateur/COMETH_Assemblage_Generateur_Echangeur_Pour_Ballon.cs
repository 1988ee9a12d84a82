/*
 * Pairs a generator that feeds a storage tank with an optional exchanger, and runs that generator
 * for heating or domestic hot water after passing the downstream temperature through the
 * exchanger. The constructor chooses the exchanger and builds the generator through a factory.
 * Run_Ch and Run_Ecs then apply the same temperature step before handing the call to the
 * generator.
 */
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

namespace COMETH.Moteur.Gen.Generateur
{
    internal class COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon : COMETH_Objet, IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
    {
        private COMETH.COMETH_Echangeur_Ballon m_Echangeur_Ballon;
        private IMoteur_Generateur m_Generateur_Pour_Stockage;
        public COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon(COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aGenerateur_pour_ECS, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr, bool Is_Extension, bool aHas_Injection_Zone_Haute)
        {
            // A solar loop generator or an extension gets a direct hydraulic connection. Otherwise
            // an exchanger is built only when exchanger data is present, so the field can stay
            // null.
            if ((aGenerateur_pour_ECS.IGenerateur_ECS as COMETH_Data_Boucle_Solaire )!= null| Is_Extension)
            {
                m_Echangeur_Ballon = new COMETH.COMETH_Connexion_Hydraulique_Directe();
            }
            else
            {
                if(aGenerateur_pour_ECS.IEchangeur_Ballon!=null) m_Echangeur_Ballon = new COMETH.COMETH_Echangeur_Ballon(aGenerateur_pour_ECS.IEchangeur_Ballon);
            }
           
            m_Generateur_Pour_Stockage = new Gen.Generation.COMETH_Fabrique_Generateur_Service().Create_Generateur(aGenerateur_pour_ECS.IGenerateur_ECS, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            m_Generateur_Pour_Stockage.Data = aGenerateur_pour_ECS.IGenerateur_ECS;
        }

        public IMoteur_Generateur Generateur_Pour_Stockage { get => m_Generateur_Pour_Stockage; set => m_Generateur_Pour_Stockage = value; }
        internal COMETH.COMETH_Echangeur_Ballon Echangeur_Ballon { get => m_Echangeur_Ballon; set => m_Echangeur_Ballon = value; }

        public double Run_Ch(double aQ_req, double aTheta_aval, double aRat_puiDispo)
        {
            // With no exchanger the downstream temperature passes through unchanged. Otherwise the
            // exchanger computes it from the demand and the generator's Pmax scaled by Rdim. The
            // generator must implement IMoteur_Service_Chauffage, or the cast yields null and the
            // call throws.
            double lTheta_Inj = m_Echangeur_Ballon != null ? m_Echangeur_Ballon.CalculThetaAval(aQ_req, aTheta_aval, m_Generateur_Pour_Stockage.Pmax * m_Generateur_Pour_Stockage.Data.Rdim) : aTheta_aval;
            return (m_Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Run_Ch(aQ_req, lTheta_Inj, aRat_puiDispo);
        }

        public double Run_Ecs(double aQ_req, double aTheta_aval, double aRat_puiDispo)
        {
            // Same temperature step as Run_Ch. Here the generator must implement
            // IMoteur_Service_ECS.
            double lTheta_Inj = m_Echangeur_Ballon != null ? m_Echangeur_Ballon.CalculThetaAval(aQ_req, aTheta_aval, m_Generateur_Pour_Stockage.Pmax * m_Generateur_Pour_Stockage.Data.Rdim) : aTheta_aval;
            return (m_Generateur_Pour_Stockage as IMoteur_Service_ECS).Run_Ecs(aQ_req, lTheta_Inj, aRat_puiDispo);
        }
    }
}
