using System;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using Donnees = T5_Eaux_grises.T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data;

namespace T5_Eaux_grises
{
    internal partial class T5_Generateur_Thermodynamique_Elec_Eaux_grises : IMoteur_Generateur_Thermodynamique
    {
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double Q;

            // Cherche le facteur Prechauffage 

            calcul_prechauffage(aQreq, aTheta_aval);

            ///calcul_PAC
            ///Les valeurs d’efficacité tableau1 et tableau2 sont fonctions de temperature et du taux de modulation

            Q = aQreq / _Data.Rdim;

            calcul_PAC(Q, aTheta_aval);

            /// Calcul si le système utilise l'énergie fatale, sinon tout vient en recours

            if (_Data.Lim_Theta == Donnees.E_Lim_T.Pas_de_limite)
            {
                m_Pfou_LR = m_Pfou_LR;
                {
                    aQrest = Q - m_Pfou_LR;
                    // Math.Min with 0 leaves the rejected heat zero or negative, and it is
                    // non-zero only when absorbed power is below delivered power.
                    Phi_Rejet = Math.Min(0, m_Pabs_LR - m_Pfou_LR) * _Data.Rdim;
                }
            }

            else if (_Data.Lim_Theta == Donnees.E_Lim_T.Limite_sur_Tmax_ou_Tmin && (T_amont < _Data.Theta_min_am || T_aval > _Data.Theta_max_av))
            {
                {
                    m_Pfou_LR = 0;
                    aQrest = Q;
                    Phi_Rejet = 0;
                }
            }
            else if (_Data.Lim_Theta == Donnees.E_Lim_T.Limite_sur_Tmax_et_Tmin && T_amont < _Data.Theta_min_am && T_aval > _Data.Theta_max_av)
            {
                m_Pfou_LR = 0;
                aQrest = Q;
                Phi_Rejet = 0;
            }
            else
            {
                m_Pfou_LR = m_Pfou_LR;
                {
                    aQrest = Q - m_Pfou_LR;
                    Phi_Rejet = Math.Min(0, m_Pabs_LR - m_Pfou_LR) * _Data.Rdim;
                }


            }

            // La puissance consomee par le systeme generateur

            if (m_COP_LR == 0)
            {
                Q_cons = 0;
                Q_Cef_Ecs[RT_Types_Energies.Electricite] = 0;
            }

            else
            {   //Il s'agit du calcul de la Puissance Fou_LR en charge partielle
                Q_cons = (m_Pfou_LR / m_COP_LR) * _Data.Rdim;
                Q_Cef_Ecs[RT_Types_Energies.Electricite] = ((m_Pfou_LR * _Data.Rdim) / m_COP_LR);
            }
            Q_fou = m_Pfou_LR * _Data.Rdim;
            // Unmet demand stays per unit in aQrest and is scaled only here.
            Qrest = aQrest * _Data.Rdim;
            return (m_Pfou_LR) * _Data.Rdim;
        }

        private void calcul_prechauffage(double aQreq, double aTheta_aval)
        {
        }
        private void calcul_PAC(double lQreq, double aTheta_aval)
        {
            // Zero demand skips the model and resets the state, so the values from the last step
            // are not carried forward.
            if (lQreq != 0)
            {
                T_amont = Theta_amont;
                T_aval = aTheta_aval;

                // Below 16 °C the lower bound is the inlet itself, so C_Tam is 0 and the 16 °C row
                // is used as is, with no extrapolation.
                if (T_amont < Val_T_amont_16)
                {
                    i_T_am_1 = 1;
                    i_T_am_2 = 1;
                    T_am_1 = T_amont;
                    T_am_2 = Val_T_amont_16;
                }
                else if (T_amont <= Val_T_amont_19)
                {
                    i_T_am_1 = 1;
                    i_T_am_2 = 2;
                    T_am_1 = Val_T_amont_16;
                    T_am_2 = Val_T_amont_19;
                }
                else if (T_amont <= Val_T_amont_22)
                {
                    i_T_am_1 = 2;
                    i_T_am_2 = 3;
                    T_am_1 = Val_T_amont_19;
                    T_am_2 = Val_T_amont_22;
                }
                else if (T_amont > Val_T_amont_22)
                {
                    // Above 22 °C the upper bound is the inlet itself, so C_Tam is 1 and the 22 °C
                    // row is used.
                    i_T_am_1 = 3;
                    i_T_am_2 = 3;
                    T_am_1 = Val_T_amont_22;
                    T_am_2 = T_amont;
                }

                if (T_aval < Val_T_aval_35)
                {

                    i_T_av_1 = 1;
                    i_T_av_2 = 1;
                    T_av_1 = T_aval;
                    T_av_2 = Val_T_aval_35;

                }
                else if (T_aval <= Val_T_aval_45)
                {
                    i_T_av_1 = 1;
                    i_T_av_2 = 2;
                    T_av_1 = Val_T_aval_35;
                    T_av_2 = Val_T_aval_45;
                }
                else if (T_aval <= Val_T_aval_55)
                {
                    i_T_av_1 = 2;
                    i_T_av_2 = 3;
                    T_av_1 = Val_T_aval_45;
                    T_av_2 = Val_T_aval_55;
                }
                else if (T_aval <= Val_T_aval_65)
                {

                    i_T_av_1 = 3;
                    i_T_av_2 = 4;
                    T_av_1 = Val_T_aval_55;
                    T_av_2 = Val_T_aval_65;
                }
                else if (T_aval > Val_T_aval_65)
                {
                    i_T_av_1 = 4;
                    i_T_av_2 = 4;
                    T_av_1 = Val_T_aval_65;
                    T_av_2 = T_aval;
                }

                // This is the linear weight between the two grid temperatures, for example an
                // inlet of 17.5 °C between 16 and 19 gives 0.5.
                C_Tam = (T_amont - T_am_1) / (T_am_2 - T_am_1);

                C_Tav = (T_aval - T_av_1) / (T_av_2 - T_av_1);



                // Bilinear interpolation on the 1-based indices, which are shifted to 0-based for
                // the array; the four weights add up to 1.
                COP_pc = (1 - C_Tam) * (1 - C_Tav) * ValECS[i_T_am_1 - 1, i_T_av_1 - 1] +
                                 C_Tam * (1 - C_Tav) * ValECS[i_T_am_2 - 1, i_T_av_1 - 1] +
                                 C_Tav * (1 - C_Tam) * ValECS[i_T_am_1 - 1, i_T_av_2 - 1] +
                                 C_Tam * C_Tav * ValECS[i_T_am_2 - 1, i_T_av_2 - 1];
                
                Pabs_pc = (1 - C_Tam) * (1 - C_Tav) * ValPabs[i_T_am_1 - 1, i_T_av_1 - 1] +
                                 C_Tam * (1 - C_Tav) * ValPabs[i_T_am_2 - 1, i_T_av_1 - 1] +
                                 C_Tav * (1 - C_Tam) * ValPabs[i_T_am_1 - 1, i_T_av_2 - 1] +
                                 C_Tam * C_Tav * ValPabs[i_T_am_2 - 1, i_T_av_2 - 1];

                P_fou_pc_brut = Pabs_pc * COP_pc;

                // Vérifie que la puissance fournie par la PAC est disponible dans la source amont
                P_fou_pc = Math.Min(Pabs_pc * COP_pc, Source_Amont.Calcul_Puissance_Fournie_Maximale(_Data.Rdim, 1, RT_Types_Fonctionnements_Generateur.ECS));

                // Les consommations de la PAC en charge partielle
                /*
                Pfou[pc]_LR [W] = Pabs[pc] * COP[pc]
                Pcomp[pc] [W] = Pabs[pc]
                */

                // Pfou[pc]_LR, Pcomp[pc]_LR et Pfou[pc]_LR sont calculées en pleine charge 
                //Pour la suite du traitment
                m_Pcomp_pc = Pabs_pc;
                // Pour assurer que la puissance D réellement fournie en fonction des conditions de fonctionnement (température amont/aval, Source_Amont dispo).
                m_Pfou_LR = Math.Min(lQreq, P_fou_pc);

                //LR modulation
                /* LR= m_Pfou_LR/Pfou_LR_theta_ */
                if (P_fou_pc_brut == 0)
                    m_LR = 0;
                else
                    m_LR = m_Pfou_LR / P_fou_pc_brut;


                // Attention, les consommations électriques auxiliaires sont continues même pour une PAC en cycle marche/arrêt
                double tx1 = m_LR / LRcontmin;

                double tx2 = P_fou_pc_brut / m_Pcomp_pc;

                // This divides by zero when LRcontmin × Pabs_pc equals CCP_LRcontmin × m_Paux, for
                // example when Pabs_pc is 0.
                double tx3 = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / ((LRcontmin * Pabs_pc) - (CCP_LRcontmin * m_Paux));

                // Au dessus de la charge limite du compresseur, le fonctionnement est continu
                if (m_LR >= LRcontmin)
                {
                    // La pompe à chaleur fonctionne en mode continu
                    if (LRcontmin < 1)
                        m_COP_LR_net = (tx2) * (1 + ((tx3 - 1) * ((1 - m_LR) / (1 - LRcontmin))));
                    else
                        m_COP_LR_net = (tx2) * (tx3);

                    m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;  // puissance électrique absorbée par la pompe à chaleur minimale
                    m_Pcompma = 0;
                }
                // En dessous de la charge limite du compresseur, le fonctionnement est cyclique
                else  // m_LR  <  LRcontmin
                {
                    if (tx2==0)
                        m_Pcomp_LRcontmin = 0;

                    else
                        m_Pcomp_LRcontmin = P_fou_pc_brut * LRcontmin / (tx2 * tx3);

                    // This equals m_Pcomp_LRcontmin × m_LR / LRcontmin, so compressor power is
                    // proportional to load below the threshold.
                    m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));


                    //  La PAC s’arrête entre les cycles, un temps d’arrêt allant de l’instant où le stockage a fini d’être réchauffé et l’instant 
                    //  où la pompe à chaleur redémarre pour réchauffer le stockage.La consommation supplémentaire liée au démarrage correspond 
                    //  à la puissance maximale consommée multipliée par la durée de fonctionnement

                    m_Pcompma = m_Pcomp_LRcontmin * Deq * tx1 * (1 - tx1) / (Dfou0);
                }

                m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;
                // A COP of 0 is used if all three power terms are zero.
                m_COP_LR = m_Pabs_LR == 0 ? 0 : m_Pfou_LR / m_Pabs_LR;
                C_pompe = _Data.Ppompe;
                // Taux de charge en rapport à la branche fonctionnement 
                if (P_fou_pc != 0)
                {
                    Taux_Charge = m_LR;
                }
                else
                {
                    Taux_Charge = 0;

                }

                T_s_cond = 55;


            }

            else //Lorsque le besoin est nul, il n'y a pas d'excution du modèle
            {
                T_depart = 0;
                T_amont = 0;
                T_aval = 0;
                C_Tam = 0;
                C_Tav = 0;
                // A COP of 1 with zero output keeps the consumption in Run_Ecs at 0.
                m_COP_LR = 1;
                m_Pfou_LR = 0;
                P_fou_pc = 0;
                C_pompe = 0;
                Taux_Charge = 0;
            }
        }
    }
}
