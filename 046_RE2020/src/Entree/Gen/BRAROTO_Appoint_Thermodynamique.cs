/*
 * Models a domestic hot water generator that pairs a thermodynamic post with an electric backup
 * resistance, and is exported as a generator extension. Initialise must run first: it hands the
 * shared Data to both sub-generators and takes the nominal power from the thermodynamic post. Each
 * hour, Init_OnNewHour clears the outputs, then Run_Ecs pushes ambient and upstream conditions to
 * the thermodynamic post and runs it. When the resistance is allowed, Run_Ecs sends it a fraction
 * of the unmet demand and adds its consumption and supplied heat on top of the post's results.
 */
using System;
using System.ComponentModel.Composition;
using RE2020.Extensions;
using COMETH.Extensions.Interfaces_Extension.Enums.Generateur;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// The DataType metadata names the same type that pData casts Data to.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.BRAROTO_Appoint_Thermodynamique_ECS_Data")]
    internal class BRAROTO_Appoint_Thermodynamique : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS
    {
        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;
        private Generateur_Elec_Secours m_Generateur_Elec_Appoint;

        /// <summary>
        /// Because of the "as" cast, this is null when Data is another type, and Initialise and
        /// Run_Ecs would then fail on dereference.
        /// </summary>
        BRAROTO_Appoint_Thermodynamique_ECS_Data pData { get { return Data as BRAROTO_Appoint_Thermodynamique_ECS_Data; } }
        public int Id_Parent_Production_Stockage { get; set; }
        /// <summary>
        /// Init_Variables sets this to null and Run_Ecs sets it again, and
        /// Calcul_Final_Donnees_Sortie reads it, so it must be set before that call.
        /// </summary>
        Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier = null;
        public double Phi_Vc_Gen { get { return Phi_vc; } }

        #region Propriétés RE2020

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Du_Jour)]
        public ISortieMoteur<int> Hleg { get; set; }
        public double Q_fou { get; set; }
        #endregion //RE2020

        public BRAROTO_Appoint_Thermodynamique()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
            m_Generateur_Elec_Appoint = new Generateur_Elec_Secours();
        }
        ~BRAROTO_Appoint_Thermodynamique() {
            m_Generateur_Thermo_ECS = null;
            m_Generateur_Elec_Appoint = null;
            Q_Cef_Ecs = null;
        }

        #region Propriétés Interface & Propriétés EventHandler
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get { return m_Generateur_Thermo_ECS; }
        }
        public NORBEMEX_Data_Generateur Data { get; set; }
        public double Theta_amb { get; set; }
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Eta_eff { get; private set; }
        public double Waux_Am { get; set; }
        public double Qreq_Resistance_Elec { get; private set; }
        #endregion
        #region Propriétés classe
        public double Rat_Fonct_ECS { get; private set; }
        public int IdEcs_Seul { get; set; }
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.ECS; } }
        /// <summary>
        /// Puissance de rejet externe Watt
        /// </summary>
        public double Phi_Rejet { get; set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }
        public double Qrest { get; private set; }
        public double Phi_vc { get; private set; }
        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        #endregion

        #region Propriétés IMoteur_Service_ECS
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public double R_fonctecs { get { return Rat_Fonct_ECS; } }
        public double Pn_Gen_Ecs { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        #endregion

        /// <summary>
        /// Initialisation de la simulation (hors évènementiels)
        /// </summary>
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            // Transfert des datas dans les sous_postes
      
            m_Generateur_Thermo_ECS.Data = Data;;
            // The post is initialised before its Pn_Gen_Ecs is read below.
            m_Generateur_Thermo_ECS.Initialise();
            // The backup resistance works from the same data object as the thermodynamic post.
            m_Generateur_Elec_Appoint.Data = Data;
            //Calcul des propriétés d'interface (Pmax/Pn_Gen_Ecs)
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            
            // This is only a starting value, because Calcul_Final_Donnees_Sortie later overwrites
            // Pmax with the last-used post's Pmax.
            Pmax = Pn_Gen_Ecs;
        }

        /// <summary>
        /// Finalisation de la simulation (hors évènementiels) 
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }


        public void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;
            m_Poste_Utilise_En_Dernier = null;
        }

        /// <summary>
        /// Sélection des postes du générateur via les bases et Calcul des propriétés dynamiques ECS
        /// </summary>
        #region Méthodes EventHandler
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0;
            Waux_Am = 0;
            Qreq_Resistance_Elec = 0;
            // Q_cons and Phi_vc are not reset here; Init_Variables clears them on each Run_Ecs
            // call.
            m_Generateur_Thermo_ECS.Init_OnNewHour();
        }
        #endregion

        /// <summary>
        /// Appel à la méthode de calcul pour le Poste thermodynamique à partir de Qreq calculé plus haut.
        /// </summary>
        #region Calcul Ecs : Thermo_Z2
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Clearing Q_cons first means the resistance top-up below is added to this call's
            // values only.
            Init_Variables();
            // Transfert des datas dans les sous_postes

            Transfert_Data(m_Generateur_Thermo_ECS);
            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;

            //Récupération des sorties pour Q_fou 
            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            // Only the ECS slot of the consumption table is copied.
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];

            //Propriétés dynamiques
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            // Taux_Charge accumulates and is cleared only each hour, so two calls in one hour
            // returning 0.3 and 0.4 leave 0.7.
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;

            //Calcul des propriétés spécifiques aux résistances élecetriques
            bool lAppoint_Actif = false;
            // With the hourly limit, the resistance runs only when Hleg is below 5 or above 23.
            // For example, Hleg 3 runs it and Hleg 23 does not.
            if (pData.Is_Resistance_Elec == E_Presence_Resistance_Electrique.sans_limit || (pData.Is_Resistance_Elec == E_Presence_Resistance_Electrique.Horaire_Limite && (Hleg.Valeur > 23 || Hleg.Valeur < 5)))
            {
                // For example, Rat_faux 0.5, aQreq 1000 and Q_fou 800 request 100. If Q_fou
                // exceeds aQreq, the request turns negative.
                Qreq_Resistance_Elec = pData.Rat_faux * (aQreq - Q_fou);
                m_Generateur_Elec_Appoint.Run_Ecs(Qreq_Resistance_Elec);
                lAppoint_Actif = true;
            }
            // This reassigns Q_cons and Q_fou from the post, so it has to come before the
            // resistance contributions are added.
            Calcul_Final_Donnees_Sortie();
            if (lAppoint_Actif)
            {
                Q_cons += m_Generateur_Elec_Appoint.Qcons;
                Q_Cef_Ecs[Id_En_Gen] += m_Generateur_Elec_Appoint.Qcons;
                Q_fou += m_Generateur_Elec_Appoint.Qfou;
            }
            return Q_fou;
        }
        /// <summary>
        /// Only the ambient and upstream conditions are refreshed per call; Data was handed over
        /// once in Initialise.
        /// </summary>
        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
            lGenerateur.Theta_amont = Theta_amont;
        }
        #endregion

        private void Calcul_Final_Donnees_Sortie()
        {
           
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
        }
    }
}
