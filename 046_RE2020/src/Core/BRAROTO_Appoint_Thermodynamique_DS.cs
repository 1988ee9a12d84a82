/*
 * Models one thermodynamic electric generator that serves both heating and domestic hot water,
 * with an electric backup resistance for hot water. It hands the work to two single-service
 * sub-generators that share the same Data, plus a backup generator. Data must be set before
 * Initialise, Init_OnNewHour runs each hour, and Run_Ecs or Run_Ch run after it. After each run,
 * the outputs of whichever sub-generator ran last are copied into this object's properties.
 */
using RE2020.Core;
using System;
using System.ComponentModel.Design;
using System.Security.Cryptography;

namespace RE2020.Core
{
    internal class BRAROTO_Appoint_Thermodynamique_DS : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur_Thermodynamique_Double_service, IMoteur_Service_Chauffage
    {
        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;
        private Generateur_Elec_Secours m_Generateur_Elec_Appoint;
        private Generateur_Thermo_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        /// <summary>
        /// Holds whichever sub-generator ran in the current Run call, and
        /// Calcul_Final_Donnees_Sortie reads its outputs. It must be assigned before that call, and
        /// Init_Variables clears it at the start of each run.
        /// </summary>
        private Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier;
        public int Id_Parent_Production_Stockage { get; set; }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public BRAROTO_Appoint_Thermodynamique_DS()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Elec_Chauffage();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
            m_Generateur_Elec_Appoint = new Generateur_Elec_Secours();
        }
        ~BRAROTO_Appoint_Thermodynamique_DS()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
            m_Generateur_Elec_Appoint = null;
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;

        }
        // Retourne la structure complete.
        private BRAROTO_Appoint_Thermodynamique_ECS_Data pData
        {
            get
            {
                return Data as BRAROTO_Appoint_Thermodynamique_DS_Data;
            }
        }
        public double Phi_Vc_Gen => Phi_vc;

        public double Q_fou { get; set; }
        public double Eta_eff { get; private set; }
        public double Rat_Fonct_ECS { get; private set; }
        public double Qreq_Resistance_Elec { get; private set; }
        /// <summary>
        /// Retourne l'heure légale courante pour le calcul
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Hleg { get; set; }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS => m_Generateur_Thermo_ECS;
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage => m_Generateur_Thermo_Chauffage;

        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        public int IdEcs_Seul { get; set; }

        public E_Id_En_Gen Id_En_Gen => E_Id_En_Gen.Electricite;

        public double Phi_Rejet { get; set; }
        /// <summary>
        /// Reads straight through Data, so accessing it before Data is assigned raises a
        /// NullReferenceException.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => Data.Id_Fou_Gen;

        public double Qrest { get; private set; }
        public double Phi_vc { get; private set; }

        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public double R_fonctecs => Rat_Fonct_ECS;
        public double Pn_Gen_Ecs { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public double Pn_Gen_Ch { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public int IdGnr_ecs_saisonnier { get ; set ; }

        public void Initialise()
        {
            // The identity and both sub-generators read from Data, so Data has to be assigned
            // before Initialise is called.
            m_Id = pData.Index;
            m_Name = pData.Name;
            m_Generateur_Thermo_Chauffage.Data = Data;
            m_Generateur_Thermo_Chauffage.Initialise();
            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();
            // The hot water sub-generator takes its auxiliary power from the heating one, so the
            // heating sub-generator must be initialised first.
            m_Generateur_Thermo_ECS.Paux_Ecs = m_Generateur_Thermo_Chauffage.Paux;

            Pn_Gen_Ch = m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
        }
        public void Termine(object sender, EventArgs e)
        {

        }
        public void Init_Variables()
        {
            Q_cons = 0.0;
            Phi_vc = 0.0;
            m_Poste_Utilise_En_Dernier = null;

        }

        /// <summary>
        /// Waux_Pro and Taux_Charge are added to with += in every run. They therefore sum all
        /// heating and hot water runs within an hour until this hourly reset.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0.0;
            Waux_Am = 0;

            m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            m_Generateur_Thermo_ECS.Init_OnNewHour();

        }
        // prod ECS.
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Q_cons, Phi_vc and the last-used sub-generator are reset on every call, unlike the
            // hourly outputs.
            Init_Variables();
            Transfert_Data(m_Generateur_Thermo_ECS);

            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;
            // Fait tourner le generateur avec le disponible soit aQreq.
            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            // Only the electricity entry is copied, because Id_En_Gen is fixed to electricity.
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;

            // The resistance runs all day, or at night only when the legal hour is below 5 or
            // above 23.
            bool lAppoint_Actif = pData.Is_Resistance_Elec == RE2020.Core.Enums.E_Presence_Resistance_Electrique.Jour_Et_Nuit ||
               (pData.Is_Resistance_Elec == RE2020.Core.Enums.E_Presence_Resistance_Electrique.Nuit_Seulement && (Hleg.Valeur > 23 || Hleg.Valeur < 5));
            if (lAppoint_Actif)
            {
                // Complément fourni par l'appoint electrique
                Qreq_Resistance_Elec = pData.Rat_faux * (aQreq - Q_fou);
                m_Generateur_Elec_Appoint.Run_Ecs(Qreq_Resistance_Elec);
            }

            // This call overwrites Q_cons and Q_fou with the hot water sub-generator's values. The
            // backup contribution must therefore be added after it, or it would be lost.
            Calcul_Final_Donnees_Sortie();

            if (lAppoint_Actif)
            {
                // The backup's consumption and supplied energy are added on top of the heat
                // pump's.
                Q_cons += m_Generateur_Elec_Appoint.Qcons;
                Q_Cef_Ecs[Id_En_Gen] += m_Generateur_Elec_Appoint.Qcons;
                Q_fou += m_Generateur_Elec_Appoint.Qfou;
            }

            return Q_fou;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Transfert_Data(m_Generateur_Thermo_Chauffage);
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[Id_En_Gen];
            // The heating load ratio is weighted by the available power ratio, so a ratio of 0.5
            // with a sub-generator load of 0.8 adds 0.4.
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Chauffage.Taux_Charge;
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
            Calcul_Final_Donnees_Sortie();

            // Q_fou was set by Calcul_Final_Donnees_Sortie from the heating sub-generator's Q_fou.
            // The value returned by its Run_Ch is not used.
            return Q_fou;
        }

        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
            // Only the ambient temperature and the upstream source are passed per run. Everything
            // else reaches the sub-generators through the shared Data at Initialise.
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
        }
        private void Calcul_Final_Donnees_Sortie()
        {
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
            // Auxiliary energy accumulates across runs within the hour, while every other output
            // is replaced by the last sub-generator's value.
            Waux_Pro += m_Poste_Utilise_En_Dernier.Waux_Pro;
        }
    }
}
