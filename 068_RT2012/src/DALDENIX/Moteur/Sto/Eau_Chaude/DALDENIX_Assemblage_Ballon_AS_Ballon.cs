/*
 * Tank assembly with separate base and back-up storage tanks that serves domestic hot water only.
 * The constructor rejects the combined heating and hot-water mode, and it wires the generic
 * assembly's base and back-up attribution delegates and its volume-drawing delegate. Each hour,
 * the new-hour handler zeroes the energy accumulators, and Run_Ecs passes the hot-water demand
 * through both tanks and returns the energy supplied. The end-hour handler counts insufficient
 * back-up temperature, then prepares the tank temperatures for the next step.
 */
using System;

using RT2012.Extensions;

namespace DALDENIX.Moteur.Sto.Eau_Chaude
{
    class DALDENIX_Assemblage_Ballon_AS_Ballon : DALDENIX_Assemblage_Ballon, IMoteur_Service_ECS, IMoteur_Service_Chauffage
    {
        private DALDENIX_Data_Sortie_Assemblage_Ballon_Autre m_Data_Sortie_Assemblage_Ballon_Autre;
        /// <summary>
        /// Auxiliary consumption accumulated over the hour; the new-hour override resets it and
        /// Run_Ecs adds to it.
        /// </summary>
        private double m_Waux_Pro = 0;
        private double m_Q_req_CH;
        private double m_Q_req_ECS;
        private double m_Q_fou_CH;
        private double m_Q_fou_ECS;
        /// <summary>
        /// The ref arguments passed to the multiposte attribution calls in Run_Ecs write energy
        /// supplied by the base and back-up tanks here.
        /// </summary>
        private double m_Q_fou_base;
        private double m_Q_fou_app;

        #region Constructeur

        public DALDENIX_Assemblage_Ballon_AS_Ballon(DALDENIX_Data_Assemblage_Ballon_AS_Ballon aAssemblage_Ballon, DALDENIX_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int aPos_Gen, int aId_raccord_gnr)
            : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();

            // Only the combined heating-and-hot-water mode is refused here; any other operating
            // mode passes this check.
            if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ChauffageEtEau_Chaude_Sanitaire)
                throw new SimulationException("Le ballon base & appoint séparé stockage ne fonctionne pas en mode chauffage et ECS");

            m_Data_Sortie_Assemblage_Ballon_Autre = aData_Sortie_Assemblage_Ballon_Autre;
            // The last argument is false here and true in the instantaneous back-up variant.
            m_Assemblage_Ballon_Generique = new DALDENIX_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, 
                                                                                     m_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, 
                                                                                     aPos_Gen, aId_raccord_gnr, false);

            // Both thermostats end up with the smaller of the two v_zone_min values. For example,
            // 0.02 and 0.05 both become 0.02, and equal values are copied unchanged.
            if (m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].v_zone_min
                  > m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].v_zone_min)
                m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].v_zone_min
                  = m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].v_zone_min;
            else
                m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].v_zone_min
                  = m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].v_zone_min;

            // These delegate assignments choose the monoposte attribution routines and the drawing
            // rule for a back-up tank, so they must be done before the first Run_Ecs call.
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Monoposte;
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint = m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Monoposte;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Avec_Ballon_AS_Ballon;
        }

        #endregion

        #region Accesseurs

        public double Pn_Gen_Ch
        {
            get { throw new NotImplementedException(); }
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public double Pn_Gen_Ecs
        {
            get { throw new NotImplementedException(); }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public DALDENIX_Data_Sortie_Assemblage_Ballon_Autre Data_Sortie_Assemblage_Ballon_Autre
        {
            get
            { return m_Data_Sortie_Assemblage_Ballon_Autre; }
            set
            { m_Data_Sortie_Assemblage_Ballon_Autre = value; }
        }

        #endregion

        #region Méthodes initialisation

        /// <summary>
        /// The base handler runs Init_Variables first; the hourly accumulators of both this class
        /// and the parent generator are then zeroed before any Run_Ecs call of the new hour.
        /// </summary>
        public override void DALDENIX_Assemblage_Ballon_OnNewHour(Object sender, EventArgs e)
        {
            base.DALDENIX_Assemblage_Ballon_OnNewHour(sender, e);
            m_Q_fou = 0;
            m_Qconsact = 0;
            m_Waux_Pro = 0;
            m_Waux = 0;
            m_Q_req_CH = 0;
            m_Q_req_ECS = 0;
            m_Q_fou_CH = 0;
            m_Q_fou_ECS = 0;
            m_Q_fou_base = 0;
            m_Q_fou_app = 0;
        }

        #endregion

        #region Méthodes calcul

        /// <summary>
        /// Only aQreq is used; aTheta_aval and aRat_puiDispo are accepted to fit the service
        /// interface.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ecs.Clear();
            m_Q_req_ECS = aQreq;

            // Computes the drawn volume for the demand first, because every later step works on
            // the tank state this call leaves.
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.EauChaudeSanitaire);

            // Qw_report is read right after the volume calculation and before the loss and
            // injection steps below, so those steps do not change m_Q_rest.
            m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
            // With IdEcs_Seul at zero or below, losses, injection and consumption attribution are
            // skipped, but auxiliaries and the supplied energy are still recorded.
            if (m_IdEcs_Seul > 0)
            {
                m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.BasePuisage, m_Theta_amb);
                m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.AppointPuisage, m_Theta_amb);

                // The base tank is processed fully (required and supplied power, injection, then
                // temperatures after drawing) before the back-up tank goes through the same three
                // steps.
                m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon.BasePuisage, m_Q_req_ECS, 0);
                m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.BasePuisage);
                m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.BasePuisage);

                m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint(E_Ballon.AppointPuisage, m_Q_req_ECS, 0);
                m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.AppointPuisage);
                m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.AppointPuisage);

                // The multiposte routines are called directly here, not the monoposte delegates
                // set in the constructor. They fill Q_Cef_Ch and Q_Cef_Ecs and write energy
                // supplied per tank into the ref fields.
                m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(m_Q_req_CH, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
                m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Multiposte(m_Q_req_CH, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_app, ref m_Phi_vc, ref m_Qprelec);
            }

            // Auxiliaries accumulate over the hour, so with several calls in an hour each adds the
            // running total, not just the latest Waux, to the freshly cleared record.
            m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
            Q_Cef_Ecs[RT_Types_Energies.Electrique] += m_Waux_Pro;

            // Energy supplied is demand minus what remains unmet. For example, a demand of 2000
            // with 300 remaining gives 1700, which is also added to the hourly total.
            m_Q_fou_ECS = aQreq - m_Q_rest;
            m_Q_fou += m_Q_fou_ECS;

            Calcul_Final_Donnees_Sortie(aQreq);

            return m_Q_fou_ECS;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            return m_Q_fou_CH;
        }

        #endregion

        #region Méthodes finalisation

        /// <summary>
        /// Counting is done by the base handler before temperatures are initialised for the next
        /// step, so the count sees this hour's final temperatures.
        /// </summary>
        public override void DALDENIX_Assemblage_Ballon_OnEndHour(Object sender, EventArgs e)
        {
            base.DALDENIX_Assemblage_Ballon_OnEndHour(sender, e);
            m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
        }

        public override void Calcul_Nbh_temp_sto_insuff()
        {
            int T_Simul = Cadenceur.T_Simul.Valeur;

            // Unlike the base version, this reads the second tank (the back-up) and its top zone,
            // index n_zone - 1, instead of a fixed zone index.
            DALDENIX_Ballon_Stockage tmpBallon_Stockage = m_Assemblage_Ballon_Generique.Ballon_Stockage[1];
            
            if (Math.Round(tmpBallon_Stockage.Theta_bz_t[tmpBallon_Stockage.n_zone - 1], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_c)
            {
                if (T_Simul == 0)
                {
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul]++;
                }
                else
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul]
                        = m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul - 1] + 1;
            }
            if (!Cadenceur.IsEtudeSensibilite)
            {
                // Outside a sensitivity study, a value above 168 stops the simulation with a
                // SimulationException.
                if (m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul] > 168)
                    throw new SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
            }
        }

        #endregion
    }
}
