/*
 * Models a gas absorption thermodynamic generator serving cooling, one step per Run_Fr call. The
 * constructor copies the upstream maximum and downstream minimum temperatures. Run_Fr clears its
 * reused record, runs the inherited step sequence, then records gas and auxiliary electricity
 * under the cooling function for the current step. The overrides set the full-load output and the
 * unmet demand according to the temperature-limit type, give a rejected-heat figure, and report an
 * ECS ratio of zero.
 */
using System;

using COMETH.Data.Sortie.Gen.Data_Generateur;

using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid {

    internal class COMETH_Generateur_Thermodynamique_AbsoGaz_Froid : COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste,
                                                                     IMoteur_Service_Refroidissement {
        /// <summary>température max amont et minimum en aval</summary>
        private double m_Theta_Max_Am, m_Theta_Min_Av;
        public COMETH_Generateur_Thermodynamique_AbsoGaz_Froid(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid aGenerateur_Thermodynamique_Gaz_Froid,
                                                              COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen,
                                                              int aId_raccord_gnr) :
                                                               base(aGenerateur_Thermodynamique_Gaz_Froid, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr) {

            // The limits must be set before Run_Fr reads them in
            // Calcul_Puissance_Fournie_Pleine_Charge.
            Copy(aGenerateur_Thermodynamique_Gaz_Froid);

            Q_Cef_Fr = new RT_Consommations_Energies();
        }
        /// <summary>Température maximale en amont du générateur</summary>
        public double Theta_Max_Am => m_Theta_Max_Am;
        /// <summary>Température en aval minimale du générateur</summary>
        public double Theta_Min_Av => m_Theta_Min_Av;
        /// <summary>Pn du gégérateur pour le service de froid</summary>
        public double Pn_Gen_Fr => m_Pn_Gen;
        /// <summary>Renvoie l'Cef du générateur</summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid aGenerateur_Thermodynamique_Gaz) {
            m_Theta_Max_Am = aGenerateur_Thermodynamique_Gaz.Theta_Max_Am;
            m_Theta_Min_Av = aGenerateur_Thermodynamique_Gaz.Theta_Min_Av;
        }

        /// <param name="aTheta_aval">Theta aval max du circuit</param>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            // Q_Cef_Fr is reused, so it is cleared before refilling.
            Q_Cef_Fr.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas consumption is scaled by Data.Rdim. The electricity entry on the next line takes
            // m_Waux_Pro without that factor.
            Q_Cef_Fr[Id_En_Gen] = m_Pgaz_Cons_LR * this.Data.Rdim;
            Q_Cef_Fr[RT_Types_Energies.Electricite] = m_Waux_Pro;
            int lt_T_Simul = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[lt_T_Simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_Cep[lt_T_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            // `+=` lets several calls in one step add up.
            m_Data_Sortie_Generateur.O_Q_fou_Fr[lt_T_Simul] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1.0) {
            // The raw output is gas consumed times m_GUE_pc, for example 10 × 1.2 = 12.
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc * m_GUE_pc;
            // Only this branch computes m_Q_rest from capacity: demand 15, ratio 1 and output 12
            // leave 3, and a demand below capacity gives 0. The next test is a separate if, not an
            // else, so it is also evaluated afterwards.
            if(m_Type_Lim_T == E_Type_Lim_T.Pas_de_limite) {
                m_Pfou_pc = m_Pfou_pc_Brut;
                m_Q_rest = Math.Max(0, aQreq - aRat_puiDispo * m_Pfou_pc);
            }
            if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin) {
                // For cooling, the limits are inverted compared with heating: an upstream
                // temperature above the maximum or a downstream temperature below the minimum
                // stops output, and all demand stays unmet. Inside the limits, m_Q_rest is left as
                // it was.
                if(m_Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av) {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                }
                else
                    m_Pfou_pc = m_Pfou_pc_Brut;
            }
            else if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin) {

                // Under the "et" rule, output stops only when both temperatures are out of range
                // together.
                if(m_Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av) {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                }
                else
                    m_Pfou_pc = m_Pfou_pc_Brut;
            }
        }

        protected override void Calcul_Rejet() {
            // Rejected heat is gas consumed plus cold produced, scaled by Rdim; for example 10 kW
            // of gas and 12 kW of cold with Rdim 2 gives 44.
            m_Phi_Rejet = (m_Pgaz_Cons_LR + m_Pfou_LR) * Data.Rdim;
        }
        /// <summary>
        /// A cooling generator reports no ECS operating ratio.
        /// </summary>
        internal override void Calcul_Rat_Fonct_ECS() { m_Rat_Fonct_ECS = 0; }
    }
}
