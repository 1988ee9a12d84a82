/*
 * Computes the outside airflow entering a group through its opened windows. Calcul_Air_Entrant
 * first asks every window whether it opens, then sums their opening areas. Only when both succeed
 * does it call the flow formula chosen in the constructor: a single-sided one from wind and the
 * indoor-outdoor temperature difference, or a cross-ventilation one that groups windows into
 * orientation sectors. The result is returned as an air exchange at outside temperature and
 * humidity, and the volume flow stays readable through Qv_surv until the next call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Moteur.Bat.Baie;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Groupe;

namespace COMETH.Moteur.Bat.Gestion_Ouverture
{
    internal class COMETH_Ouverture_Baies : COMETH_Objet, I_COMETH_Ouverture_Baies
    {

        #region Champs Privés
        private delegate double Calcul_Debit_Type();
        private Calcul_Debit_Type Calcul_Debit;

        protected COMETH_Baie_Collection m_Baie_collection;
        private E_Saison m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
        private bool m_Is_Traversant;
        protected double m_A_ouv;
        private double m_Theta_i;
        protected double m_Sors;
        private double m_Qv_surv;

        protected double m_Cd_go;
        protected double m_dCp;
        #endregion


        #region Initialisation
        public COMETH_Ouverture_Baies(NORBEMEX_Groupe aGroupe, COMETH_Baie_Collection aBaieCollect)
        {
            // copy must run first because it sets m_Is_Traversant, which picks the flow formula.
            copy(aGroupe, aBaieCollect);
            if (m_Is_Traversant)
                Calcul_Debit = Calcul_Debit_If_Traversant;
            else
                Calcul_Debit = Calcul_Debit_If_Non_Traversant;

            m_dCp = 0.75;    //Supposition
            // Discharge coefficient and pressure-coefficient difference, read only by the
            // cross-ventilation formula in the CalculD modes.
            m_Cd_go = 0.6;
        }
        #endregion

        #region Porpriété

        /// <summary>
        /// Collection de Baies du Groupe
        /// </summary>
        public COMETH_Baie_Collection Baie_Collection
        {
            get
            {
                return m_Baie_collection;
            }
            set
            {
                m_Baie_collection = value;
            }
        }

        /// <summary>
        /// Détermine la saison
        /// </summary>
        public E_Saison Saison
        {
            get
            {
                return m_Saison;
            }
            set
            {
                if(value == E_Saison.Chauffage_Sans_Refroidissement)
                    m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
                else
                    m_Saison = value;
            }
        }
        #endregion

        #region Copy
        public void copy(NORBEMEX_Groupe aGroupe, COMETH_Baie_Collection aBaiecollect)
        {
            m_Is_Traversant = aGroupe.Delta_trav_surv;
            m_Baie_collection = aBaiecollect;
        }
        #endregion

        public void Recoit_Nouvelle_Temperature(double Atemp)
        { 
            m_Theta_i = Atemp; 
        }
        #region Calcul Aouv
        /// <summary>
        /// Calcul la section totale ouvrable
        /// </summary>
        private bool Calcul_Aouv()
        {
            // The total is reset, then each window computes its own area before it is added. The
            // result is false for an empty collection or when every area is 0, which skips the
            // flow computation.
            m_A_ouv = 0.0;
            foreach (COMETH_Baie lBaie in m_Baie_collection)
            {
                lBaie.Calcul_Aouv();
                m_A_ouv += lBaie.A_ouv;
            }
            return m_A_ouv > 0;
        }
        #endregion

        #region Calcul_Rouv
        /// <summary>
        /// Calcul si une baie a un Rouv
        /// </summary>
        private bool Calcul_Rouv()
        {
            bool lOnDoitOuvrir = false;
            foreach(COMETH_Baie lBaie in m_Baie_collection)
            {
                // |= evaluates every window's Calcul_Rouv even after one has returned true, so no
                // window's computation is skipped.
                lOnDoitOuvrir |= lBaie.Calcul_Rouv();
            }
            return lOnDoitOuvrir;
        }
        #endregion

        #region Calcul_Debit
        /// <summary>
        /// Half the open area times the square root of a wind term plus a buoyancy term. Example
        /// with area 2, wind 3, Httf 2 and a 5-degree difference: sqrt(0.009 + 0.035) ≈ 0.21, times
        /// 0.5 × 2 gives about 0.21.
        /// </summary>
        protected double Calcul_Debit_If_Non_Traversant()
        {
            return 0.5 * m_A_ouv * Math.Sqrt(0.001 * Math.Pow(Climat.Vent.Valeur, 2.0) + 0.0035 * m_Baie_collection.Httf * Math.Abs(Climat.Theta_ext.Valeur - m_Theta_i));
        }
        protected double Calcul_Debit_If_Traversant()
        {
            // Also guards the later division by m_A_ouv in the non-CalculD branch.
            if (m_A_ouv == 0)
                return 0;
            double[,] lAo_oc_cli = new double[2,4];
            double lPas = 0;
            double[] lV_csi = new double[2];
            // Two passes of four 90-degree sectors: pass 0 is centred on 0, 90, 180 and 270, and
            // pass 1 is shifted by 45 degrees.
            for (int aPass = 0; aPass < 2; aPass++)
            {
                COMETH_Baie_Collection lTempCalc_Baie_Collect_avc_Prio = new COMETH_Baie_Collection(m_Baie_collection);  	//Important la copie ne sert à rien en soit . . . . .            
                COMETH_Baie_Collection lTempCalc_Baie_Collect_sa_Prio = new COMETH_Baie_Collection();
                for (int i = 0; i < 4; i++)
                {
                    lAo_oc_cli[aPass, i] = 0.0;
                    lPas = aPass * 45 + i * 90;
                    double lPas_sup = lPas + 45;
                    double lPas_inf = lPas - 45;
                    double lPas_090 = lPas_sup - 360 * (int)(lPas_sup / 360);
                    // Wraps the sector bounds into 0 to 360. Pass 0, sector 0 has bounds -45 and
                    // 45, giving lPas_090 45 and lPas_inf_090 315, so windows in [0, 45] and (315,
                    // 360] match. 360 is added to the lower bound only when it is negative.
                    double lPas_inf_090 = Math.Max(0 - Math.Sign(lPas_inf), 0) * 360 + lPas_inf; //Remplace la addition ***
                    foreach (COMETH_Baie lBaie in lTempCalc_Baie_Collect_avc_Prio)
                    {
                        double l_alpha_ori = EnvironnementProcheDuProjet.Alpha[lBaie.Id_Ori];
                        if ((l_alpha_ori <= lPas_090 && l_alpha_ori >= lPas_090 - 45)
                            || (l_alpha_ori <= lPas_sup && l_alpha_ori >= lPas)
                            || (l_alpha_ori > lPas_inf_090 && l_alpha_ori <= lPas_inf_090 + 45) //On Eleve 360 à la come SI nécessaire
                            || (l_alpha_ori > lPas_inf && l_alpha_ori <= lPas))
                        {
                            // Matched windows are removed from the working collection after each
                            // sector, so a window on a shared bound counts only in the first
                            // matching sector of the pass.
                            lAo_oc_cli[aPass, i] += lBaie.A_ouv;
                            lTempCalc_Baie_Collect_sa_Prio.Add(lBaie);
                        }
                    }
                    foreach (COMETH_Baie lBaie in lTempCalc_Baie_Collect_sa_Prio)
                        lTempCalc_Baie_Collect_avc_Prio.Remove(lBaie);

                    lTempCalc_Baie_Collect_sa_Prio.Clear();

                }
                // In the CalculD modes, each sector set against the rest of the open area acts as
                // two openings in series; lo 1 and lc 1 give 0.25 / sqrt(2) ≈ 0.177. A sector
                // holding all or none of the area adds nothing.
                if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
                {
                    double lScalcul = 0;
                    if (m_A_ouv > 0)
                        for (int i = 0; i < 4; i++)
                        {
                            double lo = lAo_oc_cli[aPass, i];
                            double lc = m_A_ouv - lAo_oc_cli[aPass, i];
                            lScalcul += (lc > 0 && lo > 0) ? 0.25 / Math.Sqrt(1.0 / (lo * lo) + 1 / (lc * lc)) : 0;
                            //Remplace le Min de Excel *** (Version 2012 du Moteur)
                        }
                    lV_csi[aPass] = lScalcul;
                }
                else
                {
                    // In the other modes, the section is the square root of the sum of products
                    // over every pair of sector areas; areas 1, 0, 1, 0 give sqrt(1) = 1.
                    double lSalt = 0;
                    for (int i = 0; i < 3; i++)
                    {
                        for (int j = i + 1; j < 4; j++)
                            lSalt += lAo_oc_cli[aPass, i] * lAo_oc_cli[aPass, j];
                    }
                    lV_csi[aPass] = Math.Sqrt(lSalt);
                }
                lTempCalc_Baie_Collect_avc_Prio = null;
                lTempCalc_Baie_Collect_sa_Prio = null;
            }
            // The smaller section of the two passes is kept as the effective cross-ventilation
            // section.
            m_Sors = Math.Min(lV_csi[0], lV_csi[1]);
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
            {
                // Wind-driven cross flow is combined with the single-sided flow as the root of the
                // sum of squares.
                double lQ_surv_trav = m_Cd_go * m_Sors * Climat.Vent.Valeur * Math.Sqrt(m_dCp);
                double lQ_surv_non_trav = Calcul_Debit_If_Non_Traversant();
                lAo_oc_cli = null;
                lV_csi = null;
                return Math.Sqrt(lQ_surv_trav * lQ_surv_trav + lQ_surv_non_trav * lQ_surv_non_trav);
            }
            else
            {
                // Scales the wind term by the cross section: area 2 and m_Sors 1 give ((2 + 3) /
                // 2)² = 6.25.
                double l_Somme_mini_sors = Math.Pow((m_A_ouv + 3 * m_Sors) / m_A_ouv, 2);
                lAo_oc_cli = null;
                lV_csi = null;
                return 0.5 * m_A_ouv * Math.Sqrt(0.001 * l_Somme_mini_sors * Math.Pow(Climat.Vent.Valeur, 2.0) + 0.0035 * m_Baie_collection.Httf * Math.Abs(Climat.Theta_ext.Valeur - m_Theta_i));
            }
        }
        #endregion

        #region Calcul_Air_Entrant
        /// <summary>
        /// Renvoi l'air svie (T;W, V) et defini le debit en retour de COMETH_Groupes 
        /// </summary>
        public COMETH_Echange_Air Calcul_Air_Entrant()
        {
            COMETH_Echange_Air lAir_surv = new COMETH_Echange_Air();
            // Reset so that Qv_surv reads 0 and an empty exchange is returned when no window opens
            // or the open area is 0.
            m_Qv_surv = 0;
            if (Calcul_Rouv())
                if (Calcul_Aouv())
                {
                    m_Qv_surv = Calcul_Debit();
                    // Mass flow is the outside air density times the volume flow.
                    lAir_surv.Qmaj = Climat.Rho_ext.Valeur * m_Qv_surv;
                    lAir_surv.Wj = Climat.Wesite.Valeur;
                    lAir_surv.Taj = Climat.Theta_ext.Valeur;
                }

            return lAir_surv;
        }

        #endregion

        public double Qv_surv
        {
            get 
            {
                return m_Qv_surv;
            }
        }

    }
}
