/*
 * Handles the manual management of a V-type mobile protection, chosen by m_Type_GPM_SE_V, for both
 * the first rate and the PM2 rate. The constructor copies the inputs and derives a finer manual
 * type used for table rows. It then binds the ThBC or ThE routine by calculation mode, throwing
 * for any other mode, and finally sets PM2 activity. In ThBC, the hourly routine stores the season
 * and the previous day's maximum operative temperature, then computes the occupied share and the
 * day flag, then the rates, which are read from the occupied and unoccupied tables or ramped on
 * illuminance. In ThE, the rates are fixed once and only re-blended by occupancy.
 * Set_Is_PM2_active updates PM2 activity between steps.
 */
using System;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie.Gestion
{
    public class COMETH_CTRL_Gestion_Manu_PM_V :COMETH_CTRL_Gestion_Manu_PM
    {
        protected double m_op_lim_manu_v;
        /// <summary>
        /// Occupied rate table read as [row, column], with rows from getLine. Columns 0 and 1 hold
        /// the ramp's minimum rate and the illuminance at which the ramp reaches 1. Columns 2 and 3
        /// hold the rates for a PM2 day step and a night step.
        /// </summary>
        protected double[,] m_M_Rprot1_Man_Occ_v;
        /// <summary>
        /// Unoccupied rate table with the same rows; its columns 0 to 2 follow getColoneInocc.
        /// </summary>
        protected double[,] m_M_Rprot1_manu_inocc_v;
        protected E_Type_GPM_SE_V m_Type_GPM_SE_V;
        private bool m_Detec_Pres;
        private double m_Tli;
        /// <summary>
        /// Finer manual type, set once by Calcul_Type_GPM_Manu; getLine picks its block of rows
        /// from it.
        /// </summary>
        protected E_Type_GPM_Manu_SE_V m_Type_GPM_Manu;
        protected COMETH_CTRL_Gestion_PM_Service m_CTRL_Gestion_PM_Service;

        public COMETH_CTRL_Gestion_Manu_PM_V(COMETH.Moteur.Bat.Baie.Gestion.Manu.NORBEMEX_CTRL_Gestion_Manu_PM_V aCOMETH_CTRL_Gestion_Manu_V, bool aProt_Ext, double[] aIndOcc, double aPocc, double aPderog, bool aPM2, double[] aM_Ecl2_Occ, double aRprot_Occ0)
            : base(aProt_Ext, aIndOcc, aPocc, aPderog, aPM2, aM_Ecl2_Occ, aRprot_Occ0)
        {
            //Copie des entrées et variables associées (auto)
            Copy(aCOMETH_CTRL_Gestion_Manu_V);
            m_CTRL_Gestion_PM_Service = new COMETH_CTRL_Gestion_PM_Service();
            // Must run in the constructor, because getLine reads m_Type_GPM_Manu on every ThBC
            // hour and nothing else sets it.
            Calcul_Type_GPM_Manu();
            #region Mode Thbc
            if (!(Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculB
                && Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculC
                && Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD)
                || Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD_CE1)
            {
                // ThBC for CalculB, CalculC, CalculD or CalculD_CE1, with PM2 taken from the input
                // until the update below.
                m_Is_PM2_active = m_PM2;
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThBC;
            }
            #endregion Mode Thbc
            #region Mode The
            else if (!(Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_CE1
                && Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Hiver)
                || Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Ete)
            {
                // ThE for CalculE_CE1, CalculE_Hiver or CalculE_Ete; the rates are fixed here from
                // m_Tli.
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThE;
                m_Is_PM2_active = false;
                if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Toujours_Ferme)
                {
                    Part_GPM_manu = 1;
                }
                else
                {
                    // A transmission below 0.1 lowers the occupied rate to 0.9. The blend just
                    // after it uses the default occupied weight of 0, so the stored rate equals
                    // the unoccupied rate of 1.
                    if (m_Tli < 0.1)
                    {
                        m_Rprot1_manu_Occ_b = 0.9;
                        m_Rprot1_manu_inocc_b = 1;
                    }
                    else
                    {
                        m_Rprot1_manu_Occ_b = 1;
                        m_Rprot1_manu_inocc_b = 1;
                    }
                    Calcul_Rprot1_Manu_b();
                }
            }
            #endregion Mode The
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }
            //Mise à jour de PM2
            if (Climat.Is_Conf_Adapt)
            {
                // This update runs after both mode branches and replaces the activity they set. At
                // this point m_Topj_1_max still holds 0, so under adaptive comfort with a limit of
                // 28, for example, the test fails and PM2 is switched on.
                if (m_Topj_1_max >= m_Temp_Op_Lim_Manu)
                    m_Is_PM2_active = false;
                else
                    m_Is_PM2_active = true;
            }
            else
            {
                m_Is_PM2_active = aPM2;
            }
        }
        /// <summary>
        /// Hourly update of PM2: under adaptive comfort it is switched off once the previous day's maximum operative
        /// temperature reaches the manual limit; otherwise it follows the input.
        /// </summary>
        public void Set_Is_PM2_active()
        {
            if (Climat.Is_Conf_Adapt)
            {
                if (m_Topj_1_max >= m_Temp_Op_Lim_Manu)
                    m_Is_PM2_active = false;
                else
                    m_Is_PM2_active = m_PM2;
            }
            else
            {
                m_Is_PM2_active = m_PM2;
            }
        }
        #region Fonctions privées
        /// <summary>
        /// Copies the type, the transmission, the wind limit (into the shared m_Vvent_c), the
        /// presence-detector flag, both rate tables and the limit operative temperature. It must
        /// precede Calcul_Type_GPM_Manu, which reads the type and the detector flag.
        /// </summary>
        private void Copy(Manu.NORBEMEX_CTRL_Gestion_Manu_PM_V aCOMETH_CTRL_Gestion_Manu_V)
        {
            m_Tli = aCOMETH_CTRL_Gestion_Manu_V.Tli;
            m_Type_GPM_SE_V = aCOMETH_CTRL_Gestion_Manu_V.Type_GPM_SE_V;
            m_Vvent_c = aCOMETH_CTRL_Gestion_Manu_V.Vvent_Lim_Manu;
            m_Detec_Pres = aCOMETH_CTRL_Gestion_Manu_V.Detec_Pres;
            m_M_Rprot1_manu_inocc_v = aCOMETH_CTRL_Gestion_Manu_V.M_Rprot1_Man_Inocc;
            m_M_Rprot1_Man_Occ_v = aCOMETH_CTRL_Gestion_Manu_V.M_Rprot1_Man_Occ;
            m_Temp_Op_Lim_Manu = aCOMETH_CTRL_Gestion_Manu_V.Temp_Op_Lim_Manu;
        }
        
        protected override double Calcul_Part_GPM()
        {
            // Manual types weight the occupied rate by m_Pocc, with an overall share of 1.
            // Toujours_Ferme matches neither branch and keeps the values from the previous call.
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee || m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee)
            {
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
                    m_Part_GPM_manu_occ = m_Pocc;
                else //Inoccupation
                {
                    m_Part_GPM_manu_occ = 0;
                }
                Part_GPM_manu = 1;
            }
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                // The automatic type also scales by the derogation share. For example, m_Pocc =
                // 0.8 and m_Pderog = 0.25 give 0.2, which is also the overall share.
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
                    m_Part_GPM_manu_occ = m_Pocc * m_Pderog;
                else //Inoccupation
                {
                    m_Part_GPM_manu_occ = 0;
                }
                Part_GPM_manu = m_Part_GPM_manu_occ;
            }
            return Part_GPM_manu;
        }
        
        /// <summary>
        /// The previous-day maximum is computed first because getLine splits the summer rows on it.
        /// Calcul_Jour must precede the rate step, whose column choice reads m_Is_Jour_GPM, and the
        /// share must be set before the final blend.
        /// </summary>
        protected virtual void Calcul_Position_Protection_Mobile_ThBC(double aEtp, RT2012.Extensions.E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            m_Saison = aSaisonGroupe;
            m_Topj_1_max = m_CTRL_Gestion_PM_Service.Calcul_Temp_Max_Jour_Precedent(aTemp_op_h_1, Cadenceur.Heure_Legal.Valeur);
            Calcul_Part_GPM();
            Calcul_Jour(aEtp);
            Calcul_Rprot1_Part_GPM(aEtp);
            Calcul_Rprot1_Manu_b();
        }

        private void Calcul_Rprot1_Part_GPM_Resille()
        {
            m_Rprot1_manu_inocc_b = 1;
            m_Rprot1_manu_Occ_b = 1;
        }
        
        /// <summary>
        /// Manuel_Motorisee is mapped onto the Manuelle_Motorisee manual type; any other type
        /// leaves m_Type_GPM_Manu at its default.
        /// </summary>
        protected void Calcul_Type_GPM_Manu()
        {
            // The automatic type splits on the presence-detector flag.
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                if (m_Detec_Pres)
                    m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Auto_Avec_Derogaion_et_Detecteur_Presence;
                else
                    m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Auto_Avec_Derogation_Sans_Detecteur_Presence;
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Manuelle_non_Motorise;
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee)
            {
                m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Manuelle_Motorisee;
            }
        }
        
        protected virtual void Calcul_Rprot1_Part_GPM(double aEtp)
        {
            int aLine = getLine();
            int aColone = getColone();
            int aColone_inocc = getColoneInocc();
            // Columns 0 and 1 of the occupied row give the ramp's minimum and its illuminance
            // threshold.
            double aP1min_occ = m_M_Rprot1_Man_Occ_v[aLine, 0];
            double aET_Eclao_ETE30 = m_M_Rprot1_Man_Occ_v[aLine, 1];
            #region Chgt1 F2.0 R5 (version 5.11) pour V en simul horaire et école
            if (!m_Is_PM2_active)
            {
                Rprot2_manu_b = 0;
            }
            #endregion Chgt1 F2.0 R5 pour V en simulation horaire et école
            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
            {
                // An occupied day step without PM2 ramps linearly from the minimum to 1 at the
                // threshold. For example, minimum 0.3, threshold 300 and aEtp = 150 give 0.3 + 0.7
                // × 150 / 300 = 0.65. Any other occupied step reads column 2 or 3. getColone
                // returns -1 only in the ramp case, so -1 is never used as an index here.
                if (m_Is_Jour_GPM && !m_Is_PM2_active)
                {
                    if (aEtp >= aET_Eclao_ETE30)
                        m_Rprot1_manu_Occ_b = 1;
                    else
                        m_Rprot1_manu_Occ_b = aP1min_occ + (1 - aP1min_occ) * aEtp / aET_Eclao_ETE30;
                }
                else
                    m_Rprot1_manu_Occ_b = m_M_Rprot1_Man_Occ_v[aLine,aColone];
            }
            else //Inoccupation
            {
                m_Rprot1_manu_Occ_b = 0;
            }
            // Unoccupied rate: 0 for the automatic type, read from the unoccupied table for manual
            // types, and 1 for always-closed.
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
                m_Rprot1_manu_inocc_b = 0;
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee || m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee)
            {
                m_Rprot1_manu_inocc_b = m_M_Rprot1_manu_inocc_v[aLine,aColone_inocc];
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Toujours_Ferme)
                m_Rprot1_manu_inocc_b = 1;
        }
                
        /// <summary>
        /// Rows come in blocks of four per manual type: winter, mid-season, then summer split on
        /// whether yesterday's maximum stayed below the limit temperature. Returns -1 for an
        /// unmatched season or type.
        /// </summary>
        protected int getLine()
        {
            switch (m_Type_GPM_Manu)
            {
                case E_Type_GPM_Manu_SE_V.Auto_Avec_Derogaion_et_Detecteur_Presence:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                        return 12;
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                        return 13;
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        // The summer rows depend on m_Topj_1_max, which the ThBC routine refreshes
                        // before this lookup.
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu)
                            return 14;
                        else
                            return 15;
                    }
                    break;

                case E_Type_GPM_Manu_SE_V.Auto_Avec_Derogation_Sans_Detecteur_Presence:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                        return 8;
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                        return 9;
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu)
                            return 10;
                        else
                            return 11;
                    }
                    break;

                case E_Type_GPM_Manu_SE_V.Manuelle_non_Motorise:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                        return 0;
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                        return 1;
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu)
                            return 2;
                        else
                            return 3;
                    }
                    break;

                case E_Type_GPM_Manu_SE_V.Manuelle_Motorisee:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                        return 4;
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                        return 5;
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu)
                            return 6;
                        else
                            return 7;
                    }
                    break;
            }
            return -1;
        }
        protected int getColoneInocc()
        {
            if (m_Is_Jour_GPM && !m_Is_PM2_active) //Si le GPM mobile fonctionne en 13h
                return 0;
            else if (m_Is_Jour_GPM && m_Is_PM2_active)
                return 1;
            else if (!m_Is_Jour_GPM)
                return 2;
            // The three conditions cover every combination of the two flags, so -1 is never
            // returned.
            return -1;
        }
        protected int getColone()
        {
            // A day step without PM2 has no column here and gets -1; Calcul_Rprot1_Part_GPM uses
            // the ramp in that case.
            if (m_Is_Jour_GPM && m_Is_PM2_active)//Si le GPM mobile fonctionne en 13h
                return 2;
            else if (!m_Is_Jour_GPM)
                return 3;
            return -1;
        }
        /// <summary>
        /// ThE recomputes the occupied share each hour and blends the rates fixed by the constructor.
        /// </summary>
        protected void Calcul_Position_Protection_Mobile_ThE(double aEtp, RT2012.Extensions.E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            //Cas ThE
            Calcul_Part_GPM_Manu_ThE();
            Calcul_Rprot1_Manu_b();
        }
        /// <summary>
        /// Rows 0-2, 3-5 and 6-8 serve the manual non-motorised, manual motorised and automatic
        /// types, each in winter, mid-season, summer order. The base PM2 step calls this every hour
        /// even when PM2 is inactive, so Toujours_Ferme or an unlisted season throws.
        /// </summary>
        protected override int getLineEcl2_Occ()
        {
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 0; }
                if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 1; }
                if (m_Saison == E_Saison.Refroidissement) { return 2; }
            }
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 3; }
                if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 4; }
                if (m_Saison == E_Saison.Refroidissement) { return 5; }
            }
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 6; }
                if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 7; }
                if (m_Saison == E_Saison.Refroidissement) { return 8; }
            }
            throw new COMETH.SimulationException("Gestion Protection mobile PM2 :Cas non prévu");
        }
        #endregion Fonctions privées
    }
}
