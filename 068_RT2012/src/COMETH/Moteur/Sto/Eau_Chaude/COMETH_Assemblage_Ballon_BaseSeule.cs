#region Using Directives

using System;

using COMETH.Moteur.Gen;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using RT2012.Extensions;

#endregion

namespace COMETH.Moteur.Sto.Eau_Chaude
{
    /// <summary>
    /// Assemblage de ballon en base seule
    /// </summary>
    internal partial class COMETH_Assemblage_Ballon_BaseSeule : COMETH_Assemblage_Ballon, IMoteur_Service_Chauffage, IMoteur_Service_ECS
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
        #endregion

        #region Constructors

        /// <summary>
        /// The generic assembly is built with its own output data but shares the generator position
        /// and connection id with this wrapper.
        /// </summary>
        public COMETH_Assemblage_Ballon_BaseSeule(COMETH_Data_Assemblage_Ballon_BaseSeule aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, Int32 aPos_Gen, Int32 aId_raccord_gnr)
            : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            
            Name = aAssemblage_Ballon.Name;
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
            if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                throw new SimulationException("Le ballon base seule ne fonctionne pas en mode chauffage et ECS");
            // The strategy delegates are set here so every later call on the generic assembly uses
            // the multi-outlet, no-backup variants.
            m_Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Sans_Appoint;
            // The mode is copied after construction so that the generic assembly follows the same
            // heating or hot-water setting as this wrapper.
            m_Assemblage_Ballon_Generique.Id_Fou_Gen = Id_Fou_Gen;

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
            // Hourly accumulators are reset after the base handler runs, so each hour's totals
            // start from zero and Run_Ecs can add into them.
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
         
            // The demand is stored before drawing the volume because the later base calculation
            // and the consumption attribution both read m_Q_req_ECS.
            m_Q_req_ECS = aQreq;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.ECS);
            // With m_IdEcs_Seul at zero the tank is not heated or cooled this hour; only the
            // auxiliaries and the carried-over deficit are booked.
            if (m_IdEcs_Seul > 0)
            {
                // Order matters: losses first, then the heat the base must supply, then its
                // injection, then the mixed temperatures after the draws.
                m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
                m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon.Principal, m_Q_req_ECS, 0.0);
                m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);
                //Modifier les températures car c'est le besoin en ECS qui modifie la température de l'eau du ballon.
                m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
                // The heating demand is passed as zero because this assembly never serves heating
                // and hot water together.
                m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(0.0, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs,
                                                                                        ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
            }

            //CEF
            m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
            // All auxiliary energy is charged to hot water, never to heating.
            Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro;

            m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
            // Delivered energy is the demand minus what stays unmet. For example, with 1200 Wh
            // requested and 200 Wh carried over, 1000 Wh is delivered.
            m_Q_fou_ECS = aQreq - m_Q_rest;
            m_Q_fou += m_Q_fou_ECS;

            // The output data is finalised from the gross demand, not from the delivered amount.
            Calcul_Final_Donnees_Sortie(aQreq);

            return m_Q_fou_ECS;
        }

        // Simulation de l'assemblage en chauffage
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Heating runs only clear the consumption totals; m_Q_fou_CH is never raised, so this
            // always returns 0.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            return m_Q_fou_CH;
        }

        // Traitements dans l'assemblage de ballon à chaque fin d'heure
        public override void COMETH_Assemblage_Ballon_OnEndHour(object sender, EventArgs e)
        {
            base.COMETH_Assemblage_Ballon_OnEndHour(sender, e);
            // Runs after the base end-of-hour step so the next hour starts from this hour's final
            // tank temperatures.
            m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
        }

        /// <summary>
        /// calcul le nombre d'heure ou le stockage a une température inférieur a la température de fonctionnement
        /// </summary>
        public override void Calcul_Nbh_temp_sto_insuff()
        {
            // The hourly counter is indexed by the simulation step, so each entry holds the
            // running count of consecutive cold hours.
            Int32 cpt_pdt = Cadenceur.T_Simul.Valeur;
            COMETH_Ballon_Stockage ball_sto = m_Assemblage_Ballon_Generique.Ballon_Stockage[0];
            // Only the last zone, n_zone - 1, is compared with the first thermostat setpoint,
            // after rounding to 2 decimals so tiny float noise does not count as a cold hour.
            if ((Math.Round(ball_sto.Theta_bz_t[ball_sto.n_zone - 1], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_c))
            {
                // Step 0 has no previous entry, so it adds to its own slot; later steps add one to
                // the previous step's count. A warm hour leaves the slot unwritten, which breaks
                // the streak.
                if (cpt_pdt == 0)
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt] += 1;
                else
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt] = m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt - 1] + 1;
            }
            // Sensitivity studies skip the abort so they can carry on with a tank that never
            // reaches its setpoint.
            if (!Cadenceur.IsEtudeSensibilite)
            {
                // A count above 168 means more than one full week without reaching the setpoint,
                // which stops the simulation.
                if (m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[cpt_pdt] > 168)
                {
                    throw new SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
                }
            }
               
            
        }

        #endregion
    }
}
