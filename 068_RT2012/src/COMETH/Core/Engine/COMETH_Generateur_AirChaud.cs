// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_AirChaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Gen.Data_Generateur;
namespace COMETH
{
    /// <summary>
    /// Models a warm-air heater that serves space heating only. It uses the shared combustion
    /// pipeline with its own zero-load losses, a maximum power equal to nominal power, and an
    /// intermittent/continuous loss model.
    /// </summary>
    public class COMETH_Generateur_AirChaud : COMETH_Generateur_Combustion , IMoteur_Service_Chauffage
    {
        #region Constructeurs

        /// <summary>
        /// Copy makes the temperature-corrected efficiencies equal to the plain ones.
        /// </summary>
        public COMETH_Generateur_AirChaud(COMETH_Data_Generateur_AirChaud aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            :base(aGenerateur_Combustion, aData_Sortie_Generateur,aPos_Gen ,aId_raccord_gnr)
        {
            Copy(aGenerateur_Combustion);
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        #endregion Constructeurs


        #region Methode Publique

        public double Pn_Gen_Ch
        {
            get { return m_Pn_Gen; }
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        /// <summary>
        /// The stage order matches the hot-water run: reset, pre-calculation with the outlet
        /// temperature, heating stage, post-calculation, output conversion; each stage depends on
        /// fields the previous one sets.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);  //calcul de qp0 l spécifique en fonction id gnr

            Calcul_Differencies_Par_Poste_Chauffage(aQreq, aRat_puiDispo);

            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq); //passage en J

            // The fuel entry is assigned first and auxiliary electricity is added next, so an
            // electric fuel ends up holding both in one entry.
            Q_Cef_Ch[Id_En_Gen] = m_Q_cons; //passage en J

            Q_Cef_Ch[RT_Types_Energies.Electricite] += m_Waux_Pro;    
        
            //Restitution des totaux sur la période
            int iTsmd = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[iTsmd].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // This is accumulated with +=, so repeated calls within one step add up.
            m_Data_Sortie_Generateur.O_Q_fou_Ch[iTsmd] += m_Q_fou; //passage en J

            return m_Q_fou;            
        }
        #endregion //Methode Public


        #region *** Méthodes privées ***
        /// <summary>
        /// Divides by Rpn/100. For example, Qpo30 200, Rpn 90 and a 30 K gap give 222.2, while an
        /// outlet below ambient gives 0.
        /// </summary>
        protected override void PertesChargeNulle()
        {
            if (m_Theta_aval_corr < m_Theta_amb)
            {
                m_Qp0 = 0;
            }
            else
            {
                m_Qp0 = (m_Qpo30 / (m_Rpn / 100.0)) * System.Math.Pow((m_Theta_aval_corr - m_Theta_amb) / 30.0, 1.25);     
            }
        }

        /// <summary>
        /// aRat_puiDispo is ignored here; the ceiling is always nominal power.
        /// </summary>
        protected override void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {            
            m_Pmax = m_Pn_Gen;            
        }

        protected override void EnergieFournie_Chauffage()
        {
            // For example, demand 15 with Pmax 10 supplies 10 at load 1, and demand 5 gives load
            // 0.5.
            m_Qfouact = System.Math.Min(m_Qreqact, m_Pmax);                      
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            // If aRat_puiDispo is 0 with positive demand, xtrav is +∞ and the continuous branch
            // runs. A negative xtrav matches neither branch, so m_ETAeff_pc and m_Qpx keep their
            // earlier values.
            double xtrav = m_Qreqact / aRat_puiDispo;
            
            // Intermittent mode: for example, demand 2, ratio 1 and Pint 4 give Fx 0.5, so half of
            // Qp0 is counted as stop losses. The minimum-load losses and stop losses combine into
            // Qpx, which sets the efficiency in percent scaled by PCSI.
            if (xtrav >= 0 & xtrav < m_Pint)
            {
                m_Qpmini= (100-m_Rpint_theta / m_PCSI)*(m_Pint*m_PCSI/m_Rpint_theta);              
                m_Fx = m_Qreqact / (aRat_puiDispo * m_Pint);
                m_Qparret = (1 - m_Fx) * m_Qp0;
                m_Qpx = aRat_puiDispo * (m_Fx*m_Qpmini + m_Qparret);
                m_ETAeff_pc = m_Qreqact / (m_Qreqact + m_Qpx) *m_PCSI*100;
            }
            else if (m_Pint <= xtrav)
            {           
                // Continuous mode interpolates the efficiency linearly from Rpint_theta toward
                // Rpn_theta as supplied energy moves away from aRat_puiDispo·Pint. The losses Qpx
                // are then derived from that efficiency.
                m_ETAeff_pc = m_Rpint_theta - ((aRat_puiDispo* m_Pint - m_Qfouact) * ((m_Rpint_theta- m_Rpn_theta) / (aRat_puiDispo* m_Rpint - m_Pmax))); 
                m_Qpx = (100 - m_ETAeff_pc/ m_PCSI) * m_Qfouact*m_PCSI / m_ETAeff_pc;
              
            }
        }

        /// <summary>
        /// Left empty, so the corrected efficiencies keep the values Copy set.
        /// </summary>
        protected override void RendementEnCharge_Chauffage()
        {
        }
        #endregion

        #region *** Copy ***
        private void Copy(COMETH_Data_Generateur_AirChaud aGenerateur_Combustion)
        {
            // No temperature correction is made; both corrected efficiencies simply take the
            // uncorrected values.
            m_Rpint_theta = m_Rpint;
            m_Rpn_theta = m_Rpn;
        }
        #endregion  Copy
    }
}
