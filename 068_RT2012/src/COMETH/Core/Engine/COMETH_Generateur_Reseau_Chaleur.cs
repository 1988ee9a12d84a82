// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Reseau_Chaleur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;

namespace COMETH
{
    /// <summary>
    /// Base for heat-network generators. It books energy under the supply-network type, takes
    /// nominal power and the seasonal hot-water mode from the data object, and reports neither
    /// recoverable losses nor auxiliary electricity.
    /// </summary>
    public abstract class COMETH_Generateur_Reseau_Chaleur : COMETH_Generateur
    {
        #region Fields
        /// <summary>
        /// Filled from the data object's Pn_Gen in Copy. The other fields are only exposed here,
        /// and derived classes set them.
        /// </summary>
        protected double m_Pn_Gen;
        protected double m_B_ss;
        protected double m_D_ss;
        protected double m_Theta_prs;
        protected double m_P_Ess;
        protected double m_Theta_wh_ss;
        protected double m_Q_req_eff;
        protected double m_H_ss;
        protected double m_Theta_ss;
        protected double m_Qfouact;
        #endregion

        #region Proprietes
        public double B_ss
        {
            get
            {
                return m_B_ss;
            }
            set
            {
                m_B_ss = value;
            }
        }
        public double D_ss
        {
            get
            {
                return m_D_ss;
            }
            set
            {
                m_D_ss = value;
            }
        }
        public double Theta_prs
        {
            get
            {
                return m_Theta_prs;
            }
            set
            {
                m_Theta_prs = value;
            }
        }
        public double P_Ess
        {
            get
            {
                return m_P_Ess;
            }
            set
            {
                m_P_Ess = value;
            }
        }
        /// <summary>
        /// Theta_wh_ss, Q_req_eff, H_ss and Theta_ss have getters only. Their protected fields can
        /// therefore be written only from this class or its derived classes.
        /// </summary>
        public double Theta_wh_ss
        {
            get
            {
                return m_Theta_wh_ss;
            }
        }
        public double Q_req_eff
        {
            get
            {
                return m_Q_req_eff;
            }
        }
        public double H_ss
        {
            get
            {
                return m_H_ss;
            }
        }
        public double Theta_ss
        {
            get
            {
                return m_Theta_ss;
            }
        }

        /// <summary>
        /// Starts as Annuel but is overwritten in Copy by the value from the data object.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #endregion

        #region Methodes
        public COMETH_Generateur_Reseau_Chaleur(COMETH_Data_Generateur_Reseau_Chaleur aGenerateur_Reseau_Chaleur,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
            int a_Pos_Gen, int aId_raccord_gnr) :
            base(aGenerateur_Reseau_Chaleur, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr)
        {
            // Set after the base constructor has run, so this energy type replaces whatever the
            // base assigned. Consumption of this generator is then booked as network supply.
            Id_En_Gen = RT_Types_Energies.Reseau_de_fourniture;
            Copy(aGenerateur_Reseau_Chaleur);
        }
        private void Copy(COMETH_Data_Generateur_Reseau_Chaleur aGenerateur_Reseau_Chaleur)
        {
            m_Pn_Gen = aGenerateur_Reseau_Chaleur.Pn_Gen;
            Id_Saisonnier_ECS = aGenerateur_Reseau_Chaleur.Id_Saisonnier_ECS;
        }
        /// <summary>
        /// This override writes only these two fields. m_Q_fou, m_Q_cons and m_Q_rest keep whatever
        /// earlier steps stored in them.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)//ADSI Calcul_Final_Donnees_Sortie
        {
            m_Phi_vc = 0; // Pertes récupérables Id_Pos_gen = 0 Pas de récupération des pertes
            m_Waux_Pro = 0;// Consommation électrique
        }
        #endregion
    }
}
