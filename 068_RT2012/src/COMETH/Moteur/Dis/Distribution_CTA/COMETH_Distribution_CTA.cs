using System;
using System.Collections.Generic;

using RT2012.Extensions.Enums;


using COMETH.Moteur.Dis.Distribution_Groupe;
using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH.Moteur.Dis.Distribution_CTA
{
    /// <summary>
    /// Base class for a secondary distribution feeding an air handling unit. The constructor picks
    /// either the fictitious or the hydraulic calculation from Type_2nd.
    /// </summary>
    public abstract class COMETH_Distribution_CTA : COMETH_Objet, OCOMETH_Distribution_CTA
    {
        #region Attributs

        private Data.Sortie.Dis.Data_Distribution.COMETH_Data_Sortie_Distribution_Groupe m_Data_Sortie_Distribution;

        protected double m_Lvc;			                // Longueur utile du réseau de distribution du fluide caloporteur de la ventilation central [m]
        protected double m_Lhvc;		                // Longueur utile du réseau de distribution du fluide caloporteur du hors ventilation central [m]
        protected double m_B2nd;                        // Facteur de réduction des besoins du terminal intégré, parti de la gestion de régulation

        RT_Type_2nd m_Type_2nd;

        protected double m_Pcirculateur;                // Puissance hydraulique du circulateur [W]
        protected double m_Umoyen_Vc;                   // Déperdition linéique moyenne du réseau de distribution de la ventilation central [W/(m.K)]
        protected double m_Umoyen_Hvc;                  // Déperdition linéique moyenne du réseau de distribution du hors ventilation central [W/(m.K)]
        protected double m_Pcirc_Vc;                    // Puissance hydraulique résiduelle du circulateur de la ventilation central [W]
        int m_Id_Et;                                    // Indique l'étage d'installation du réseau de distribution [-]

        protected double m_Phi_Pertes_Hvc_2nd;		    // Pertes du réseau
        protected double m_Theta_moyen_2nd;             // Température centrale Moyenne
        protected double m_Theta_Hvc_2nd;               // Température centrale Moyenne calculée pour les réseaux Hors Ventilation Central

        public Mode_Calcul m_Mode_Calcul;               // On fait le choix du mode de calcul ici parce que c'est plus simple
            
        protected double m_Phi_Sys_CTA;                 // Besoin du système demandé par le CTA
        protected double m_Waux;                        // Consommation auxiliaire de la distribution
        protected double m_Phi_Aux_Vc_2nd;              // Auxiliaires du réseau
        protected double m_Phi_Pertes_Vc_2nd;		    // Pertes du réseau
        protected double m_Theta_Min;                   // Temperature minimum de l'eau glacée

        #endregion

        #region Constructeurs

        public COMETH_Distribution_CTA(NORBEMEX_Distribution_CTA aDist_CTA, Data.Sortie.Dis.Data_Distribution.COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution)
        {
            // Copy must run first, because the mode choice reads m_Type_2nd.
            Copy(aDist_CTA);
            m_Data_Sortie_Distribution = aData_Sortie_Distribution;

            if (m_Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif)
                m_Mode_Calcul = Mode_Calcul_Reseau_Fictif;
            else
                m_Mode_Calcul = Mode_Calcul_Reseau_Hydraulique;
            // The reduction factor starts at 1, meaning no reduction, whatever the input.
            m_B2nd = 1;
        }

        #endregion

        #region Accesseurs Publics

        public Data.Sortie.Dis.Data_Distribution.COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution { get => m_Data_Sortie_Distribution; set => m_Data_Sortie_Distribution = value; }


        public List<Tuple<int, int>> List_Id_Gr_Ven { get; set; }

        public double Lvc { get => m_Lvc; set => m_Lvc = value; }
        public double Lhvc { get => m_Lhvc; set => m_Lhvc = value; }
        public double B2nd { get => m_B2nd; set => m_B2nd = value; }
        public RT2012.Extensions.Enums.RT_Type_2nd Type_2nd { get => m_Type_2nd; set => m_Type_2nd = value; }

        public double Pcirculateur { get => m_Pcirculateur; set => m_Pcirculateur = value; }
        public double Umoyen_Vc { get => m_Umoyen_Vc; set => m_Umoyen_Vc = value; }
        public double Umoyen_Hvc { get => m_Umoyen_Hvc; set => m_Umoyen_Hvc = value; }
        public double Pcirc_Vc { get => m_Pcirc_Vc; set => m_Pcirc_Vc = value; }
        public int Id_Et { get => m_Id_Et; set => m_Id_Et = value; }

        public double Phi_Sys_2nd { get => m_Phi_Sys_CTA; }
        public double Waux => m_Waux;
        public double Phi_Aux_Vc_2nd => m_Phi_Aux_Vc_2nd;
        public double Phi_Pertes_Vc_2nd => m_Phi_Pertes_Vc_2nd;

        public double Theta_Min => m_Theta_Min;

        #endregion

        #region Abstract

        public abstract void Init();

        protected abstract void Calcul_Pertes();

        protected abstract void Calcul_Consommation_Auxiliaire();

        public abstract void Calcul_Besoin_Energie();

        protected abstract void Send_Pertes_Au_Groupe();

        protected abstract void Send_Consos_Au_Groupe();

        #endregion

        #region Methodes Privées

        #region Interface

        void Copy(NORBEMEX_Distribution_CTA aDist_CTA)
        {
            m_Lvc = aDist_CTA.Lvc;
            m_Lhvc = aDist_CTA.Lhvc;
            m_Pcirculateur = aDist_CTA.Pcirculateur;
            m_Umoyen_Vc = aDist_CTA.Umoyen_Vc;
            m_Umoyen_Hvc = aDist_CTA.Umoyen_Hvc;
            m_Id_Et = aDist_CTA.Id_Et;
            m_Pcirc_Vc = aDist_CTA.Pcirc_Vc;
            Index = aDist_CTA.Index;
            m_Type_2nd = aDist_CTA.Type_2nd;
            List_Id_Gr_Ven = aDist_CTA.List_Id_Gr_Ven;
        }

        #endregion

        #endregion

        #region Methodes Publiques

        public delegate void Mode_Calcul();

        public void Calcul_Reseau()
        {
            m_Mode_Calcul();
        }

        /// <summary>
        /// The order matters. Losses and auxiliary use are computed before the energy need, and
        /// both are sent to the group only after all three are done.
        /// </summary>
        public virtual void Mode_Calcul_Reseau_Hydraulique()
        {
            Calcul_Pertes();
            Calcul_Consommation_Auxiliaire();
            Calcul_Besoin_Energie();

            Send_Pertes_Au_Groupe();
            Send_Consos_Au_Groupe();
        }

        /// <summary>
        /// The fictitious mode zeroes only losses and auxiliary use. m_Phi_Sys_CTA keeps its last
        /// value.
        /// </summary>
        public virtual void Mode_Calcul_Reseau_Fictif()
        {
            m_Phi_Aux_Vc_2nd = 0;
            m_Phi_Pertes_Vc_2nd = 0;
            m_Waux = 0;
        }
        #endregion
    }
}
