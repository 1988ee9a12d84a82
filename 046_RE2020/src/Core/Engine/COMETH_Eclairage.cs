/*
 * Computes the hourly lighting consumption of one zone and splits it into convective, radiative
 * and non-emitted recoverable gains. The main constructor copies the input lighting data, lists
 * and counts the windows by type, and builds the C2 curve. It then stores one C2 routine in the
 * Calcul_C2 delegate, chosen from the volume type, the GV and GVU window counts and the
 * fractionation mode. Each hour, CalculEinat must set the natural illuminance before Calcul_Cecl
 * runs that routine, combines C1, the hourly index and the two C2 values into m_Cecl, and derives
 * the gains that the I_COMETH_Apport_Interne properties return. At each end of hour a handler
 * copies Einat and the C2 and recovery coefficients into the output arrays at the current step.
 */
using RE2020.Math_GARTARA;
using System.Collections.Generic;
using System;

namespace RE2020.Core.Engine
{
    class COMETH_Eclairage : COMETH_Objet , I_COMETH_Apport_Interne
    {


        /// <summary>
        /// Shape shared by every C2 routine: each takes no arguments, reads the ratio and
        /// illuminance fields, and writes m_C2_ae and m_C2_pae.
        /// </summary>
        private delegate void D_Gestion_Grad_Ecl();
        /// <summary>
        /// Assigned only by the main constructor and invoked on every Calcul_Cecl call; the aFlt
        /// constructor leaves it null.
        /// </summary>
        private D_Gestion_Grad_Ecl Calcul_C2;

        #region Données

        /// <summary>
        /// Target of Injecte_Data_Sortie; assigned in the constructor right after the end-of-hour
        /// subscription.
        /// </summary>
        private COMETH_Data_Sortie_Eclairage m_Data_Sortie_Eclairage; // Classe de donnée de sortie

        // calcul de facteur entre Eref et Eref,nat
        double m_Aeclnat_GrandsVol_type_1;
        double m_Aeclnat_GrandsVol_type_01;
        double m_Aeclnat_AutresVol;
        /// <summary>
        /// Set by Calcul_Aeclnat_baie to Alocal × Ratio_ecl_nat, the naturally lit area of the
        /// zone.
        /// </summary>
        double m_Aeclnat; // Pour autre Volume

        double m_Flteq_0; // flux lumineux équivalent à E_ref
        double m_Flteq_1; // flux lumineux équivalent à E_ref
        double m_Flteq_2; // flux lumineux équivalent à E_ref
        /// <summary>
        /// Written by CalculEinat and again by the GVU routine, and added into O_Einat at each end
        /// of hour.
        /// </summary>
        double m_Einat;       // Eclairement naturel ŕ retenir pour le calcul de C2_AE et de C2_PAE   
        /// <summary>
        /// Set by CalculEinat only for GrandVolume zones; read by the GV and GVU C2 routines.
        /// </summary>
        double m_Einat_01;  // Eclairement naturel GV VNGV
        /// <summary>
        /// Set by CalculEinat only for VolumeClassic zones; read by the Autres_Volumes C2 routines.
        /// </summary>
        double m_Einat_2;  // Eclairement naturel AutresVolumes

        // facteurs partiels de l'équation de l'éclairement ŕ partir des composantes VN, GV et GVU
        int nbBaiesGV = 0;
        /// <summary>
        /// Window counts by type, together with nbBaiesGV above. They start at zero and
        /// CalculeDesNBBaies increments them once per window; the GV and GVU counts select the C2
        /// routine.
        /// </summary>
        int nbBaiesGVU = 0;
        int nbBaiesVN = 0;

        /// <summary>
        /// Fixed weights written by the CalculK methods. The aFlt constructor applies K1, K2 and K3
        /// to rows 0, 1 and 2 of one aFlt column.
        /// </summary>
        double m_K1gv;
        double m_K2gv;
        double m_K3gv;
        double m_K1gvu;
        double m_K2gvu;
        double m_K3gvu;
        double m_K1vn;
        double m_K2vn;
        double m_K3vn;

        /// <summary>
        /// Weighted column sums computed by the aFlt constructor: GV from column 0, GVU from column
        /// 1, VN from column 2.
        /// </summary>
        double m_F_vn;
        double m_F_gv;
        double m_F_gvu;

        double[] m_Einat_Type;

        // Paramčtres des composantes constantes des éclairements pleins-jour
        private const double m_FFbpu = 0.8;
        private const double m_FFplpu = 0.9;
        private const double m_FFbpu_h = 0.4;
        private const double m_FFplpu_h = 0.8;
        private const double m_Roplafond_gv = 0.5;
        private const double m_Rosol_gv = 0.2;
        private const double m_Romurs_gv = 0.5;
        private const double m_Rmursol_gv = 0.5;
        /// <summary>
        /// The C2 routines reuse the _pv constants: 0.7 and 0.2 serve as thresholds on
        /// Ratio_ecl_nat, and 2.5 and 0.5 as slopes applied to it.
        /// </summary>
        private const double m_Roplafond_pv = 0.7;
        private const double m_Rosol_pv = 0.2;
        private const double m_Romurs_pv = 0.5;
        private const double m_Rmursol_pv = 2.5;
        private const double m_RgrAAT = 4.5;

        /// <summary>
        /// Hourly lighting index read at the current simulation step. Copy assigns the input's
        /// array reference, so both objects share the same array.
        /// </summary>
        double[] m_Ind_Eclairage;
        double m_Pecl_tot;
        double m_Pecl_aux;
        double m_Crec_ecl_conv;
        double m_Crec_ecl_rad;
        double m_Crec_ecl_non_emis;
        double m_C1;
        double m_C2_ae;
        double m_C2_pae;
        double m_Alocal;
        double m_Rat_local;
        double m_Ratio_ecl_nat;
        /// <summary>
        /// Piecewise-affine curve built from the input points; each C2 routine evaluates it on an
        /// illuminance.
        /// </summary>
        COMETH_Courbe_Affine_Morceau m_CourbeC2;
        double m_Cecl;
        double m_Fecl_c;
        double m_Fecl_r;
        double m_Fecl_ne;
        /// <summary>
        /// Holds one entry per window, so the same type can appear several times.
        /// </summary>
        List<E_Type_Baie> m_Types_baies;
        E_Type_volume m_Type_volume;

        #endregion

        #region Propriétés

        public double Flteq_0
        {
            get
            {
                return m_Flteq_0;
            }
            set
            {
                m_Flteq_0 = value;
            }
        }

        public double Flteq_1
        {
            get
            {
                return m_Flteq_1;
            }
            set
            {
                m_Flteq_1 = value;   
            }
        }
        public double Flteq_2
        {
            get
            {
                return m_Flteq_2;
            }
            set
            {
                m_Flteq_2 = value;
            }
        }
        public double Einat
        {
            get
            {
                return m_Einat;
            }
            set
            {
                m_Einat = value;
            }
        }

        public double Einat_01
        {
            get
            {
                return m_Einat_01;
            }
            set
            {
                m_Einat_01 = value;
            }
        }

        public double Einat_2
        {
            get
            {
                return m_Einat_2;
            }
            set
            {
                m_Einat_2 = value;
            }
        }

        public double K1gv
        {
            get
            {
                return m_K1gv;
            }

            set
            {
                m_K1gv = value;
            }
        }

        public double K2gv
        {
            get
            {
                return m_K2gv;
            }

            set
            {
                m_K2gv = value;
            }
        }

        public double K3gv
        {
            get
            {
                return m_K3gv;
            }

            set
            {
                m_K3gv = value;
            }
        }

        public double K1gvu
        {
            get
            {
                return m_K1gvu;
            }

            set
            {
                m_K1gvu = value;
            }
        }

        public double K2gvu
        {
            get
            {
                return m_K2gvu;
            }

            set
            {
                m_K2gvu = value;
            }
        }

        public double K3gvu
        {
            get
            {
                return m_K3gvu;
            }

            set
            {
                m_K3gvu = value;
            }
        }

        public double K1vn
        {
            get
            {
                return m_K1vn;
            }

            set
            {
                m_K1vn = value;
            }
        }

        public double K2vn
        {
            get
            {
                return m_K2vn;
            }

            set
            {
                m_K2vn = value;
            }
        }

        public double K3vn
        {
            get
            {
                return m_K3vn;
            }

            set
            {
                m_K3vn = value;
            }
        }

        public double F_vn
        {
            get
            {
                return m_F_vn;
            }

            set
            {
                m_F_vn = value;
            }
        }

        public double F_gv
        {
            get
            {
                return m_F_gv;
            }

            set
            {
                m_F_gv = value;
            }
        }

        public double F_gvu
        {
            get
            {
                return m_F_gvu;
            }

            set
            {
                m_F_gvu = value;
            }
        }

        public double[] Ind_Eclairage
        {
            get
            {
                return m_Ind_Eclairage;
            }
        }

        internal double Crec_ecl_conv
        {
            get
            {
                return m_Crec_ecl_conv;
            }
        }

        internal double Crec_ecl_rad
        {
            get
            {
                return m_Crec_ecl_rad;
            }
        }

        internal double Crec_ecl_non_emis
        {
            get
            {
                return m_Crec_ecl_non_emis;
            }
        }

        internal double Alocal
        {
            get
            {
                return m_Alocal;
            }
        }

        public double Rat_local
        {
            get
            {
                return m_Rat_local;
            }

            set
            {
                m_Rat_local = value;
            }
        }

        internal double Ratio_ecl_nat
        {
            get
            {
                return m_Ratio_ecl_nat;
            }

            set
            {
                m_Ratio_ecl_nat = value;
            }
        }

        // Apports récupérables de l'éclairage
        public double Cecl
        {
            get
            {
                return m_Cecl;
            }
            set
            {
                m_Cecl = value;
            }
        }

        public double Fecl_r
        {
            get
            {
                return m_Fecl_r;
            }
            set
            {
                m_Fecl_r = value;
            }
        }

        public double Fecl_c
        {
            get
            {
                return m_Fecl_c;
            }
            set
            {
                m_Fecl_c = value;
            }
        }

        public double Fecl_ne
        {
            get
            {
                return m_Fecl_ne;
            }
            set
            {
                m_Fecl_ne = value;
            }
        }

        public List<E_Type_Baie> Types_baies
        {
            get
            {
                return m_Types_baies;
            }

            set
            {
                m_Types_baies = value;
            }
        }

        public E_Type_volume Type_volume
        {
            get
            {
                return m_Type_volume;
            }

            set
            {
                m_Type_volume = value;
            }
        }

        public COMETH_Data_Sortie_Eclairage Data_Sortie_Eclairage // Lien avec la classe de donnée de sortie
        {
            get
            {
                return m_Data_Sortie_Eclairage;
            }

            set
            {
                m_Data_Sortie_Eclairage=value;
            }
        }

        #endregion
        #region Constructeurs

        /// <summary>
        /// Builds only the F factors and leaves all other fields at their defaults, so aFlt must be
        /// at least 3×3. Each F is a column of aFlt weighted row by row with K1..K3. For example, a
        /// VN column of 100, 200 and 300 gives about 4.07 + 120.66 + 210.70 ≈ 335.4.
        /// </summary>
        public COMETH_Eclairage(double[,] aFlt)
        {
            CalculK1VN();
            CalculK2VN();
            CalculK3VN();

            CalculK1GV();
            CalculK2GV();
            CalculK3GV();

            CalculK1GVU();
            CalculK2GVU();
            CalculK3GVU();

            F_vn = K1vn * aFlt[0, 2] + m_K2vn * aFlt[1,2] + m_K3vn * aFlt[2, 2];
            F_gv = K1gv * aFlt[0, 0] + K2gv * aFlt[1,0] + K3gv * aFlt[2, 0];
            F_gvu = K1gvu * aFlt[0, 1] + K2gvu * aFlt[1, 1] + m_K3gvu * aFlt[2, 1];

        }

        /// <summary>
        /// The order of steps matters. Copy sets Type_volume, Alocal and Ratio_ecl_nat, which
        /// Calcul_Aeclnat_baie and the routine choice read, and the window counts must exist before
        /// the branches test them.
        /// </summary>
        public COMETH_Eclairage(NORBEMEX_Eclairage aEclairage, COMETH_Data_Sortie_Eclairage aData_Sortie_Eclairage, COMETH_Baie_Collection m_Baie_Collection)
        {
            Copy(aEclairage);
            CopyBaies( m_Baie_Collection);
            CalculeDesNBBaies(m_Baie_Collection);
            // The curve maps an illuminance to a C2 factor for whichever routine is chosen below.
            m_CourbeC2 = new COMETH_Courbe_Affine_Morceau(aEclairage.Points_Courbe_C2, new bool[] { true });
            Calcul_Aeclnat_baie(m_Types_baies); // Un type_baie peut ętre instanciéde maničre multiple dans la liste Types_Baies.

            // Cas zone mono-volume avec GVU
            if (this.Type_volume == E_Type_volume.GrandVolume && nbBaiesGVU > 0)
            {
                // GVU windows take precedence: the fractionation mode is not consulted when at
                // least one is present.
                Calcul_C2 = Calcul_C2__Grand_Volume_GVU;
            }

            // Cas zone mono-volume sans GVU et avec au moins une ouverture en toiture (i.e. GV)
            else if (this.Type_volume == E_Type_volume.GrandVolume && nbBaiesGVU == 0 && nbBaiesGV >0)
            {
                // In a GrandVolume zone with GV windows, every mode other than non-fractionated
                // selects the fractionated routine.
                if (aEclairage.Nb_Gest_Ecl == E_Fr_Grad_ecl.Gestion_non_fractionnee)
                {
                    Calcul_C2 = Calcul_C2_Gestion_non_fractionnee_Grand_Volume_GV;
                }
                else /* L'éclairage est fractionné */
                {
                    Calcul_C2 = Calcul_C2_Gestion_fractionnee_Grand_Volume_GV;
                }

            }

            // Cas zone mono-volume sans GVU ni GV
            else if (this.Type_volume == E_Type_volume.GrandVolume && nbBaiesGVU == 0 && nbBaiesGV  == 0)
            {
                // Nb_gest est ŕ 2 (ou 3) qq soit la valeur affectée dans Eclairage[Index Nb_Gest_Ecl], car le C2 par défaut se recupčre ŕ partir des formes non fractionnées (et valeur ŕ 2)
                Calcul_C2 = Calcul_C2_Gestion_non_fractionnee_Grand_Volume_GV;
            }


            else if (this.Type_volume == E_Type_volume.VolumeClassic)
            {
                // Unlike the GrandVolume case, only these two exact modes assign Calcul_C2 here;
                // any other mode leaves the delegate unassigned.
                if (aEclairage.Nb_Gest_Ecl == E_Fr_Grad_ecl.Gestion_non_fractionnee)
                {
                    Calcul_C2 = Calcul_C2_Gestion_non_fractionnee_Autres_Volumes;
                }

                if (aEclairage.Nb_Gest_Ecl == E_Fr_Grad_ecl.Gestion_fractionnee)
                {
                    Calcul_C2 = Calcul_C2_Gestion_fractionnee_Autres_Volumes;
                }
            }
            else
            {
                // Reached for any Type_volume other than GrandVolume and VolumeClassic.
                throw new NotSupportedException("Ce mode de fractionnement de l'éclairage n'est pas géré");
            }



           // From now on every end of hour runs Injecte_Data_Sortie, which writes into the output
           // object assigned on the next line.
           Cadenceur.OnEndHour += Injecte_Data_Sortie;/* Les infos pour la sortie de l'éclairage ne sont pas disponible tout de suite (Courbe de C2)*/
            m_Data_Sortie_Eclairage = aData_Sortie_Eclairage;


        }



      

        #endregion
        #region Méthodes Privées


        /// <summary>
        /// Copies the scalar inputs and the volume type; Index comes from the inherited base
        /// object.
        /// </summary>
        private void Copy (NORBEMEX_Eclairage aEclairage)
        {
            this.Index = aEclairage.Index;
            this.m_Pecl_tot = aEclairage.Pecl_tot;
            this.m_Pecl_aux = aEclairage.Pecl_aux;
            this.m_Crec_ecl_conv = aEclairage.Crec_ecl_conv;
            this.m_Crec_ecl_rad = aEclairage.Crec_ecl_rad;
            this.m_Crec_ecl_non_emis = aEclairage.Crec_ecl_non_emis;
            this.m_C1 = aEclairage.C1;
            this.m_Alocal = aEclairage.Alocal;
            this.m_Rat_local = aEclairage.Rat_local;
            this.m_Ratio_ecl_nat = aEclairage.Ratio_ecl_nat;
            this.m_Ind_Eclairage = aEclairage.Ind_Eclairage;
            this.m_Type_volume = aEclairage.Type_volume;
        }

        /// <summary>
        /// Replaces any previous list with one type per window, in collection order.
        /// </summary>
        private void CopyBaies(COMETH_Baie_Collection m_Baie_Collection)
        {/* Instancie une liste des baies (avec des types potentiellement multiples)*/
            this.Types_baies = new List<E_Type_Baie>();

            foreach (COMETH_Baie B in m_Baie_Collection)
            {
                Types_baies.Add(B.Type_Baie);
            }

        }

        /// <summary>
        /// Windows of other types are not counted. The counts add to their current values, so a
        /// second call on the same collection would double them.
        /// </summary>
        private void CalculeDesNBBaies(COMETH_Baie_Collection m_Baie_Collection)
        {
            foreach (COMETH_Baie B in m_Baie_Collection)
            {
                if (B.Type_Baie == E_Type_Baie.GV) // Count==0 si collection vide, donc pas besoin d'appliquer de condition.
                {
                    nbBaiesGV += 1;
                }
                else if (B.Type_Baie == E_Type_Baie.GVU) // Count==0 si collection vide, donc pas besoin d'appliquer de condition.
                {
                    nbBaiesGVU += 1;
                }
                else if (B.Type_Baie == E_Type_Baie.VN) // Count==0 si collection vide, donc pas besoin d'appliquer de condition.
                {
                    nbBaiesVN += 1;
                }

            }

        }

        /// <summary>
        /// Each CalculK method stores a fixed constant. The aFlt constructor calls all nine of them
        /// before it computes the F factors.
        /// </summary>
        private void CalculK1VN()
        {
            //  K1vn replaced by its value to optimize nb of instruction in view of res
            m_K1vn = 0.040661938534278956;

        }

        private void CalculK2VN()
        {
            //  K2vn replaced by its value to optimize nb of instruction in view of res
            m_K2vn = 0.6033096926713948;
        }

        private void CalculK3VN()
        {
            //  K3vn replaced by its value to optimize nb of instruction in view of res
            m_K3vn = 0.7023167848699763;


        }

        private void CalculK1GV()
        {
            //  K1gv replaced by its value to optimize nb of instruction in view of res
            m_K1gv = 0.02724014336917563;
        }

        private void CalculK2GV()
        {
            //  K2gv replaced by its value to optimize nb of instruction in view of res
            m_K2gv = 0.5362007168458781;
        }

        private void CalculK3GV()
        {
            //  K3gv replaced by its value to optimize nb of instruction in view of res
            m_K3gv = 0.46810035842293907;
        }

        private void CalculK1GVU()
        {
            //  K1gvu replaced by its value to optimize nb of instruction in view of res
            m_K1gvu = 0.02724014336917563;
        }

        private void CalculK2GVU()
        {
            //  K2gvu replaced by its value to optimize nb of instruction in view of res 
            m_K2gvu = 0.9362007168458781;
        }

        private void CalculK3GVU()
        {
            //  K3gvu replaced by its value to optimize nb of instruction in view of res
            m_K3gvu = 0.5181003584229391;
        }


        /// <summary>
        /// Resets and recomputes Cecl from the current m_Einat, so CalculEinat must have run first
        /// for this hour.
        /// </summary>
        internal double Calcul_Cecl ()
        {



             m_Cecl = 0;
            m_Cecl = Calcul_Cecl(m_Einat);

            return m_Cecl;
        }



        /// <summary>
        /// Stores the naturally lit area, Alocal × Ratio_ecl_nat; for example, 200 m² at 0.25 gives
        /// 50.
        /// </summary>
        internal void Calcul_Aeclnat_baie(List<E_Type_Baie> t_b)
        {


            m_Aeclnat = m_Alocal * Ratio_ecl_nat;

        }

        internal double Calcul_Taux_Aeclnat()
        {
            return m_Aeclnat_GrandsVol_type_01 + m_Aeclnat_GrandsVol_type_1 + m_Aeclnat_AutresVol;
        }

        /// <summary>
        /// Rat_local scaled by the share not lit naturally; for example, 0.6 with a ratio of 0.25
        /// gives 0.45.
        /// </summary>
        internal double Calcul_Taux_Fond_local()
        { return  Rat_local * (1 - Ratio_ecl_nat);

        }

       
        /// <summary>
        /// Returns the same product as m_Aeclnat without storing it.
        /// </summary>
        internal double Calcul_Aeclnat(COMETH_Baie_Collection m_Baie_Collection)
        {
            return m_Alocal * m_Ratio_ecl_nat; 

        }

        /// <summary>
        /// Non-fractionated lighting uses one C2 value for both the naturally lit part and the
        /// rest. A ratio below zero or above one matches no branch and keeps the previous hour's
        /// values.
        /// </summary>
        private void Calcul_C2_Gestion_non_fractionnee_Autres_Volumes()
        {   /* Cas où l'éclairage non fractionnée */
            {   
                // A ratio of zero means there is no natural light, so both factors are 1.
                if (m_Ratio_ecl_nat == 0)
                {
                    m_C2_ae = 1;
                    m_C2_pae = 1;
                }
                else if ((m_Roplafond_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 1))
                {
                    // Ratio above 0.7: for example, 0.8 evaluates the curve at Einat_2 × (2.5 ×
                    // 0.8 − 1.5) = 0.5 × Einat_2.
                    m_C2_pae = m_CourbeC2.Evaluate(m_Einat_2 * (m_Rmursol_pv * m_Ratio_ecl_nat - 1.5));
                    m_C2_ae = m_C2_pae;
                }
                else if ((m_Rosol_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Roplafond_pv))
                {
                    // Ratio in (0.2, 0.7]: for example, 0.5 evaluates the curve at Einat_2 × (0.5
                    // × 0.5 − 0.1) = 0.15 × Einat_2.
                    m_C2_pae = m_CourbeC2.Evaluate(m_Einat_2 * (m_Romurs_pv * m_Ratio_ecl_nat - 0.1));
                    m_C2_ae = m_C2_pae;
                }
                else if ((0 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Rosol_pv))
                {
                    // Ratio in (0, 0.2]: the curve is taken at zero illuminance, whatever the
                    // value of Einat_2.
                    m_C2_ae = m_CourbeC2.Evaluate(0);
                    m_C2_pae = m_C2_ae;
                }
            }
        }

        /// <summary>
        /// The fractionated routine has the same bands as the non-fractionated one. Here C2_ae is
        /// the curve at the full Einat_2, and C2_pae uses the reduced illuminance of each band.
        /// Out-of-range ratios again keep last hour's values.
        /// </summary>
        private void Calcul_C2_Gestion_fractionnee_Autres_Volumes()
        {
            if (m_Ratio_ecl_nat == 0)
            {
                m_C2_ae = 1;
                m_C2_pae = 1;
            }
            else if ((m_Roplafond_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 1))
            {
                m_C2_ae = m_CourbeC2.Evaluate(m_Einat_2);
                m_C2_pae = m_CourbeC2.Evaluate(m_Einat_2 * (m_Rmursol_pv * m_Ratio_ecl_nat - 1.5));
            }
            else if ((m_Rosol_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Roplafond_pv))
            {
                m_C2_ae = m_CourbeC2.Evaluate(m_Einat_2);
                m_C2_pae = m_CourbeC2.Evaluate(m_Einat_2 * (m_Romurs_pv * m_Ratio_ecl_nat - 0.1));
            }
            else if ((0 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Rosol_pv))
            {
                m_C2_ae = m_CourbeC2.Evaluate(m_Einat_2);
                m_C2_pae = m_CourbeC2.Evaluate(0);
            }
        }

        /// <summary>
        /// Same thresholds and formulas as the non-fractionated classic routine, but driven by
        /// Einat_01. It also serves GrandVolume zones that have no GV or GVU windows.
        /// </summary>
        private void Calcul_C2_Gestion_non_fractionnee_Grand_Volume_GV()
        {
            if (m_Ratio_ecl_nat == 0)
            {
                m_C2_ae = 1;
                m_C2_pae = 1;
            }
            else if ((m_Roplafond_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 1))
            {
                m_C2_pae = m_CourbeC2.Evaluate(m_Einat_01 * (m_Rmursol_pv * m_Ratio_ecl_nat - 1.5));
                m_C2_ae = m_C2_pae;
            }
            else if ((m_Rosol_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Roplafond_pv))
            {
                m_C2_pae = m_CourbeC2.Evaluate(m_Einat_01 * (m_Romurs_pv * m_Ratio_ecl_nat - 0.1));
                m_C2_ae = m_C2_pae;
            }
            else if ((0 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Rosol_pv))
            {
                m_C2_ae = m_CourbeC2.Evaluate(0);
                m_C2_pae = m_C2_ae;
            }
        }

        /// <summary>
        /// Fractionated counterpart driven by Einat_01: C2_ae takes the full illuminance and C2_pae
        /// the band-reduced one.
        /// </summary>
        private void Calcul_C2_Gestion_fractionnee_Grand_Volume_GV()
        {
            //Cas de la dérrogation pour le grand volume avec eclairage fractionné donc pas besoin de  if (Type_volume == E_Type_volume.VolumeGV)
            {
                if (m_Ratio_ecl_nat == 0)
                {
                    m_C2_ae = 1;
                    m_C2_pae = 1;
                }
                else if ((m_Roplafond_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 1))
                {
                    m_C2_ae = m_CourbeC2.Evaluate(m_Einat_01);
                    m_C2_pae = m_CourbeC2.Evaluate(m_Einat_01 * (m_Rmursol_pv * m_Ratio_ecl_nat - 1.5));
                }
                else if ((m_Rosol_pv < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Roplafond_pv))
                {
                    m_C2_ae = m_CourbeC2.Evaluate(m_Einat_01);
                    m_C2_pae = m_CourbeC2.Evaluate(m_Einat_01 * (m_Romurs_pv * m_Ratio_ecl_nat - 0.1));
                }
                else if ((0 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= m_Rosol_pv))
                {
                    m_C2_ae = m_CourbeC2.Evaluate(m_Einat_01);
                    m_C2_pae = m_CourbeC2.Evaluate(0);
                }
            }

        }

        /// <summary>
        /// GVU zones bypass the ratio bands. Einat is reset to Einat_01, and the curve value at
        /// that illuminance is used for both parts.
        /// </summary>
        private void Calcul_C2__Grand_Volume_GVU()
        {
            {
        this.Einat = this.Einat_01;
            m_C2_pae = m_CourbeC2.Evaluate(m_Einat);
                m_C2_ae = m_C2_pae;
            }
        }

        #endregion

        #region Méthodes publiques

        /// <summary>
        /// Gives the zone its share of the group illuminance, scaled by its fraction of the group's
        /// naturally lit area. For example, a ratio of 0.3, aAeclNat2 of 0.6 and aEinatVN_grp of
        /// 1000 give 500. Only the arguments for the zone's own volume type are read. A zero area
        /// gives infinity or NaN under double arithmetic, not an exception.
        /// </summary>
        public void CalculEinat(double aAeclNat2, double aAeclNat01, double aEinatVN_grp, double aEinat_GV_GVU)
        {
            if (Type_volume == E_Type_volume.VolumeClassic)
            {
                Einat_2 = Ratio_ecl_nat / aAeclNat2 * aEinatVN_grp;
                Einat = Einat_2;
            }

            if (Type_volume == E_Type_volume.GrandVolume)
            {
                Einat_01 = Ratio_ecl_nat / aAeclNat01 * aEinat_GV_GVU;
                Einat = Einat_01;
            }
        }

        /// <summary>
        /// Cecl = max(Pecl_tot × C1 × index × (R × C2_ae + (1 − R) × C2_pae), Pecl_aux) × Alocal.
        /// For example, Pecl_tot 10, C1 1, index 1, R 0.5, C2 values 0.4 and 0.6, Pecl_aux 2 and
        /// Alocal 100 give max(5, 2) × 100 = 500.
        /// </summary>
        public double Calcul_Cecl (double aEinat)
        {
           // The current simulation step must lie within the bounds of the index array.
           double inde = m_Ind_Eclairage[Cadenceur.T_Simul.Valeur];
            // The delegate must already be set, which only the main constructor does.
            Calcul_C2(); // Selon le type de volume, change le mode de calcul, car un volume dit "Grand Volume" peut ętre classé avec éclairage fractionnée
            // si le seul baie est de type GV
            double intercalcul1 = m_C1 * inde;
            double intercalcul2 = m_Ratio_ecl_nat * m_C2_ae + ((1 - m_Ratio_ecl_nat)) * m_C2_pae;
            {
                // Pecl_aux acts as a floor on the per-area demand before it is multiplied by the
                // area.
                m_Cecl = Math.Max(m_Pecl_tot * intercalcul1 * intercalcul2, m_Pecl_aux) * m_Alocal;
            }
            // The gains are refreshed on every call, so the interface properties reflect the
            // latest hour.
            Calcul_Apports_recuperables();
            return m_Cecl;
        }

        /// <summary>
        /// Splits m_Cecl with the three recovery coefficients; for example, a Cecl of 500 with a
        /// convective coefficient of 0.4 gives an Fecl_c of 200.
        /// </summary>
        public void Calcul_Apports_recuperables()
        {
           
            m_Fecl_c = m_Crec_ecl_conv * m_Cecl;
            m_Fecl_r = m_Crec_ecl_rad * m_Cecl;
            m_Fecl_ne = m_Crec_ecl_non_emis * m_Cecl;
        }

        /// <summary>
        /// Einat is added into its slot, while the C2 and recovery slots are overwritten at the
        /// current step. The C2 values captured are those left by the last Calcul_Cecl call.
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int index = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Eclairage.O_Einat[index] += m_Einat;
            m_Data_Sortie_Eclairage.O_C2_ae[index] = m_C2_ae;
            m_Data_Sortie_Eclairage.O_C2_pae[index] = m_C2_pae;
            m_Data_Sortie_Eclairage.O_Crec_ecl_conv[index] = m_Crec_ecl_conv;
            m_Data_Sortie_Eclairage.O_Crec_ecl_non_emis[index] = m_Crec_ecl_non_emis;
            m_Data_Sortie_Eclairage.O_Crec_ecl_rad[index] = m_Crec_ecl_rad;
        }

        
        #endregion


        #region I_COMETH_Apport_Interne



        /// <summary>
        /// The convective and radiative lighting gains are returned both here and in the _Proc
        /// properties. The occupant and Omega values are zero, and Fecl_ne has no property in this
        /// interface.
        /// </summary>
        public double Phi_Int_Conv
        {
            get
            {
                return Fecl_c;
            }
        }

        public double Phi_Int_Rad
        {
            get
            {
                return Fecl_r;
            }
        }

        public double Phi_Int_Conv_Occ
        {
            get
            {
                return 0.0;
            }
        }

        public double Phi_Int_Rad_Occ
        {
            get
            {
                return 0.0;
            }
        }

        public double Omega_Int_Occ
        {
            get
            {
                return 0.0;
            }
        }

        public double Phi_Int_Conv_Proc
        {
            get
            {
                return Fecl_c;
            }
        }

        public double Phi_Int_Rad_Proc
        {
            get
            {
                return Fecl_r;
            }
        }

        public double Omega_Int_Proc
        {
            get
            {
                return 0.0;
            }
        }

        #endregion
    }
}
