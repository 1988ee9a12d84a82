// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_AccumulateurGaz.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Models a gas storage water heater that serves hot water only. It runs the shared combustion
    /// pipeline with its own zero-load losses and a fixed efficiency, then records fuel and
    /// auxiliary electricity per time step.
    /// </summary>
    public class COMETH_Generateur_AccumulateurGaz : COMETH_Generateur_Combustion , IMoteur_Service_ECS
    {
        #region IMoteur_Service_ECS

        /// <summary>
        /// Copy replaces this Annuel default in the constructor with the value from the data
        /// object.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS{ get; set;} = E_Id_Saisonnier_ECS.Annuel;

        #endregion

        #region *** Constructeur ***
        public COMETH_Generateur_AccumulateurGaz(COMETH_Data_Generateur_AccumulateurGaz aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Combustion);
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        #endregion

        public double Pn_Gen_Ecs
        {
            get { return m_Pn_Gen; }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public int IdGnr_ecs_saisonnier { get; set; }

        #region *** Méthodes publiques ***
        /// <summary>
        /// Each stage reads fields set by the one before, so the order matters: reset, common
        /// pre-calculation with the outlet temperature, the hot-water-specific stage, common
        /// post-calculation, then output conversion.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // The same Q_Cef_Ecs object serves every step, so Clear stops the previous step's
            // entries from surviving into this one.
            Q_Cef_Ecs.Clear();

            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);  //calcul de qp0 l spécifique en fonction id gnr

            Calcul_Differencies_Par_Poste_ECS(aQreq, aRat_puiDispo);

            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq); //passage en J

            Q_Cef_Ecs[Id_En_Gen] = m_Q_cons; //passage en J

            // If Id_En_Gen is electricity, m_Waux_Pro is added to the consumption just written rather than
            // replacing it.
            Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro;

            //Restitution des totaux sur la période
            int iTsmd = Cadenceur.T_Simul.Valeur;

            // The step index comes from the simulation clock. O_Q_fou_Ecs uses +=, so two calls in
            // one step add both supplies.
            m_Data_Sortie_Generateur.O_Q_Cef[iTsmd].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[iTsmd] += m_Q_fou; //passage en J
         
            return m_Q_fou;       
        }

        #endregion

        #region *** Méthodes privées ***
        /// <summary>
        /// Below ambient the loss is 0. Otherwise Qpo30 200, Rpn 90 and a 30 K gap give 200 /
        /// (100/90) = 180; a 60 K gap gives 180 × 2^1.25 ≈ 428.
        /// </summary>
        protected override void PertesChargeNulle()
        {
            if (m_Theta_aval_corr < m_Theta_amb)
            {
                m_Qp0 = 0;
            }
            else
            {
                m_Qp0 = (m_Qpo30 / (100.0 / m_Rpn)) * System.Math.Pow((m_Theta_aval_corr - m_Theta_amb) / 30.0, 1.25);
            }
        }        

        /// <summary>
        /// No temperature correction applies: efficiency is fixed at Rpn and maximum power at
        /// nominal power.
        /// </summary>
        protected override void RendementEnCharge_ECS()
        {
            m_ETAeff_pc = m_Rpn;
            m_Pmax = m_Pn_Gen;
        }
        #endregion


        #region *** Copy ***
        /// <summary>
        /// Only the seasonal hot-water id is taken from the data object.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_AccumulateurGaz aGenerateur_Combustion)
        {
            Id_Saisonnier_ECS = aGenerateur_Combustion.Id_Saisonnier_ECS;
        }
        #endregion Copy
    }
}
