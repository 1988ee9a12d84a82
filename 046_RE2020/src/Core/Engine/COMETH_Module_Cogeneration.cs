/*
 * Adds electricity production to a combustion generator acting as a cogeneration module: it copies
 * the module settings, is linked to its generator by Transfert_Data, and writes that generator's
 * produced electricity and running mode. Transfert_Data must come before the other calls, since
 * each production and mode method uses that generator. Each production method first derives the
 * module's load ratio from the generator's delivered heat. It then sets electricity to zero at or
 * below the activation ratio, or to an amount specific to heating or hot water above it.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_Module_Cogeneration
    {
        public double Pn_th_coge
        {
            get
            {
                return m_Pn_th_coge;
            }
        }

        public double Taux_Ch_Activ_Coge
        {
            get
            {
                return m_Taux_Ch_Activ_Coge;
            }
        }

        public double Pn_Prelec
        {
            get
            {
                return m_Pn_Prelec;
            }
        }

        public double R_Prelec
        {
            get
            {
                return m_R_Prelec;
            }
        }

        public double R_activ_Prelec
        {
            get
            {
                return m_R_activ_Prelec;
            }
        }

        public E_Type_Appoint Id_app_inte
        {
            get
            {
                return m_Id_app_inte;
            }
        }

        public double Taux_activ_coge
        {
            get
            {
                return m_Taux_activ_coge;
            }
        }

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

        COMETH_Generateur_Combustion m_Generateur_Combustion;

        internal void Transfert_Data(COMETH_Generateur_Combustion aCOMETH_Generateur_Combustion)
        {
            m_Generateur_Combustion = aCOMETH_Generateur_Combustion;
        }

        double m_Taux_charge_coge;
        double m_P_activ_coge;

        public void Production_Electricite_Mode_Chauffage(double aRat_puiDispo)
        {
            Production_Electricité(aRat_puiDispo);

            if(m_Taux_charge_coge <= m_R_activ_Prelec)
            {
                m_Generateur_Combustion.Qprelec_act = 0;
                return;
            }
            // In heating mode, electricity is the smaller of the available electric capacity and
            // delivered heat × R_Prelec / Rpn.
            m_Generateur_Combustion.Qprelec_act = Math.Min(aRat_puiDispo * m_Pn_Prelec, m_Generateur_Combustion.Qfouact * m_R_Prelec / m_Generateur_Combustion.Rpn);
        }

        public void Production_Electricite_Mode_ECS(double aRat_puiDispo)
        {
            Production_Electricité(aRat_puiDispo);

            if (m_Taux_charge_coge <= m_R_activ_Prelec)
            {
                m_Generateur_Combustion.Qprelec_act = 0;
                return;
            }
            // In hot-water mode, electricity follows the generator's hot-water running ratio times
            // the nominal electric power, with no heat-based cap.
            m_Generateur_Combustion.Qprelec_act = m_Generateur_Combustion.R_fonctecs * m_Pn_Prelec;
        }

        internal void Indicateur_Fonctionnement(double aQreq, double aRat_puiDispo)
        {

            // For example, Pn_Gen_Ch 20 with an activation rate of 0.3 gives an activation power
            // of 6.
            m_P_activ_coge = (m_Generateur_Combustion as IMoteur_Service_Chauffage).Pn_Gen_Ch * m_Taux_Ch_Activ_Coge;

            // With a separate backup, the module runs only when the request exceeds the activation
            // power times the available ratio; with no backup, any positive request runs it. Any
            // other backup type stops it.
            if ((m_Id_app_inte == E_Type_Appoint.Appoint_separe && (aQreq > aRat_puiDispo * m_P_activ_coge)) || (m_Id_app_inte == E_Type_Appoint.Pas_d_appoint && (aQreq > 0)))
            {
                m_Generateur_Combustion.Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Chauffage;
                m_Generateur_Combustion.Id_a_fonctionne_h_plus_1 = E_Mode_Fonctionnement_Combustion.Chauffage;

            }
            else
            {
                // Only the current-hour mode is set to stop; the next-hour mode keeps its previous
                // value.
                m_Generateur_Combustion.Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Arret;
            }
        }


        double m_Pn_th_coge;
        double m_Taux_Ch_Activ_Coge;
        double m_Pn_Prelec;
        double m_R_Prelec;
        double m_R_activ_Prelec;
        double m_Taux_activ_coge;
        E_Type_Appoint m_Id_app_inte;

        private void Production_Electricité(double aRat_puiDispo)
        {
            // For example, a ratio of 1, a thermal power of 10 and Rpn equal to Rpn_teta give a
            // capacity of 10, and 4 delivered then gives a load of 0.4.
            double PmaxCoge = aRat_puiDispo * m_Pn_th_coge / m_Generateur_Combustion.Rpn * m_Generateur_Combustion.Rpn_teta;
            // Capped at 1, so delivery above the module capacity still counts as full load.
            m_Taux_charge_coge = Math.Min(1, m_Generateur_Combustion.Qfouact / PmaxCoge);
        }


    }
}
