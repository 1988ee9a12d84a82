using RT2012.Extensions;
using System;

namespace COMETH.Moteur.Gen.Generateur
{
    // classe représentant le module de cogénération associé à un générateur de combustion
    internal class COMETH_Module_Cogeneration
    {
        /// <summary>
        /// Set by Transfert_Data; every production and activation method dereferences it, so
        /// Transfert_Data must run before any of them.
        /// </summary>
        private COMETH_Generateur_Combustion m_Generateur_Combustion;

        #region Attributs

        private double m_Pn_th_coge;        // Puissance thermique de cogénération
        private double m_Taux_Ch_Activ_Coge;// Taux de charge à partir duquel le cogénérateur se déclenche
        private double m_Pn_Prelec;         // Puissance nominal electrique produite
        private double m_R_Prelec;          // Rendement nominal electrique
        private double m_R_activ_Prelec;    // Taux de charge à partir duquel le cogénérateur produit de l'électricité
        private double m_Taux_activ_coge;   // Taux d'activation de la cogénération
        private E_Type_Appoint m_Id_app_inte;// Identifiant d'appoint indiquant si le cogé est en appoint
        private double m_P_activ_coge;      // Puissance thermique à partir de laquelle la cogé se déclenche
        private double m_Taux_charge_coge;
        #endregion

        #region Propriétés

        public double Pn_th_coge
        {
            get { return m_Pn_th_coge; }
        }
        public double Taux_Ch_Activ_Coge
        {
            get { return m_Taux_Ch_Activ_Coge; }
        }
        public double Pn_Prelec
        {
            get { return m_Pn_Prelec; }
        }
        public double R_Prelec
        {
            get { return m_R_Prelec; }
        }
        public double R_activ_Prelec
        {
            get { return m_R_activ_Prelec; }
        }
        public E_Type_Appoint Id_app_inte
        {
            get { return m_Id_app_inte; }
        }
        public double Taux_activ_coge
        {
            get { return m_Taux_activ_coge; }
        }

        #endregion

        /// <summary>
        /// Takes a snapshot of the input's scalar values; later changes to the input object are not
        /// seen.
        /// </summary>
        public COMETH_Module_Cogeneration(NORBEMEX_Module_Cogeneration aNORBEMEX_Cogeneration)
        {
            Copy(aNORBEMEX_Cogeneration);
        }

        private void Copy(NORBEMEX_Module_Cogeneration aNORBEMEX_Cogeneration)
        {
            m_Pn_Prelec = aNORBEMEX_Cogeneration.Pn_Prelec;
            m_Id_app_inte = aNORBEMEX_Cogeneration.Id_app_inte;
            m_Pn_th_coge = aNORBEMEX_Cogeneration.Pn_th_coge;
            m_R_activ_Prelec = aNORBEMEX_Cogeneration.R_activ_Prelec;
            m_R_Prelec = aNORBEMEX_Cogeneration.R_Prelec;
            m_Taux_activ_coge = aNORBEMEX_Cogeneration.Taux_activ_coge;
            m_Taux_Ch_Activ_Coge = aNORBEMEX_Cogeneration.Taux_Ch_Activ_Coge;
        }

        internal void Transfert_Data(COMETH_Generateur_Combustion aCOMETH_Generateur_Combustion)
        {
            m_Generateur_Combustion = aCOMETH_Generateur_Combustion;
        }

        /// <summary>
        /// Production_Electricité must run first because it sets m_Taux_charge_coge for this call.
        /// At or below the activation rate no electricity is produced; above it, output is capped
        /// both by available capacity and by fuel-based production. Example: ratio 0.5, Pn_Prelec
        /// 100, Qfouact 80, R_Prelec 0.3, Rpn 0.9 gives min(50, 26.7) = 26.7.
        /// </summary>
        public void Production_Electricite_Mode_Chauffage(double aRat_puiDispo)
        {
            Production_Electricité(aRat_puiDispo);
            // calcul de la production d'électricité
            if (m_Taux_charge_coge <= m_R_activ_Prelec)
                m_Generateur_Combustion.Qprelec_act = 0;
            else
                m_Generateur_Combustion.Qprelec_act = Math.Min(aRat_puiDispo * m_Pn_Prelec, m_Generateur_Combustion.Qfouact * m_R_Prelec / m_Generateur_Combustion.Rpn);

        }

        /// <summary>
        /// In hot-water mode output scales with the generator's R_fonctecs, not with fuel
        /// delivered. The load rate is still computed first for the activation test.
        /// </summary>
        public void Production_Electricite_Mode_ECS(double aRat_puiDispo)
        {
            Production_Electricité(aRat_puiDispo);
            if (m_Taux_charge_coge <= m_R_activ_Prelec)
                m_Generateur_Combustion.Qprelec_act = 0;
            else
                m_Generateur_Combustion.Qprelec_act = m_Generateur_Combustion.R_fonctecs * m_Pn_Prelec;

        }

        /// <summary>
        /// Sets the burner state from the requested heat. As back-up, the generator runs only when
        /// demand exceeds available power times the activation rate. When not back-up, any positive
        /// demand turns it on. Any other E_Type_Appoint value always gives OFF.
        /// </summary>
        internal void Indicateur_Fonctionnement(double aQreq, double aRat_puiDispo)
        {
            // Calcul de fonctionnement de la cogé pour définir ou non le fonctionnement des chaudières
            m_P_activ_coge = ((IMoteur_Service_Chauffage)m_Generateur_Combustion).Pn_Gen_Ch * m_Taux_Ch_Activ_Coge;
            if ((m_Id_app_inte == E_Type_Appoint.Appoint_integre  // chaudière appoint
                && aQreq > (aRat_puiDispo * m_P_activ_coge))
                || (m_Id_app_inte == E_Type_Appoint.Appoint_separe
                && aQreq > 0))
            {
                // The next-hour flag is only ever set to Chauffage here. Switching to Arret leaves it
                // unchanged, so clearing it is left to other code.
                m_Generateur_Combustion.Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Chauffage;
                m_Generateur_Combustion.Id_a_fonctionne_h_plus_1 = E_Mode_Fonctionnement_Combustion.Chauffage;
            }
            else
                m_Generateur_Combustion.Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Arret;
        }

        #region Méthodes privées

        /// <summary>
        /// Available thermal output is scaled by the ratio of Rpn_teta to Rpn. The load rate is
        /// capped at 1. If lQdisponible is 0, the division gives infinity, or NaN when Qfouact is
        /// also 0. Min(1, NaN) is NaN, so the threshold test then falls to the else branch.
        /// </summary>
        private void Production_Electricité(double aRat_puiDispo)
        {
            double lQdisponible = aRat_puiDispo * m_Pn_th_coge / m_Generateur_Combustion.Rpn * m_Generateur_Combustion.Rpn_teta;
            m_Taux_charge_coge = Math.Min(1, (m_Generateur_Combustion.Qfouact / lQdisponible));// Taux de charge de la cogénération
        }

        #endregion

    }
}
