/*
 * Handles the manual management of an SV-type mobile protection, chosen by m_Type_GPM_SV, for both
 * the first rate and the PM2 rate. The constructor copies the inputs and then binds the per-mode
 * routine. In ThBC modes, the hourly routine recomputes the season, the previous day's maximum
 * operative temperature, the day flag, the occupied share and the rates read from the
 * M_Rprot1_Manu table. In ThE modes, the constructor fixes the rates once from the transmission
 * inputs, and the hourly routine only re-blends them by occupancy. Any other calculation mode
 * throws NotSupportedException. The row lookups read m_Saison, which the hourly routine sets
 * before they run.
 */
using System;
using System.Linq;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie.Gestion
{
    internal class COMETH_CTRL_Gestion_Manu_PM_SV : COMETH_CTRL_Gestion_Manu_PM
    {
        protected double m_Eclim_manu_SV;
        double m_Eclim_Auto;
        protected double m_Vvent_Lim_Manu_SV;

        /// <summary>
        /// Rate table read as [row, column]. Rows 0 to 2 and row 5 serve occupied seasons, rows 3
        /// to 5 serve unoccupied ones, and the column comes from getColone_Auto_Manu.
        /// </summary>
        double[,] m_M_Rprot1_Manu_SV;
        protected COMETH_CTRL_Gestion_PM_Service m_CTRL_Gestion_PM_Service;
        protected E_Type_GPM_SV m_Type_GPM_SV;

        public COMETH_CTRL_Gestion_Manu_PM_SV(Manu.NORBEMEX_CTRL_Gestion_Manu_PM_SV aCOMETH_CTRL_Gestion_Manu_PM_SV,
            bool aProt_Ext, double[,] a_Tli_Dir, double[] a_Tld_Dif, double[,] a_Tli_Ref, double[] aInd_occ, double aPocc, double aPderog,
            int aId_Ori, bool aPM2, double[] aM_Ecl2_Occ, double aRprot_Occ0) : base(aProt_Ext, aInd_occ, aPocc, aPderog, aPM2, aM_Ecl2_Occ, aRprot_Occ0)
        {
            //Copie des entrées auto
            Copy(aCOMETH_CTRL_Gestion_Manu_PM_SV);
            m_CTRL_Gestion_PM_Service = new COMETH_CTRL_Gestion_PM_Service();
            #region INITIALISATION DES VALEURS POUR EVITER NAN
            // Overwrites the Alpha_sv value stored by Copy with 45, or with 90 under adaptive
            // comfort.
            m_Alpha_manu = 45;
            if (Climat.Is_Conf_Adapt)
                m_Alpha_manu = 90;
            #endregion INITIALISATION DES VALEURS POUR EVITER NAN
            // True for CalculB, CalculC, CalculD or CalculD_CE1; these modes get the hourly ThBC
            // routine, with PM2 taken from the input.
            if (!(Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculB
                && Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculC
                && Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD)
                || Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD_CE1)
            {
                m_Is_PM2_active = m_PM2;
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThBC;
            }
            else if (!(Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_CE1
                && Climat.Mode.Valeur != RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Hiver)
                || Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Ete)
            {
                // Reached for CalculE_CE1, CalculE_Hiver or CalculE_Ete. ThE switches PM2 off and
                // fixes the angle at 90, so getRow returns row 0.
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThE;
                m_Is_PM2_active = false;
                m_Alpha_manu = 90;
                if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
                {
                    Part_GPM_manu = 1;
                    m_Rprot1_manu_Occ_b = 1;
                    m_Rprot1_manu_inocc_b = 1;
                }
                else
                {
                    // When the largest of the direct, diffuse and reflected transmission values at
                    // row 0 is below 0.1, the occupied rate drops to 0.9. For example, values
                    // 0.05, 0.08 and 0.02 give a maximum of 0.08, so the rate is 0.9.
                    if (Math.Max(Math.Max(a_Tli_Dir[getRow(m_Alpha_manu), 1], a_Tld_Dif[getRow(m_Alpha_manu)]), a_Tli_Ref[getRow(m_Alpha_manu), 0]) < 0.1)
                    {
                        m_Rprot1_manu_Occ_b = 0.9;
                        m_Rprot1_manu_inocc_b = 1;
                    }
                    else
                    {
                        m_Rprot1_manu_Occ_b = 1;
                        m_Rprot1_manu_inocc_b = 1;
                    }
                    // At this point the occupied weight is still at its default of 0, so the
                    // stored blend equals the unoccupied rate of 1. The ThE hourly routine
                    // re-blends it each hour.
                    Calcul_Rprot1_Manu_b();
                }
            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }
        }
        /// <summary>
        /// Maps an angle in 15-degree steps from 90 down to -90 onto rows 0 to 12, and any other
        /// value onto -1; the comparison is exact.
        /// </summary>
        private int getRow(double aAlpha_Sv)
        {
            if (aAlpha_Sv == 90) return 0;
            else if (aAlpha_Sv == 75) return 1;
            else if (aAlpha_Sv == 60) return 2;
            else if (aAlpha_Sv == 45) return 3;
            else if (aAlpha_Sv == 30) return 4;
            else if (aAlpha_Sv == 15) return 5;
            else if (aAlpha_Sv == 0) return 6;
            else if (aAlpha_Sv == -15) return 7;
            else if (aAlpha_Sv == -30) return 8;
            else if (aAlpha_Sv == -45) return 9;
            else if (aAlpha_Sv == -60) return 10;
            else if (aAlpha_Sv == -75) return 11;
            else if (aAlpha_Sv == -90) return 12;
            else return -1;
        }
        private int getColumn(double aGamma, int aParam)
        {
            switch (aParam)
            {
                case 0:
                    if (aGamma == 0) return 0;
                    if (aGamma == 15) return 3;
                    if (aGamma == 30) return 6;
                    if (aGamma == 45) return 9;
                    if (aGamma == 60) return 12;
                    if (aGamma == 75) return 15;
                    break;
                default:
                    if (aGamma == 0) return 0;
                    if (aGamma == 15) return 2;
                    if (aGamma == 30) return 4;
                    if (aGamma == 45) return 6;
                    if (aGamma == 60) return 8;
                    if (aGamma == 75) return 10;
                    break;
            }
            return -1;
        }
        #region F1.6.2
        /// <summary>
        /// Takes the type, wind limit, rate table, both illuminance limits and the angle from the
        /// input object. It must run before the mode selection, which reads m_Type_GPM_SV.
        /// </summary>
        private void Copy(Manu.NORBEMEX_CTRL_Gestion_Manu_PM_SV aCOMETH_CTRL_Gestion_Manu_PM_SV)
        {
            m_Type_GPM_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.Type_GPM_SV;
            m_Vvent_Lim_Manu_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.Vvent_Lim_Manu;
            m_M_Rprot1_Manu_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.M_Rprot1_Manu;
            m_Eclim_Auto = aCOMETH_CTRL_Gestion_Manu_PM_SV.Eclim_Auto;
            m_Eclim_manu_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.Eclim_Manu;
            m_Alpha_manu = aCOMETH_CTRL_Gestion_Manu_PM_SV.Alpha_sv;
        }
        
        /// <summary>
        /// The order matters: the day flag feeds the column choice, and the occupied share must be
        /// set before Calcul_Rprot1_Manu_b blends with it.
        /// </summary>
        public void Calcul_Position_Protection_Mobile_ThBC(double aEtp, RT2012.Extensions.E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            m_Saison = aSaisonGroupe;
            m_Topj_1_max = m_CTRL_Gestion_PM_Service.Calcul_Temp_Max_Jour_Precedent(aTemp_op_h_1, Cadenceur.Heure_Legal.Valeur);
            Calcul_Jour(aEtp);
            Calcul_Part_GPM();
            Calcul_Rprot1_Part_GPM(aEtp);
            Calcul_Rprot1_Manu_b();
        }
        protected override double Calcul_Part_GPM()
        {
            #region Version 1.6.2
            // Fixed-slat manual type: occupied steps weight the occupied rate by m_Pocc, and the
            // overall share is 1.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
                    m_Part_GPM_manu_occ = m_Pocc;
                else //Inoccupation
                {
                    m_Part_GPM_manu_occ = 0;
                }
                Part_GPM_manu = 1;
            }
            // Not chained to the Manuel_Lame_Fixe test above, but the conditions exclude each other, so
            // only one branch applies. Other types keep the previous share.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking || m_Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
            {
                // Automatic types also scale by the derogation share. For example, m_Pocc = 0.9
                // and m_Pderog = 0.5 give 0.45, and the overall share equals that weight.
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
                    m_Part_GPM_manu_occ = m_Pocc * m_Pderog;
                else //Inoccupation
                {
                    m_Part_GPM_manu_occ = 0;
                }
                Part_GPM_manu = m_Part_GPM_manu_occ;
            }
            else if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
            {
                // An always-closed protection gives full weight to the occupied rate.
                m_Part_GPM_manu_occ = 1;
                Part_GPM_manu = 1;
            }
            #endregion Version 1.6.2
            return Part_GPM_manu;
        }
        
        private int getColone_Auto_Manu(double aEtp)
        {
            // Column 0 for a day step below m_Eclim_Auto, column 1 for a day step at or above it,
            // and column 2 for a night step.
            if (m_Is_Jour_GPM)
            {
                if (aEtp < m_Eclim_Auto)
                {
                    return 0;
                }
                else
                {
                    return 1;
                }
            }
            else
            {
                return 2;
            }
        }
        protected void Calcul_Rprot1_Part_GPM(double aEtp)
        {
            int aLine_Occ = getLineOcc();
            int aLine_inocc = getLineInocc();
            int aColone = getColone_Auto_Manu(aEtp);
            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)//Occupation
            {
                // On an occupied step with an external protection and Climat.Cven above
                // m_Vvent_Lim_Manu_SV, the occupied rate is forced to 0. Otherwise it is read from
                // the table at the season row and the chosen column.
                if (Climat.Cven > m_Vvent_Lim_Manu_SV && m_Prot_Ext)
                {
                    m_Rprot1_manu_Occ_b = 0;
                }
                else
                {
                    m_Rprot1_manu_Occ_b = m_M_Rprot1_Manu_SV[aLine_Occ, aColone];
                }
            }
            else //Inoccupation
            {
                m_Rprot1_manu_Occ_b = 0;
            }
            // The unoccupied rate defaults to 0; only the always-closed and fixed-slat types
            // replace it below.
            m_Rprot1_manu_inocc_b = 0;
            //Changement4
            if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
            {
                m_Rprot1_manu_Occ_b = 1;
                m_Rprot1_manu_inocc_b = 1;
            }
            else if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                // The fixed-slat type reads the unoccupied rate from rows 3 to 5, using the same
                // column as the occupied rate.
                m_Rprot1_manu_inocc_b = m_M_Rprot1_Manu_SV[aLine_inocc, aColone];
            }
        }
        private int getLineInocc()
        {
            // Rows 3, 4 and 5 for winter, mid-season and any other season: the same season order
            // as getLineOcc, shifted by three.
            if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
            {
                return 3;
            }
            else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
            {
                return 4;
            }
            else
            {
                return 5;
            }
        }
        private void Calcul_Position_Protection_Mobile_ThE(double aEtp, RT2012.Extensions.E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            //Cas ThE
            m_Saison = aSaisonGroupe;
            // Under ThE only the occupied weight changes each hour; the rates keep the values set
            // in the constructor.
            Calcul_Part_GPM_Manu_ThE();
            Calcul_Rprot1_Manu_b();
        }
        /// <summary>
        /// Summer row is 5 in the simplified shutter modes and 2 otherwise; any season that is not
        /// winter or mid-season counts as summer.
        /// </summary>
        private int getLineOcc()
        {
            if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
            {
                return 0;
            }
            else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
            {
                return 1;
            }
            else
            {
                //Version 3.0
                if (Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD || Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD_CE1)
                {
                    return 5;
                }
                return 2;
            }
        }
        #endregion Version 1.6.2
        /// <summary>
        /// Three rows per type ordered winter, mid-season, summer; Toujours_Ferme and other
        /// types throw even when PM2 is inactive.
        /// </summary>
        protected override int getLineEcl2_Occ()
        {
            if (m_Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 6; }
                if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 7; }
                if (m_Saison == E_Saison.Refroidissement) { return 8; }
            }
            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 3; }
                if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 4; }
                if (m_Saison == E_Saison.Refroidissement) { return 5; }
            }
            if (m_Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement) { return 0; }
                if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison) { return 1; }
                if (m_Saison == E_Saison.Refroidissement) { return 2; }
            }
            // Also reached for a listed type when m_Saison is none of the three seasons tested.
            throw new COMETH.SimulationException("Gestion Protection mobile PM2 :Cas non prévu");
        }

    }
}
