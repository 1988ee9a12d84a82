/*
 * Tank assembly with a storage base tank and a separate instantaneous back-up, serving domestic
 * hot water only. The constructor refuses the combined heating and hot-water mode, and it installs
 * the monoposte base attribution and the drawing rule for an instantaneous back-up. Run_Ecs runs
 * losses, injection and temperature steps on the base tank alone and returns the energy supplied.
 * The insufficient-temperature count is overridden with an empty body, so this assembly never
 * records it or raises the 168-hour error.
 */
using System;

using RT2012.Extensions;

namespace DALDENIX.Moteur.Sto.Eau_Chaude
{
    class DALDENIX_Assemblage_Ballon_AS_Instantane : DALDENIX_Assemblage_Ballon, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        private DALDENIX_Data_Sortie_Assemblage_Ballon_AS_Instantane m_Data_Sortie_Assemblage_Ballon_AS_Instantane;
        private double m_Waux_Pro = 0;
        private double m_Q_req_CH;
        private double m_Q_req_ECS;
        private double m_Q_fou_CH;
        private double m_Q_fou_ECS;
        private double m_Q_fou_base;

        #region Constructeur

        public DALDENIX_Assemblage_Ballon_AS_Instantane(DALDENIX_Data_Assemblage_Ballon_AS_Instantane aAssemblage_Ballon, DALDENIX_Data_Sortie_Assemblage_Ballon_AS_Instantane aData_Sortie_Assemblage_Ballon_AS_Instantane, int aPos_Gen, int aId_raccord_gnr)
            : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Generateur, aPos_Gen,aId_raccord_gnr)
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();

            // Only the combined heating-and-hot-water mode is refused; other modes pass.
            if(aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ChauffageEtEau_Chaude_Sanitaire)
                throw new SimulationException("Le ballon base et appoint séparé instantané ne fonctionne pas en mode chauffage et ECS");

            m_Data_Sortie_Assemblage_Ballon_AS_Instantane = aData_Sortie_Assemblage_Ballon_AS_Instantane;
            // The last argument is true here, whereas the storage back-up variant passes false.
            m_Assemblage_Ballon_Generique = new DALDENIX_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, m_Data_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, true);

            // No back-up attribution delegate is assigned here, only the base one and the
            // volume-drawing rule.
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Monoposte;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Avec_Appoint_Separe_Instantane;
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

        public DALDENIX_Data_Sortie_Assemblage_Ballon_AS_Instantane Data_Sortie_Assemblage_Ballon_AS_Instantane
        {
            get
            { return m_Data_Sortie_Assemblage_Ballon_AS_Instantane; }
            set
            { m_Data_Sortie_Assemblage_Ballon_AS_Instantane = value; }
        }

        #endregion

        #region Méthodes initialisation

        /// <summary>
        /// The hourly accumulators are reset after the base handler has called Init_Variables,
        /// before the first Run_Ecs of the hour.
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
        }
        
        #endregion

        #region Méthodes calcul

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Both consumption records are cleared on each call. Heating consumption stays empty
            // after a hot-water run because 0 is passed as the heating demand below.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();

            m_Q_req_ECS = aQreq;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.EauChaudeSanitaire);
            // With IdEcs_Seul at zero or below, only the drawn volume, auxiliaries and supplied
            // energy are computed.
            if (m_IdEcs_Seul > 0)
            {
                m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.BasePuisage, m_Theta_amb);
                // Only the base tank goes through required and supplied power, injection, and
                // temperature after drawing.
                m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon.BasePuisage, m_Q_req_ECS, 0);
                m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.BasePuisage);
                m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.BasePuisage);

                m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(0, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
            }

            // Auxiliaries accumulate over the hour, and the running total is added to the
            // consumption record cleared at the top of this call.
            m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
            Q_Cef_Ecs[RT_Types_Energies.Electrique] += m_Waux_Pro;
            
            // Qw_report is read after the base tank steps, so it reflects the state they leave.
            // Supplied energy is the demand minus this remainder.
            m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;

            m_Q_fou_ECS = aQreq - m_Q_rest;
            m_Q_fou += m_Q_fou_ECS;

            Calcul_Final_Donnees_Sortie(aQreq);

            return m_Q_fou_ECS;
        }

        /// <summary>
        /// Only clears both consumption records and returns m_Q_fou_CH.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();

            return m_Q_fou_CH;
        }

        #endregion

        #region Méthodes finalisation

        /// <summary>
        /// The base handler's check still runs but calls the empty override below before tank
        /// temperatures are initialised for the next step.
        /// </summary>
        public override void DALDENIX_Assemblage_Ballon_OnEndHour(Object sender, EventArgs e)
        {
            base.DALDENIX_Assemblage_Ballon_OnEndHour(sender, e);
            m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
        }

        public override void Calcul_Nbh_temp_sto_insuff()
        {
        }
        #endregion
    }

}
