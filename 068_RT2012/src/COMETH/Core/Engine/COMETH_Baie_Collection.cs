// Brought from 046_RE2020 (Core/Engine/COMETH_Baie_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Baie.Gestion.Auto;
using RT2012.Math_GARTARA;

namespace COMETH
{


    /// <summary>
    /// Automatic control of a mobile protection ratio, Rprot1_Auto_b.
    /// Calcul_Position_Protection_Mobile forwards to the delegate a subclass constructor picked
    /// from the calculation mode. The ThBC path resolves day or night, takes a row from occupancy
    /// and season and a column from day state and irradiance, then reads the ratio from the
    /// subclass table.
    /// </summary>
    public abstract class COMETH_CTRL_Gestion_Auto_PM : COMETH_Objet, NORBEMEX_CTRL_Gestion_Auto_PM
    {
        /// <summary>
        /// Indexed by the simulation hour. Only a value of exactly 1 counts as occupied in
        /// getLineAuto; any other value selects the unoccupied rows.
        /// </summary>
        protected double[] m_Ind_occ;
        protected int m_Id_Ori;
        protected bool m_Is_ProtExt;
        protected double m_Topj_1_max;
        /// <summary>
        /// Kept between calls: a clock type matching none of the three cases in Calcul_Jour leaves
        /// the previous hour's value in place.
        /// </summary>
        protected bool m_Is_Jour_GPM;
        protected E_Type_Horl m_Type_Horl;
        /// <summary>
        /// Row 0 is compared as the exclusive start hour and row 1 as the inclusive end hour; the
        /// column comes from getColonneHorl.
        /// </summary>
        protected double[,] m_M_Horl_Jour;
        protected double m_Eclim_Auto;
        protected double m_Temp_op_limh_Auto;
        protected double m_Temp_op_limb_Auto;
        protected double m_Vvent_lim_Auto;
        double m_Rprot1_Auto;
        protected double m_Alpha_SV_Auto;
        /// <summary>
        /// Assigned in the subclass constructors, which throw for unsupported modes, so every
        /// constructed instance has it set.
        /// </summary>
        protected D_Calcul_Position_Protection_Mobile Calcul_Position_Protection_Mobile_Mode;

        public double Rprot1_Auto_b
        {
            get
            {
                return m_Rprot1_Auto;
            }
            set
            {
                m_Rprot1_Auto = value;
            }
        }

        public double Alpha_SV_Auto
        {
            get
            {
                return m_Alpha_SV_Auto;
            }
            set
            {
                m_Alpha_SV_Auto = value;
            }
        }

        protected COMETH_CTRL_Gestion_Auto_PM(bool a_Is_ProtExt, double[] a_Ind_occ, int a_Id_Ori)
        {
            m_Ind_occ = a_Ind_occ;
            m_Id_Ori = a_Id_Ori;
            m_Is_ProtExt = a_Is_ProtExt;
        }

        protected abstract void Calcul_Rprot1_Auto(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2);

        /// <summary>
        /// Of the arguments, only the irradiance, the season (cast from int to E_Saison) and the
        /// two operative temperatures reach the mode delegate.
        /// </summary>
        public void Calcul_Position_Protection_Mobile(int aSaisonGroupe, double aVVent_c, double aEtp, double aIsr, double aGamma, double aTemp_op_h_1, double aTemp_op_h_2, bool aIs_Conf_adapt, int aIocc_Zone)
        {
            Calcul_Position_Protection_Mobile_Mode(aEtp, (E_Saison)aSaisonGroupe, aTemp_op_h_1, aTemp_op_h_2);
        }

        /// <summary>
        /// Maps the season to the clock column: 0 for heating without cooling, 1 for heating with
        /// cooling or mid-season, 2 for cooling. Any other season gives -1, and indexing
        /// m_M_Horl_Jour with -1 throws IndexOutOfRangeException.
        /// </summary>
        protected int getColonneHorl(E_Saison aSaisonGroupe)
        {
            if (aSaisonGroupe == E_Saison.Chauffage_Sans_Refroidissement)
            {
                return 0;
            }
            if (aSaisonGroupe == E_Saison.Chauffage_Avec_Refroidissement || aSaisonGroupe == E_Saison.MiSaison)
            {
                return 1;
            }
            if (aSaisonGroupe == E_Saison.Refroidissement)
            {
                return 2;
            }
            return -1;
        }

        /// <summary>
        /// With no day/night distinction it is always day. With the twilight clock it is day
        /// whenever the irradiance is non-zero. With the customisable clock it is day when start
        /// &lt; legal hour mod 24 &lt;= end. Example: start 7, end 19, legal hour 31 gives 7, which
        /// is night; hour 32 gives 8, which is day.
        /// </summary>
        protected bool Calcul_Jour(double aEtp, E_Saison aSaisonGroupe)
        {
            int column = 0;
            if (m_Type_Horl == E_Type_Horl.Pas_Dist_Jour_Nuit)
            {
                m_Is_Jour_GPM = true;
            }

            if (m_Type_Horl == E_Type_Horl.Horl_Crepusculaire)
            {
                if (aEtp != 0)
                {
                    m_Is_Jour_GPM = true;
                }
                else
                {
                    m_Is_Jour_GPM = false;
                }
            }

            if (m_Type_Horl == E_Type_Horl.Horl_Personnalisable)
            {
                column = getColonneHorl(aSaisonGroupe);
                if (m_M_Horl_Jour[0, column] < Cadenceur.Heure_Legal.Valeur % 24 && Cadenceur.Heure_Legal.Valeur % 24 <= m_M_Horl_Jour[1, column])
                {
                    m_Is_Jour_GPM = true;
                }
                else
                {
                    m_Is_Jour_GPM = false;
                }
            }

            return m_Is_Jour_GPM;
        }

        /// <summary>
        /// Rows 0 to 2 are for occupied hours and rows 3 to 5 for unoccupied hours, each triple
        /// ordered like getColonneHorl. A season outside the three groups returns -1.
        /// </summary>
        protected int getLineAuto(E_Saison aSaisonGroupe)
        {
            if (m_Ind_occ[Cadenceur.T_Simul.Valeur] == 1)
            {
                if (aSaisonGroupe == E_Saison.Chauffage_Sans_Refroidissement)
                {
                    return 0;
                }
                if (aSaisonGroupe == E_Saison.Chauffage_Avec_Refroidissement || aSaisonGroupe == E_Saison.MiSaison)
                {
                    return 1;
                }
                if (aSaisonGroupe == E_Saison.Refroidissement)
                {
                    return 2;
                }
            }
            else
            {
                if (aSaisonGroupe == E_Saison.Chauffage_Sans_Refroidissement)
                {
                    return 3;
                }
                if (aSaisonGroupe == E_Saison.Chauffage_Avec_Refroidissement || aSaisonGroupe == E_Saison.MiSaison)
                {
                    return 4;
                }
                if (aSaisonGroupe == E_Saison.Refroidissement)
                {
                    return 5;
                }
            }
            return -1;
        }

        /// <summary>
        /// Day with irradiance below Eclim gives 0, day at or above it gives 2, and night gives 4.
        /// Callers read this column and the next one as a pair: a sunny day uses columns 2 and 3.
        /// </summary>
        protected int getColoneAuto(double aEtp)
        {
            if (m_Is_Jour_GPM)
            {
                if (aEtp < m_Eclim_Auto)
                {
                    return 0;
                }
                return 2;
            }
            return 4;
        }

        protected delegate void D_Calcul_Position_Protection_Mobile(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2);
    }

    /// <summary>
    /// Reuses the V subclass's data copy, mode selection and hysteresis lookup, and adds a wind
    /// cut-off for exterior protections.
    /// </summary>
    public class COMETH_CTRL_Gestion_Auto_PM_SE : COMETH_CTRL_Gestion_Auto_PM_V
    {
        public COMETH_CTRL_Gestion_Auto_PM_SE(NORBEMEX_CTRL_Gestion_Auto_PM_SE aCOMETH_CTRL_Gestion_Auto_PM_SE, bool a_Is_ProtExt, double[] aInd_occ, int aId_Ori)
            : base(aCOMETH_CTRL_Gestion_Auto_PM_SE, a_Is_ProtExt, aInd_occ, aId_Ori)
        {
        }

        protected override void Calcul_Rprot1_Auto(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            // When the protection is exterior and the wind exceeds the limit, the ratio is forced
            // to 0 and the table is not read.
            if (Climat.Vent.Valeur > m_Vvent_lim_Auto && m_Is_ProtExt)
            {
                Rprot1_Auto_b = 0;
                return;
            }
            int lineAuto = getLineAuto(aSaisonGroupe);
            int coloneAuto = getColoneAuto(aEtp);
            COMETH_Hysteresis lHysteresis = new COMETH_Hysteresis();
            // The low and high operative-temperature limits, the table values at column+1 and
            // column, and the two operative temperatures go to a new COMETH_Hysteresis, whose
            // result becomes the ratio. Because the instance is new each call, nothing is kept in
            // it between hours.
            Rprot1_Auto_b = lHysteresis.Run(m_Temp_op_limb_Auto, m_Temp_op_limh_Auto, m_M_Rprot1_Auto[lineAuto, coloneAuto + 1], m_M_Rprot1_Auto[lineAuto, coloneAuto], aTemp_op_h_1, aTemp_op_h_2);
        }
    }

    /// <summary>
    /// Variant using a three-column table read directly, without hysteresis, plus a wind cut-off
    /// and a choice of how the protection angle is obtained.
    /// </summary>
    public class COMETH_CTRL_Gestion_Auto_PM_SV : COMETH_CTRL_Gestion_Auto_PM
    {
        protected bool m_Is_Alpha_SV_Cor;
        protected double[,] m_M_Rprot1_Auto_SV;
        protected E_Type_GPM_SV m_Type_GPM_SV;
        protected COMETH_CTRL_Gestion_PM_Service m_CTRL_Gestion_PM_Service;
        private get_alpha m_Get_Alpha_Sv;

        /// <summary>
        /// Copy runs first because the angle getter is chosen from m_Is_Alpha_SV_Cor. Modes B, C, D
        /// and D_CE1 use ThBC, the three E modes use ThE, and any other mode throws
        /// NotSupportedException.
        /// </summary>
        public COMETH_CTRL_Gestion_Auto_PM_SV(NORBEMEX_CTRL_Gestion_Auto_PM_SV aCOMETH_CTRL_Gestion_Auto_PM_SV, bool a_Is_ProtExt, double[] a_Ind_occ, int a_Id_Ori)
            : base(a_Is_ProtExt, a_Ind_occ, a_Id_Ori)
        {
            Copy(aCOMETH_CTRL_Gestion_Auto_PM_SV);
            m_CTRL_Gestion_PM_Service = new COMETH_CTRL_Gestion_PM_Service();
            if (m_Is_Alpha_SV_Cor)
            {
                m_Get_Alpha_Sv = Get_Alpha_SV_corrige;
            }
            else
            {
                m_Get_Alpha_Sv = Get_Alpha_Standard;
            }

            // An adaptive-comfort climate overrides the earlier choice and always uses the
            // standard angle.
            if (Climat.Is_Conf_Adapt)
            {
                m_Get_Alpha_Sv = Get_Alpha_Standard;
            }

            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculB || Climat.Mode.Valeur == E_Mode_de_calcul.CalculC || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
            {
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThBC;
                return;
            }

            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver || Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1 || Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete)
            {
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThE;
                if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
                {
                    Rprot1_Auto_b = 1;
                }

                return;
            }

            throw new NotSupportedException("Mode de calcul non supporté");
        }

        private void Copy(NORBEMEX_CTRL_Gestion_Auto_PM_SV aCOMETH_CTRL_Gestion_Auto_PM_SV)
        {
            m_Eclim_Auto = aCOMETH_CTRL_Gestion_Auto_PM_SV.Eclim_Auto;
            m_Type_Horl = aCOMETH_CTRL_Gestion_Auto_PM_SV.Type_Horl;
            m_M_Horl_Jour = aCOMETH_CTRL_Gestion_Auto_PM_SV.M_Horl_Jour;
            m_M_Rprot1_Auto_SV = aCOMETH_CTRL_Gestion_Auto_PM_SV.M_Rprot1_Auto;
            m_Temp_op_limb_Auto = aCOMETH_CTRL_Gestion_Auto_PM_SV.Temp_Op_Limb;
            m_Temp_op_limh_Auto = aCOMETH_CTRL_Gestion_Auto_PM_SV.Temp_Op_Limh;
            m_Vvent_lim_Auto = aCOMETH_CTRL_Gestion_Auto_PM_SV.Vvent_Lim_Auto;
            m_Is_Alpha_SV_Cor = aCOMETH_CTRL_Gestion_Auto_PM_SV.Is_Alpha_sv_Cor;
            Alpha_SV_Auto = aCOMETH_CTRL_Gestion_Auto_PM_SV.Alpha_sv;
        }

        /// <summary>
        /// The order matters: Calcul_Rprot1_Auto reads m_Is_Jour_GPM through getColoneAuto_SV, so
        /// Calcul_Jour must run first in the same hour.
        /// </summary>
        public void Calcul_Position_Protection_Mobile_ThBC(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            m_Topj_1_max = m_CTRL_Gestion_PM_Service.Calcul_Temp_Max_Jour_Precedent(aTemp_op_h_1, Cadenceur.Heure_Legal.Valeur);
            Calcul_Jour(aEtp, aSaisonGroupe);
            Calcul_Rprot1_Auto(aEtp, aSaisonGroupe, aTemp_op_h_1, aTemp_op_h_2);
        }

        public void Calcul_Position_Protection_Mobile_ThE(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            // In the E modes the ratio is set to 1 every hour, whatever the season, irradiance or
            // occupancy.
            Rprot1_Auto_b = 1;
        }

        protected override void Calcul_Rprot1_Auto(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            if (Climat.Vent.Valeur > m_Vvent_lim_Auto && m_Is_ProtExt)
            {
                Rprot1_Auto_b = 0;
                return;
            }
            int lineAuto = getLineAuto(aSaisonGroupe);
            int coloneAuto = getColoneAuto_SV(aEtp);
            // The row comes from occupancy and season, and the column from getColoneAuto_SV, so
            // the value is read directly from the three-column table.
            Rprot1_Auto_b = m_M_Rprot1_Auto_SV[lineAuto, coloneAuto];
        }

        /// <summary>
        /// Day below Eclim gives 0, day at or above it gives 1, and night gives 2. For example,
        /// night in occupied cooling season reads cell [2, 2].
        /// </summary>
        protected int getColoneAuto_SV(double aEtp)
        {
            if (m_Is_Jour_GPM)
            {
                if (aEtp < m_Eclim_Auto)
                {
                    return 0;
                }
                return 1;
            }
            return 2;
        }

        /// <summary>
        /// The angle is 90 minus the corrected height for this orientation: Hs_Cor_Baie[m_Id_Ori] =
        /// 30 gives 60. The result is also stored in Alpha_SV_Auto.
        /// </summary>
        private double Get_Alpha_SV_corrige()
        {
            Alpha_SV_Auto = 90 - EnvironnementProcheDuProjet.Hs_Cor_Baie[m_Id_Ori];
            return Alpha_SV_Auto;
        }

        private double Get_Alpha_Standard()
        {
            return Alpha_SV_Auto;
        }

        private delegate double get_alpha();
    }

    /// <summary>
    /// Variant whose ratio comes from a hysteresis between two adjacent table columns, with no wind
    /// cut-off.
    /// </summary>
    public class COMETH_CTRL_Gestion_Auto_PM_V : COMETH_CTRL_Gestion_Auto_PM
    {
        protected double[,] m_M_Rprot1_Auto;
        protected COMETH_CTRL_Gestion_PM_Service m_CTRL_Gestion_PM_Service;
        public COMETH_CTRL_Gestion_Auto_PM_V(NORBEMEX_CTRL_Gestion_Auto_PM_V aCOMETH_CTRL_Gestion_Auto_PM_V, bool a_Is_ProtExt, double[] aInd_occ, int aId_Ori)
            : base(a_Is_ProtExt, aInd_occ, aId_Ori)
        {
            Copy(aCOMETH_CTRL_Gestion_Auto_PM_V);
            m_CTRL_Gestion_PM_Service = new COMETH_CTRL_Gestion_PM_Service();
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculB || Climat.Mode.Valeur == E_Mode_de_calcul.CalculC || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
            {
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThBC;
                return;
            }

            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver || Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1 || Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete)
            {
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThE;
                // Setting 1 here gives the ratio a starting value at construction; ThE then sets 1
                // again every hour.
                if (aCOMETH_CTRL_Gestion_Auto_PM_V.Type_GPM_SE_V == E_Type_GPM_SE_V.Toujours_Ferme)
                {
                    Rprot1_Auto_b = 1;
                }

                return;
            }

            throw new NotSupportedException("Mode de calcul non supporté");
        }

        private void Copy(NORBEMEX_CTRL_Gestion_Auto_PM_V aCOMETH_CTRL_Gestion_Auto_PM_V)
        {
            m_Eclim_Auto = aCOMETH_CTRL_Gestion_Auto_PM_V.Eclim_Auto;
            m_Type_Horl = aCOMETH_CTRL_Gestion_Auto_PM_V.Type_Horl;
            m_M_Horl_Jour = aCOMETH_CTRL_Gestion_Auto_PM_V.M_Horl_Jour;
            m_M_Rprot1_Auto = aCOMETH_CTRL_Gestion_Auto_PM_V.M_Rprot1_Auto;
            m_Temp_op_limb_Auto = aCOMETH_CTRL_Gestion_Auto_PM_V.Temp_Op_Limb;
            m_Temp_op_limh_Auto = aCOMETH_CTRL_Gestion_Auto_PM_V.Temp_Op_Limh;
            m_Vvent_lim_Auto = aCOMETH_CTRL_Gestion_Auto_PM_V.Vvent_Lim_Auto;
        }

        protected override void Calcul_Rprot1_Auto(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            int lineAuto = getLineAuto(aSaisonGroupe);
            int coloneAuto = getColoneAuto(aEtp);
            COMETH_Hysteresis lHysteresis = new COMETH_Hysteresis();
            Rprot1_Auto_b = lHysteresis.Run(m_Temp_op_limb_Auto, m_Temp_op_limh_Auto, m_M_Rprot1_Auto[lineAuto, coloneAuto + 1], m_M_Rprot1_Auto[lineAuto, coloneAuto], aTemp_op_h_1, aTemp_op_h_2);
        }

        private void Calcul_Position_Protection_Mobile_ThBC(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            m_Topj_1_max = m_CTRL_Gestion_PM_Service.Calcul_Temp_Max_Jour_Precedent(aTemp_op_h_1, Cadenceur.Heure_Legal.Valeur);
            Calcul_Jour(aEtp, aSaisonGroupe);
            Calcul_Rprot1_Auto(aEtp, aSaisonGroupe, aTemp_op_h_1, aTemp_op_h_2);
        }

        private void Calcul_Position_Protection_Mobile_ThE(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1, double aTemp_op_h_2)
        {
            Rprot1_Auto_b = 1;
        }

        private void Calcul_Rprot1_Auto_Resille()
        {
            Rprot1_Auto_b = 1;
        }
    }
}
