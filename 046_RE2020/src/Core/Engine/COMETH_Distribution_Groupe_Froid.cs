/*
 * Models one cold-water secondary distribution serving a single group. Init derives a minimum cold
 * temperature from the regulation's design values. Calcul_Pertes and
 * Calcul_Consommation_Auxiliaire compute line losses and pump energy, and Calcul_Besoin_Energie
 * adds those losses to the emitter power. The results are then pushed into the group's recoverable
 * losses and auxiliary consumption. Every input is read through m_Gestion_Regulation_Froid, which
 * must be set before any of these calculations run.
 */
using System;
using System.Linq;
#region Using Directives


using RE2020.Core;

#endregion Using Directives

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Distribution du groupe froid
    /// </summary>
    internal class COMETH_Distribution_Groupe_Froid : COMETH_Distribution_Groupe, IMoteur_Distribution_Groupe_Froid, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {

        public COMETH_Projet projet;

        #region Parameters


        /// <summary>
        /// Gestion_Regulation_Froid
        /// </summary>
        COMETH_Gestion_Regulation_Groupe_Froid m_Gestion_Regulation_Froid;

        /// <summary>
        /// Temperature minimal du distribution froid (en °C)
        /// </summary>
        double m_Theta_Min_Fr;

        #endregion Parameters

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Distribution_Groupe_Froid(COMETH_Data_Distribution_Groupe_Froid aDist_Second_Froid, COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution, COMETH_Projet projet)
            : base(aDist_Second_Froid, aData_Sortie_Distribution)
        {
            this.projet = projet;
            Copy(aDist_Second_Froid);
        }

        /// <summary>
        /// Gestion_Regulation_Froid
        /// </summary>
        public IMoteur_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid
        {
            get { return m_Gestion_Regulation_Froid; }
            // The setter casts to the concrete regulation type, so assigning any other
            // implementation of the interface throws InvalidCastException.
            set { m_Gestion_Regulation_Froid = (COMETH_Gestion_Regulation_Groupe_Froid)value; }
        }


        bool m_IsConnectedToBoucheConduit;
        public bool IsConnectedToBoucheConduit
        { get { return m_IsConnectedToBoucheConduit; } }

        int m_IdBoucheConduit;
        public int IdBoucheConduit
        {
            get { return m_IdBoucheConduit; }
            set {  m_IdBoucheConduit = value; }
        }

        /// <summary>
        /// Temperature minimal du distribution froid (en °C)
        /// </summary>
        public double Theta_Min_Fr
        {
            get
            { return m_Theta_Min_Fr; }
        }


        /// <summary>
        /// Keeps only the duct outlet link and its identifier from the input data.
        /// </summary>
        void Copy(NORBEMEX_Distribution_Groupe_Froid aDist_Second_Froid )
        {
            m_IsConnectedToBoucheConduit = aDist_Second_Froid.IsConnectedToBoucheConduit;
            m_IdBoucheConduit = aDist_Second_Froid.IdBoucheConduit;
        }    

        /// <summary>
        /// Init
        /// </summary>
        public override void Init()
        {
            // Temp corrigée des pertes en ligne - Eqt 306 v4.0
            m_Theta_Min_Fr = Math.Min(
                (m_Gestion_Regulation_Froid.Theta_Dep_Dim + 0.5 * m_Gestion_Regulation_Froid.Delta_Theta_Em_Dim),
                (m_Gestion_Regulation_Froid.Theta_Ret_Dim - 0.5 * m_Gestion_Regulation_Froid.Delta_Theta_Em_Dim));
        }

        /// <summary>
        /// Calcul des pertes de réseau sur le second en froid
        /// </summary>
        protected override void Calcul_Pertes()
        {
            // Mean of the supply and return temperatures; both loss terms below use this single
            // value.
            m_Theta_moyen_2nd = (m_Gestion_Regulation_Froid.Theta_Depart_2nd + m_Gestion_Regulation_Froid.Theta_Retour_2nd) / 2.0;

            // Math.Min(0, ...) keeps the in-volume loss at zero or below. It only counts when the
            // mean water temperature is under the group's air temperature, e.g. a mean of 10 with
            // air at 26 gives -16 times modulation, U and length.
            m_Phi_Pertes_Vc_2nd = m_Gestion_Regulation_Froid.Mod_pertes *
                m_Umoyen_Vc * m_Lvc * Math.Min(0, m_Theta_moyen_2nd - m_Gestion_Regulation_Froid.Groupe.Temp_air_moy);


            // Pertes en hors volume chauffé - Eqt 305 v4.0
            m_Theta_Hvc_2nd = m_B2nd * Climat.Theta_ext.Valeur + (1 - m_B2nd) * m_Gestion_Regulation_Froid.Groupe.Temp_air_moy;
            // The reference temperature blends exterior air and group air by m_B2nd, e.g. 0.4 with
            // 30 outside and 26 inside gives 27.6. As above, only a colder water mean yields a
            // loss, and that loss is negative.
            m_Phi_Pertes_Hvc_2nd = m_Gestion_Regulation_Froid.Mod_pertes *
                m_Umoyen_Hvc * m_Lhvc * m_B2nd * Math.Min(0, m_Theta_moyen_2nd - m_Theta_Hvc_2nd);
        }

        protected override void Calcul_Consommation_Auxiliaire()
        {
            // Pump energy scales with the regulation's circulation modulation; the in-volume share
            // is then derived from it.
            m_Waux = m_Gestion_Regulation_Froid.Mod_Circ * m_Pcirculateur;
            m_Phi_Aux_Vc_2nd = m_Waux * m_Pcirc_Vc;
        }
        /// <summary>
        /// Calcul des besoins en énergie kWhEP/m².an
        /// </summary>
        public override void Calcul_Besoin_Energie()
        {
            // Eqt 304 v4.0
            m_Phi_Sys_2nd = m_Gestion_Regulation_Froid.Emetteur.Psys
                + m_Phi_Pertes_Vc_2nd + m_Phi_Pertes_Hvc_2nd;
        }

        /// <summary>
        /// envoyer les pertes au groupe connecté
        /// </summary>
        protected override void Send_Pertes_Au_Groupe()
        {
            // Only auxiliary heat and in-volume losses reach the group; the losses outside the
            // volume are not added. The += lets several distributions feed one group.
            m_Gestion_Regulation_Froid.Groupe.Pertes_Recuperable.Phi_Aux_Vc_2nd += m_Phi_Aux_Vc_2nd;
            m_Gestion_Regulation_Froid.Groupe.Pertes_Recuperable.Phi_pertes_vc_2nd += m_Phi_Pertes_Vc_2nd;
        }

        protected override void Send_Consos_Au_Groupe()
        {
            // Calcul l'auxiliaire_froid
            m_Gestion_Regulation_Froid.Groupe.O_CeF_aux_ds += m_Waux;
        }

        /// <summary>
        /// Mode de calcul reseau hydraulique
        /// </summary>
        public override void Mode_Calcul_Reseau_Hydraulique()
        {
            // The regulation computes its hydraulic network before the base-class step runs.
            m_Gestion_Regulation_Froid.Calcul_Reseau_Hydraulique();
            base.Mode_Calcul_Reseau_Hydraulique();
        }

        /// <summary>
        /// Mode de calcul reseau fictif
        /// </summary>
        public override void Mode_Calcul_Reseau_Fictif()
        {
            m_Gestion_Regulation_Froid.Calcul_Reseau_Fictif();
            // In fictive mode the demand is the emitter power alone, without line losses, and it
            // is set before the base-class step.
            m_Phi_Sys_2nd = m_Gestion_Regulation_Froid.Emetteur.Psys;
            base.Mode_Calcul_Reseau_Fictif();
        }
    }
}
