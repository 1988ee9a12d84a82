/*
 * Models a hot-water heat pump with an optional electric resistance backup by handing the work to
 * two sub-generators that share this object's Data. Initialise copies Data into both and takes the
 * nominal power from the heat-pump one, and Init_OnNewHour clears the hourly results. Run_Ecs
 * passes ambient and upstream conditions to the heat pump and runs it. When the resistance is
 * active for the current legal hour, it then asks the backup for a share of the need the heat pump
 * left unmet. Results are copied back from the last generator used, and the backup's consumption
 * and supply are added on top.
 */
using RE2020.Core.Enums;
using System;

namespace RE2020.Core
{
    /// <summary>
    /// BRAROTO_Appoint_Thermodynamique_ECS
    /// </summary>
    /// <remarks>
    /// TRNSYS Type 5 GARTARA Appoint_Thermodynamique_ECS
    /// </remarks>
    #region Interfaces
    internal class BRAROTO_Appoint_Thermodynamique : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Generateur_Thermodynamique
    {
        /// <summary>
        /// Null when Data is not a BRAROTO_Appoint_Thermodynamique_ECS_Data, so Initialise and
        /// Run_Ecs then fail on their first pData access.
        /// </summary>
        private BRAROTO_Appoint_Thermodynamique_ECS_Data pData => Data as BRAROTO_Appoint_Thermodynamique_ECS_Data;

        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;
        private Generateur_Elec_Secours m_Generateur_Elec_Appoint;
        /// <summary>
        /// Generator whose outputs Calcul_Final_Donnees_Sortie copies; Init_Variables clears it and
        /// each Run_Ecs sets it to the heat-pump generator.
        /// </summary>
        private Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

        #region Interfaces: Generateur, GenerateurExtension, GenerateurThermodynamique

        public int Id_Parent_Production_Stockage { get; set; }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public BRAROTO_Appoint_Thermodynamique()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
            m_Generateur_Elec_Appoint = new Generateur_Elec_Secours();
        }
        ~BRAROTO_Appoint_Thermodynamique()
        {
            m_Generateur_Thermo_ECS = null;
            m_Generateur_Elec_Appoint = null;
            Q_Cef_Ecs = null;
        }
        #endregion

        #region Input variables

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Hleg { get; set; }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS => m_Generateur_Thermo_ECS;

        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { get; set; }

        public double Waux_Am { get; set; }

        public int IdEcs_Seul { get; set; }

        #endregion

        #region Output Variables

        public double Phi_Vc_Gen => Phi_vc; //COMETH col 11 Output 18

        #endregion

        #region Interface Generateur

        public E_Id_En_Gen Id_En_Gen => E_Id_En_Gen.Electricite;

        public double Phi_Rejet { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => Data.Id_Fou_Gen;

        #endregion

        #region Interface GenerateurExtension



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


        #endregion

        #region Internal variables

        public double Q_fou { get; set; }

        public double Eta_eff { get; private set; }

        public double Rat_Fonct_ECS { get; private set; }

        public double Qreq_Resistance_Elec { get; private set; }

        #endregion

        #region Initialisation

        public int IdGnr_ecs_saisonnier { get; set; }

        /// <summary>
        /// Data must be set first. Both sub-generators receive the same Data instance, but only the
        /// heat-pump one is initialised here. Pmax starts at the nominal hot-water power and is
        /// replaced by the last post's Pmax after each Run_Ecs.
        /// </summary>
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();
            m_Generateur_Elec_Appoint.Data = Data;

            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            Pmax = Pn_Gen_Ecs;
        }

        public void Termine(object sender, EventArgs e)
        {

        }
        #endregion

        #region Calculs

        public void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;
            m_Poste_Utilise_En_Dernier = null;
        }

        /// <summary>
        /// Taux_Charge is reset only here, so several Run_Ecs calls in the same hour add their load
        /// rates together.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            //Variables d'entrée et de sortie
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            // Variables de controle resultats
            Qprelec = 0;
            Taux_Charge = 0;
            Waux_Am = 0;
            Qreq_Resistance_Elec = 0;

            m_Generateur_Thermo_ECS.Init_OnNewHour();
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Variables de sortie et entrée poste;
            Init_Variables();
            // Ambient and upstream values are pushed before the run so that the inner generator
            // works with this hour's conditions.
            Transfert_Data(m_Generateur_Thermo_ECS);
            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;

            //calcul générateur thermo;;
            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            // Plain assignment, so electricity booked by an earlier call in the same hour is
            // replaced, not accumulated.
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;  //NB utilisé en eco
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;  //NB utile en eco dans le cas d'un désurchauffeur, avec cumul c'est une sécu
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;
            //! Resistance Elec en secours:
            bool lAppoint_Actif = pData.Is_Resistance_Elec == E_Presence_Resistance_Electrique.Jour_Et_Nuit || pData.Is_Resistance_Elec == E_Presence_Resistance_Electrique.Nuit_Seulement && (Hleg.Valeur > 23 || Hleg.Valeur < 5);
            if (lAppoint_Actif)
            {
                // The backup is asked for Rat_faux times the unmet part; with aQreq 1000, Q_fou
                // 700 and Rat_faux 0.5 it receives 150.
                Qreq_Resistance_Elec = pData.Rat_faux * (aQreq - Q_fou);
                m_Generateur_Elec_Appoint.Run_Ecs(Qreq_Resistance_Elec);       //ecs_resdm_v_tot
            }
            // This overwrites Q_cons and Q_fou with the heat-pump post's values, which is why the
            // backup contribution is added only afterwards; adding it first would lose it.
            Calcul_Final_Donnees_Sortie();

            if (lAppoint_Actif)
            {
                Q_cons += m_Generateur_Elec_Appoint.Qcons;
                Q_Cef_Ecs[Id_En_Gen] += m_Generateur_Elec_Appoint.Qcons;
                // The returned Q_fou is the heat-pump supply plus the backup supply.
                Q_fou += m_Generateur_Elec_Appoint.Qfou;
            }
            return Q_fou;
        }
        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;

            lGenerateur.Theta_amont = Theta_amont;
        }
        /// <summary>
        /// Needs a non-null last post, which Run_Ecs guarantees by setting it before calling this.
        /// </summary>
        private void Calcul_Final_Donnees_Sortie()
        {
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;

            // Argument pour le COMETH
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
        }

        #endregion
        #endregion

    }
}
