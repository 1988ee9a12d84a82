#region Using Directives

using System;

using COMETH.Moteur.Gen;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using RT2012.Extensions;

#endregion

namespace COMETH.Moteur.Sto.Eau_Chaude
{   
    /// <summary>
    /// Assemblage de ballon en Base & Appoint
    /// </summary>
    internal partial class COMETH_Assemblage_Ballon_Base_et_Appoint : COMETH_Assemblage_Ballon, IMoteur_Service_Chauffage, IMoteur_Service_ECS    
    {
        #region Propriétés

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        #endregion

        #region Variables servant uniquement au calcul

        // Consommation auxiliaire des circulateurs intragénérateurs pendant le pas de temps en cours Wh
        private double m_Waux_Pro = 0.0;
        // Besoin de l'assemblage de ballon stockage en CH échangé avec le générateur de production de la boucle  Wh
        private double m_Q_req_CH = 0.0;
        // Besoin de l'assemblage de ballon stockage en ECS échangé avec le générateur de production de la boucle   Wh
        private double m_Q_req_ECS = 0.0;
        // Besoins des émetteurs en CH  Wh
        private double m_Q_fou_CH = 0.0;
        // Besoins des émetteurs en ECS Wh
        private double m_Q_fou_ECS = 0.0;
        // Somme des énergies en entrée du stockage Wh
        private double m_Q_fou_base = 0.0;
        // Somme apport appoint
        private double m_Q_fou_app = 0.0;
        #endregion

        #region Constructeur

        public COMETH_Assemblage_Ballon_Base_et_Appoint(COMETH_Data_Assemblage_Ballon_Base_et_Appoint aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, Int32 aPos_Gen, Int32 aId_raccord_gnr)
            : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Name = aAssemblage_Ballon.Name;
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
            if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                throw new SimulationException("Le ballon base & appoint intégré ne fonctionne pas en mode chauffage et ECS");
            m_Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte;
            // Both the base and the backup attribution use the multi-outlet variants, and the
            // drawn volume accounts for the backup. Id_Fou_Gen is not copied here, unlike in the
            // base-only assembly.
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint = m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Multiposte;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Avec_Appoint;
        }

        #endregion

        #region Methodes

        // Retourne la consommation auxiliaire  Wh
        public virtual double Waux_Pro
        {
            get { return m_Waux_Pro; }
        }

        // Traitements dans l'assemblage de ballon à chaque nouvelle heure
        public override void COMETH_Assemblage_Ballon_OnNewHour(object sender, EventArgs e)
        {
            // Clears the hourly accumulators, including the backup total, after the base handler
            // runs, so Run_Ecs adds into fresh totals.
            base.COMETH_Assemblage_Ballon_OnNewHour(sender, e);
            m_Q_fou = 0.0;
            m_Qconsact = 0.0;
            m_Waux_Pro = 0.0;
            m_Waux = 0.0;
            m_Q_req_CH = 0.0;
            m_Q_req_ECS = 0.0;
            m_Q_fou_CH = 0.0;
            m_Q_fou_ECS = 0.0;
            m_Q_fou_base = 0.0;
            m_Q_fou_app = 0.0;
        }

        // Simulation de l'assemblage en ECS : retourne la quantité d'énergie produite par le système en ECS sur le pas de temps Wh
        public double Pn_Gen_Ch
        {
            // As in the other storage assemblies: no nominal heating power of its own.
            get { throw new NotSupportedException(); }
        }

        public double Pn_Gen_Ecs
        {
            get { throw new NotSupportedException(); }
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            
            
            m_Q_req_ECS = aQreq;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.ECS);
            // The carried-over deficit is read right after the draw and before any heating in this
            // step, so it reflects the shortfall from the draw alone.
            m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
            if (m_IdEcs_Seul > 0)
            {
                // The base heats first, temperatures are updated, and only then does the backup
                // act on what the base left short, followed by another temperature update.
                m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
                m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon.Principal, m_Q_req_ECS, 0.0);
                m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);
                //Modifier les températures car c'est le besoin en ECS qui modifie la température de l'eau du ballon.
                m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
                // The backup losses are cleared so that standing losses are not counted twice,
                // once in the base pass and once in the backup pass.
                m_Assemblage_Ballon_Generique.Annule_Pertes_Appoint();
                m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint(E_Ballon.Principal, m_Q_req_ECS, 0.0);
                m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.Principal);
                //Modifier les températures car c'est le besoin en ECS qui modifie la température de l'eau du ballon.
                m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
                // Base and backup are attributed separately into m_Q_fou_base and m_Q_fou_app, and
                // both write into the same m_Phi_vc and m_Qprelec.
                m_Assemblage_Ballon_Generique.Attribution_Consommations_Base(m_Q_req_CH, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
                m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint(m_Q_req_CH, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_app, ref m_Phi_vc, ref m_Qprelec);
            }

                      
            //CEF
            m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
            // As in the base-only tank, all auxiliary energy is charged to hot water.
            Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro;

            // Uses the deficit taken before the backup pass, so anything the backup covers is not
            // reflected in the delivered figure.
            m_Q_fou_ECS = aQreq - m_Q_rest;
            m_Q_fou += m_Q_fou_ECS;

            Calcul_Final_Donnees_Sortie(aQreq);

            return m_Q_fou_ECS;
        }

        // Simulation de l'assemblage en chauffage
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Heating is not served; this only clears the totals and returns the zero m_Q_fou_CH.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            return m_Q_fou_CH;
        }

        // Traitements dans l'assemblage de ballon à chaque fin d'heure
        public override void COMETH_Assemblage_Ballon_OnEndHour(object sender, EventArgs e)
        {
            base.COMETH_Assemblage_Ballon_OnEndHour(sender, e);
            // The next hour starts from this hour's final temperatures.
            m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
        }


        /// <summary>
        /// calcul le nombre d'heure ou le stockage a une température inférieur a la température de fonctionnement
        /// </summary>
        public override void Calcul_Nbh_temp_sto_insuff()
        {
            // Running count of consecutive steps where the last zone is below the first thermostat
            // setpoint; a warm step leaves its slot unwritten.
            Int32 cpt_pdt = Cadenceur.T_Simul.Valeur;
            COMETH_Ballon_Stockage ball_sto = m_Assemblage_Ballon_Generique.Ballon_Stockage[0];
            if ((Math.Round(ball_sto.Theta_bz_t[ball_sto.n_zone - 1], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_c))
            {
                if (cpt_pdt == 0)
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt] += 1;
                else
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt] = m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt - 1] + 1;
            }
            if (!Cadenceur.IsEtudeSensibilite)
            {
                // More than 168 consecutive cold hours, one full week, aborts the run unless this
                // is a sensitivity study.
                if (m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt] > 168)
                {
                    throw new SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
                }
            }


        }      

        #endregion

    }
}
