/*
 * Computes, for each simulation hour, the manual-management share and the occupied and unoccupied
 * Rprot1 coefficients of a movable protection. It does this by reading lookup matrices indexed by
 * control type, season, day state and whether PM2 is active. The constructor copies the settings,
 * derives the control subtype and binds Calcul_Position_Protection_Mobile_Mode to the Th-B/C or
 * the Th-E hourly routine. The Th-B/C routine must set m_Saison and m_Topj_1_max before the share,
 * day and Rprot1 steps run. The row and column selectors read those fields, and they also read
 * m_Is_PM2_active.
 */
using System;
using RE2020.Core.Engine;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Décrit le mode de gestion des protections mobiles d'un vitrage arbitraire
    /// </summary>
    /// <remarks>
    /// Initialemenet V_GM et V_PM (i.e. Menuiseries et protections mobiles) ont une implémentation partagée:
    /// <br />
    /// - le parent de cette GPM-Manu est le générique <see cref="COMETH_CTRL_Gestion_Manu_PM" />
    /// <br />
    /// Mais :
    /// <br />
    /// - la végétalisation (V_PM) utilise le suffix <c>_b</c>
    /// </remarks>
    internal class COMETH_CTRL_Gestion_Manu_PM_V : COMETH_CTRL_Gestion_Manu_PM
    {
        protected double m_op_lim_manu_v;
        /// <summary>
        /// Occupied-hour Rprot1 table. The row comes from getLine. Columns 0 and 1 hold the
        /// intercept and threshold of a linear ramp, and columns 2 and 3 hold direct values.
        /// </summary>
        protected double[,] m_M_Rprot1_Man_Occ_v;
        /// <summary>
        /// Unoccupied-hour Rprot1 table. It is read only for manual control types, with the column
        /// given by getColoneInocc.
        /// </summary>
        protected double[,] m_M_Rprot1_manu_inocc_v;
        protected E_Type_GPM_SE_V m_Type_GPM_SE_V;
        private bool m_Detec_Pres; //bool pour la détection de présence
        /// <summary>
        /// Used only in Th-E modes, where it is compared with 0.1 to choose the occupied
        /// coefficient.
        /// </summary>
        private double m_Tli; //Température Limite d'Inconfort
        /// <summary>
        /// Requested PM2 setting. The effective flag m_Is_PM2_active can be switched off by
        /// Set_Is_PM2_active under adaptive comfort.
        /// </summary>
        private bool m_PM2;
        /// <summary>
        /// Derived from m_Type_GPM_SE_V and m_Detec_Pres. It picks the block of four rows that
        /// getLine uses.
        /// </summary>
        protected E_Type_GPM_Manu_SE_V m_Type_GPM_Manu;
        protected COMETH_CTRL_Gestion_PM_Service m_CTRL_Gestion_PM_Service;
        public COMETH_CTRL_Gestion_Manu_PM_V(NORBEMEX_CTRL_Gestion_Manu_PM_V aCOMETH_CTRL_Gestion_Manu_V, bool aProt_Ext, double[] aIndOcc, double aPocc, double aPderog, bool aPM2, double[] aM_Ecl2_Occ, double aRprot_Occ0) : base(aProt_Ext, aIndOcc, aPocc, aPderog, aPM2, aM_Ecl2_Occ, aRprot_Occ0)
        {
            // Copy must run first because Calcul_Type_GPM_Manu reads the copied type and
            // presence-detection flag.
            Copy(aCOMETH_CTRL_Gestion_Manu_V);
            m_CTRL_Gestion_PM_Service = new COMETH_CTRL_Gestion_PM_Service();
            Calcul_Type_GPM_Manu();

            // Th-B/C modes recompute everything each hour through the ThBC routine.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_B || Climat.Mode.Valeur == E_Mode_de_calcul.Th_C || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB)
            {
                // m_PM2 takes aPM2 only at the end of the constructor, and the closing
                // Set_Is_PM2_active call recomputes this flag in every mode.
                m_Is_PM2_active = m_PM2;
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThBC;
            }

            /// <remarks>
            /// Th_EC non couverte par la spec, mais bizarrement inclue ici???
            /// </remarks>
            else if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_EC || Climat.Mode.Valeur == E_Mode_de_calcul.Th_EB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_ERef)
            {
                // Th-E modes set fixed coefficients once here, and the hourly routine only applies
                // them.
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThE;
                m_Is_PM2_active = false;

                /// <remarks>
                /// Ceci est une concrétisation spécialisée de l'expression (B8.17)
                /// </remarks>
                if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Toujours_Ferme)
                    Part_GPM_manu = 1;
                else
                {
                    ///<remarks>
                    ///Le premier cas est une concrétisation spécialisée de (B8.27), le second non
                    ///</remarks>
                    if (m_Tli < 0.1)
                    {
                        // When Tli is below 0.1, the occupied coefficient is 0.9 and the
                        // unoccupied one is 1. Otherwise both are 1. Calcul_Rprot1_Manu_b then
                        // works from these values.
                        m_Rprot1_manu_Occ_b = 0.9;
                        m_Rprot1_manu_inocc_b = 1;
                    }

                    else
                    {
                        m_Rprot1_manu_Occ_b = 1;
                        m_Rprot1_manu_inocc_b = 1;
                    }
                    ///<remarks>
                    ///Ceci est une concrétisation spécialisée de (B8.25)
                    ///</remarks>
                    Calcul_Rprot1_Manu_b();
                }
            }
            else
            {
                // Thrown before any hourly routine is bound, so no instance exists for other
                // modes.
                throw new NotSupportedException("Mode de calcul non supporté");
            }
            m_PM2 = aPM2;
            // Runs for every mode, replacing the m_Is_PM2_active values assigned in the branches
            // above.
            Set_Is_PM2_active();


        }

        //j
        public void Set_Is_PM2_active()
        {
            // Under adaptive comfort, PM2 is disabled once the previous day's maximum operative
            // temperature reaches the limit. For example, with a limit of 26 and a maximum of 26.5
            // it is inactive, while a maximum of 25 keeps m_PM2.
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

        /// <summary>
        /// Keeps references to the source matrices rather than copying them.
        /// </summary>
        private void Copy(NORBEMEX_CTRL_Gestion_Manu_PM_V aCOMETH_CTRL_Gestion_Manu_V)
        {
            m_Tli = aCOMETH_CTRL_Gestion_Manu_V.Tli;
            m_Type_GPM_SE_V = aCOMETH_CTRL_Gestion_Manu_V.Type_GPM_SE_V;
            // The manual wind-speed limit is stored into the inherited field m_Vvent_c.
            m_Vvent_c = aCOMETH_CTRL_Gestion_Manu_V.Vvent_Lim_Manu;
            m_Detec_Pres = aCOMETH_CTRL_Gestion_Manu_V.Detec_Pres;
            m_M_Rprot1_manu_inocc_v = aCOMETH_CTRL_Gestion_Manu_V.M_Rprot1_Man_Inocc;
            m_M_Rprot1_Man_Occ_v = aCOMETH_CTRL_Gestion_Manu_V.M_Rprot1_Man_Occ;
            m_Temp_Op_Lim_Manu = aCOMETH_CTRL_Gestion_Manu_V.Temp_Op_Lim_Manu;
        }

        //e
        protected override double Calcul_Part_GPM()
        {
            //dans le xml, branche manuel
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee || m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                // Manual types: in an occupied hour the occupied share equals Pocc, otherwise 0.
                // The overall share is always 1.
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
                    m_Part_GPM_manu_occ = m_Pocc;
                else
                    m_Part_GPM_manu_occ = 0;
                Part_GPM_manu = 1;
            }
            //dans le xml, branche automatique
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                // Automatic type: in an occupied hour the occupied share is 1 and the overall
                // share is Pocc times Pderog, for example 0.8 × 0.3 = 0.24. Otherwise both are 0.
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
                {
                    m_Part_GPM_manu_occ = 1;
                    Part_GPM_manu = m_Pocc * m_Pderog;
                }
                else
                {
                    m_Part_GPM_manu_occ = 0;
                    Part_GPM_manu = m_Part_GPM_manu_occ;

                }
            }
            // For Toujours_Ferme neither branch runs, so the existing Part_GPM_manu is returned
            // unchanged.
            return Part_GPM_manu;

        }

        //e:a1
        protected virtual void Calcul_Position_Protection_Mobile_ThBC(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            // The season and the previous-day maximum must be stored before the later steps,
            // because getLine and Set_Is_PM2_active read them. Calcul_Jour also runs before the
            // Rprot1 step, whose column choice reads m_Is_Jour_GPM.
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
        //e
        protected void Calcul_Type_GPM_Manu()
        {
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                if (m_Detec_Pres) { m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Auto_Avec_Derogaion_et_Detecteur_Presence; }
                else { m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Auto_Avec_Derogation_Sans_Detecteur_Presence; }
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee)
            {
                m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Manuelle_Motorisee;
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                m_Type_GPM_Manu = E_Type_GPM_Manu_SE_V.Manuelle_non_Motorise;
            }
        }

        //e:a2
        protected virtual void Calcul_Rprot1_Part_GPM(double aEtp)
        {
            // Refreshes PM2 first because the column selectors and the ramp condition depend on it
            // and on the just-updated m_Topj_1_max.
            Set_Is_PM2_active();
            int l_line = getLine();
            int l_column = getColone();

            int l_column_inocc = getColoneInocc();

            // A getLine result of -1 would make these reads throw IndexOutOfRangeException, so the
            // type and season must match a row.
            double l_m_Rprot1_Man_Occ_0_v = m_M_Rprot1_Man_Occ_v[l_line, 0];
            double l_m_Rprot1_Man_Occ_1_v = m_M_Rprot1_Man_Occ_v[l_line, 1];
            if (m_Is_PM2_active == false)
            {
                // When PM2 is active, Rprot2_manu_b is left as it was.
                Rprot2_manu_b = 0;
            }
            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
            {
                {
                    // In a day hour without PM2, the ramp below is used. Otherwise the value comes
                    // from column 2 (day with PM2) or column 3 (night). For those cases getColone
                    // never returns -1.
                    if (m_Is_Jour_GPM && !m_Is_PM2_active)
                    {
                        // The ramp rises linearly from the intercept at Etp 0 to 1 at the
                        // threshold. For example, with an intercept of 0.5, a threshold of 200 and
                        // Etp 100, the result is 0.5 + 0.5 × 100 / 200 = 0.75. From 200 upward the
                        // result is 1.
                        if (aEtp >= l_m_Rprot1_Man_Occ_1_v)
                            m_Rprot1_manu_Occ_b = 1;
                        else
                            m_Rprot1_manu_Occ_b = l_m_Rprot1_Man_Occ_0_v + (1 - l_m_Rprot1_Man_Occ_0_v) * aEtp / l_m_Rprot1_Man_Occ_1_v;
                    }
                    else
                        m_Rprot1_manu_Occ_b = m_M_Rprot1_Man_Occ_v[l_line, l_column];
                }
            }
            else
            {
                // In an unoccupied hour, the occupied coefficient is 0.
                m_Rprot1_manu_Occ_b = 0;
            }

            //dans le xml, branche automatique
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
                m_Rprot1_manu_inocc_b = 0;

            //dans le xml, branche manuel
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee || m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
                m_Rprot1_manu_inocc_b = m_M_Rprot1_manu_inocc_v[l_line, l_column_inocc];

            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Toujours_Ferme)
                m_Rprot1_manu_inocc_b = 1;
        }

        //e
        //e:a2:g1
        //e:a2:g2
        protected int getLine()
        {
            // Rows come in blocks of four: non-motorised manual 0–3, motorised manual 4–7,
            // automatic without detector 8–11 and automatic with detector 12–15. Within a block,
            // the offset is 0 for heating without cooling and 1 for heating with cooling or
            // mid-season. In cooling it is 2 when the previous-day maximum is below the limit, and
            // 3 otherwise.
            switch (m_Type_GPM_Manu)
            {
                case E_Type_GPM_Manu_SE_V.Auto_Avec_Derogaion_et_Detecteur_Presence:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 12; }
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 13; }
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        // For example, in cooling with a previous-day maximum of 27 against a
                        // limit of 26, the row is 15.
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu) { return 14; }
                        else { return 15; }
                    }
                    break;
                case E_Type_GPM_Manu_SE_V.Auto_Avec_Derogation_Sans_Detecteur_Presence:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 8; }
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 9; }
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu) { return 10; }
                        else { return 11; }
                    }
                    break;
                case E_Type_GPM_Manu_SE_V.Manuelle_non_Motorise:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 0; }
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 1; }
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu) { return 2; }
                        else { return 3; }
                    }
                    break;
                case E_Type_GPM_Manu_SE_V.Manuelle_Motorisee:
                    if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 4; }
                    else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 5; }
                    else if (m_Saison == E_Saison.Refroidissement)
                    {
                        if (m_Topj_1_max < m_Temp_Op_Lim_Manu) { return 6; }
                        else { return 7; }
                    }
                    break;
            }
            // Reached for an unmatched type or season. Callers index with this value directly.
            return -1;
        }

        //e
        //e:a2:g1
        //e:a2:g1:p1
        //e:a2:g1:p2
        //e:a2:g2
        protected int getColoneInocc()
        {
            // The three cases cover every combination of the two flags, so the final -1 is never
            // returned.
            if (m_Is_Jour_GPM && !m_Is_PM2_active)
                return 0;
            else if (m_Is_Jour_GPM && m_Is_PM2_active)
                return 1;
            else if (!m_Is_Jour_GPM)
                return 2;

            return -1;
        }

        //e
        //e:a2
        //e:a2:g1
        //e:a2:g1:p1
        //e:a2:g1:p2
        //e:a2:g1:p3
        //e:a2:g2
        protected int getColone()
        {
            // Returns -1 for a day hour without PM2. Calcul_Rprot1_Part_GPM uses the ramp in that
            // case instead of reading this column.
            if (m_Is_Jour_GPM && m_Is_PM2_active)
                return 2;
            else if (!m_Is_Jour_GPM)
                return 3;

            return -1;
        }

        //e:a1:b1
        //e:a1:b2
        protected void Calcul_Position_Protection_Mobile_ThE(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            // In Th-E modes the hourly work reduces to these two steps.
            Calcul_Part_GPM_Manu_ThE();
            Calcul_Rprot1_Manu_b();
        }

        //e
        //e:p1
        //e:p2
        //e:p3 
        protected override int getLineEcl2_Occ()
        {
            // Rows of the Ecl2 occupied table: non-motorised manual 0–2, motorised manual 3–5 and
            // automatic 6–8. Within each group the order is heating without cooling, then heating
            // with cooling or mid-season, then cooling.
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 0; }
                else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 1; }
                else if (m_Saison == E_Saison.Refroidissement) { return 2; }
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 3; }
                else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 4; }
                else if (m_Saison == E_Saison.Refroidissement) { return 5; }
            }
            else if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 6; }
                else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 7; }
                else if (m_Saison == E_Saison.Refroidissement) { return 8; }
            }
            // Reached for Toujours_Ferme and for any season that matches none of the branches.
            throw new SimulationException("Gestion Protection mobile PM2 :Cas non prévu");
        }
    }
}
