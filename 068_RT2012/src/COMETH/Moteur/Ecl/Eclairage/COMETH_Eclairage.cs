/*
 * Computes the lighting load of a local at each simulation step and exposes the recoverable share
 * as internal gains. Calcul_Einat_Cecl derives the daylight value Einat and then runs Calcul_Cecl.
 * Calcul_Cecl reads the step's lighting indicator, runs the C2 correction chosen at construction,
 * and keeps the larger of the managed power and the auxiliary floor. Calcul_Apports_recuperables
 * then splits that power into the Fecl parts returned by the Phi_Int properties, which therefore
 * reflect the last Calcul_Cecl call.
 */
using RT2012.Math_GARTARA;
namespace COMETH.Moteur.Ecl.Eclairage
{
    using System;
    using COMETH.Data.Sortie.Ecl.Data_Eclairage;
    using RT2012.Extensions;

    public class COMETH_Eclairage : COMETH_Objet, I_COMETH_Apport_Interne
    {

        /// <summary>
        /// Signature of the C2 strategy; each implementation writes m_C2_ae and m_C2_pae instead of
        /// returning a value.
        /// </summary>
        private delegate void D_Gestion_Grad_Ecl(double aEinat);

        /// <summary>
        /// Bound once in the constructor according to Nb_Gest_Ecl and called by Calcul_Cecl at
        /// every step.
        /// </summary>
        private D_Gestion_Grad_Ecl Calcul_C2;

        private COMETH_Data_Sortie_Eclairage m_Data_Sortie_Eclairage;

        // Einat
        private double m_Einat = 0;

        // Puissance totale d'éclairage
        private double m_Pecl_tot = 0;

        // Puissance totale d'éclairage auxiliaire
        private double m_Pecl_aux = 0;

        // Crec_ecl_conv : Coefficient de récupération des apports d'éclairage convectifs
        private double m_Crec_ecl_conv = 0;

        // Crec_ecl_rad : Coefficient de récupération des apports d'éclairage radiatifs
        private double m_Crec_ecl_rad = 0;

        // Crec_ecl_non_emis : Coefficient de récupération des apports d'éclairage non émis
        private double m_Crec_ecl_non_emis = 0;

        // C1 : Correcteur prenant en compte le taux de présence 
        private double m_C1 = 0;

        // C2 : Correcteur prenant en compte l'éclairage naturel 
        private double m_C2_ae = 0; // ae : avec éclairage
        private double m_C2_pae = 0; // pae : pendant affichage éclairage

        // Ind_Eclairage : Indicateur d'éclairage
        private double[] m_Ind_Eclairage;

        // Alocal : Surface du local où sont utilisés les luminaires
        private double m_Alocal = 0;

        // Ratio_ecl_nat : Ratio entre la SHON des baies vitrées et 
        // Alocal 
        private double m_Ratio_ecl_nat = 0;

        /// <summary>
        /// Piecewise-affine curve built from the input points; every C2 branch evaluates it at
        /// Einat or at a scaled Einat.
        /// </summary>
        private RT2012.Math_GARTARA.COMETH_Courbe_Affine_Morceau m_CourbeC2;

        private double m_Cecl = 0;

        public COMETH_Eclairage(NORBEMEX_Eclairage aEclairage, COMETH_Data_Sortie_Eclairage aData_Sortie_Eclairage)
        {

            Copy(aEclairage);

            m_CourbeC2 = new COMETH_Courbe_Affine_Morceau(aEclairage.Points_Courbe_C2, new bool[] { true });

            // Only the two fractioning modes are handled; any other value stops construction with
            // NotSupportedException, so Calcul_C2 is never left null.
            if (aEclairage.Nb_Gest_Ecl == E_Fr_Grad_ecl.Gestion_non_fractionnee)
            {
                Calcul_C2 = Calcul_C2_Gestion_non_fractionnee;
            }
            else if (aEclairage.Nb_Gest_Ecl == E_Fr_Grad_ecl.Gestion_fractionnee)
            {
                Calcul_C2 = Calcul_C2_Gestion_fractionnee;
            }
            else
            {
                throw new NotSupportedException("Ce mode de fractionnement de l'éclairage n'est pas géré");
            }
        }

        private void Copy(NORBEMEX_Eclairage aEclairage)
        {
            Index = aEclairage.Index;
            m_Pecl_tot = aEclairage.Pecl_tot;
            m_Pecl_aux = aEclairage.Pecl_aux;
            m_Crec_ecl_conv = aEclairage.Crec_ecl_conv;
            m_Crec_ecl_rad = aEclairage.Crec_ecl_rad;
            m_Crec_ecl_non_emis = aEclairage.Crec_ecl_non_emis;
            m_C1 = aEclairage.C1;
            m_Alocal = aEclairage.Alocal;
            m_Ratio_ecl_nat = aEclairage.Ratio_ecl_nat;
            // The array reference is shared with the input object; Calcul_Cecl indexes it by the
            // current simulation step.
            m_Ind_Eclairage = aEclairage.Ind_Eclairage;
        }

        public double[] Ind_Eclairage => m_Ind_Eclairage;

        internal double Crec_ecl_conv => m_Crec_ecl_conv;

        internal double Crec_ecl_rad => m_Crec_ecl_rad;

        internal double Crec_ecl_non_emis => m_Crec_ecl_non_emis;

        internal double Alocal => m_Alocal;

        internal double Ratio_ecl_nat => m_Ratio_ecl_nat;


        // Calcul de l'éclairage annuel AELM
        internal double Calcul_Einat_Cecl(double aAgr, double aR, double aFlt_1, double aFlt_2, double aFlt_3, double aAeclNat)
        {
            //( en W/m²S de local)            

            double fa7 = aFlt_1 * 0.2 + aFlt_2 + aFlt_3 * 0.6;

            // Einat is forced to 0 when the daylit area Alocal × Ratio_ecl_nat is zero; otherwise
            // it is 1.8·fa7 / (4.5·aAeclNat·(1 − aR²)), where fa7 weights the three inputs by 0.2,
            // 1 and 0.6.
            if (Calcul_Aeclnat() == 0)
                m_Einat = 0;
            else
                m_Einat = 1.8 * fa7 / (4.5 * aAeclNat * (1 - Math.Pow(aR, 2)));


            // Recomputes Cecl at once from the new Einat, which also refreshes the recoverable
            // gains.
            Calcul_Cecl();

            return m_Einat;
        }

        // Méthode de calcul de l'éclairage de la zone annuelle
        internal double Calcul_Cecl()
        {
            m_Cecl = 0;
            // Uses the Einat stored by the last Calcul_Einat_Cecl call, or 0 if that method has
            // not run yet.
            m_Cecl = Calcul_Cecl(m_Einat);

            return m_Cecl;
        }

        internal double Calcul_Aeclnat()
        {
            return m_Alocal * m_Ratio_ecl_nat;
        }

        /// <summary>
        /// Both C2 values take one curve value. The argument scales Einat by 0.5·ratio − 0.1 up to
        /// ratio 0.7 and by 2.5·ratio − 1.5 above; the factors meet at 0 for ratio 0.2 and at 0.25
        /// for ratio 0.7, so ratio 0.4 gives Evaluate(0.1·Einat). A ratio outside [0, 1] matches no
        /// branch and leaves the previous C2 values in place.
        /// </summary>
        private void Calcul_C2_Gestion_non_fractionnee(double aEinat)
        {
            //Calcul du coefficient C2 d'éclairage naturel

            // 1er cas : Ratio_ecl_nat = 0;
            if (m_Ratio_ecl_nat == 0.0)
            {
                m_C2_ae = 1;
                m_C2_pae = 1;
            }
            // 2ème cas : 0 < ratio <= 0.2
            else if ((0 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 0.2))
            {
                m_C2_ae = m_CourbeC2.Evaluate(0);
                m_C2_pae = m_C2_ae;
            }
            // 3ème cas : 0.2 < ratio <= 0.7
            else if ((0.2 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 0.7))
            {
                m_C2_pae = m_CourbeC2.Evaluate(aEinat * (0.5 * m_Ratio_ecl_nat - 0.1));
                m_C2_ae = m_C2_pae;
            }
            // 4ème cas : 0.7 < ratio <= 1.0
            else if ((0.7 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 1.0))
            {
                m_C2_pae = m_CourbeC2.Evaluate(aEinat * (2.5 * m_Ratio_ecl_nat - 1.5));
                m_C2_ae = m_C2_pae;
            }

        }

        /// <summary>
        /// For ratios above 0, m_C2_ae reads the curve at the full Einat while m_C2_pae uses the
        /// scaled argument of the non-fractioned case, so the two generally differ.
        /// </summary>
        private void Calcul_C2_Gestion_fractionnee(double aEinat)
        {
            //Calcul du coefficient C2 d'éclairage naturel

            // 1er cas : Ratio_ecl_nat = 0;
            if (m_Ratio_ecl_nat == 0.0)
            {
                m_C2_ae = 1;
                m_C2_pae = 1;
            }
            // 2ème cas : 0 < ratio <= 0.2
            else if ((0 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 0.2))
            {
                m_C2_ae = m_CourbeC2.Evaluate(aEinat);
                m_C2_pae = m_CourbeC2.Evaluate(0);
            }
            // 3ème cas : 0.2 < ratio <= 0.7
            else if ((0.2 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 0.7))
            {
                m_C2_ae = m_CourbeC2.Evaluate(aEinat);
                m_C2_pae = m_CourbeC2.Evaluate(aEinat * (0.5 * m_Ratio_ecl_nat - 0.1));
            }
            // 4ème cas : 0.7 < ratio <= 1.0
            else if ((0.7 < m_Ratio_ecl_nat) && (m_Ratio_ecl_nat <= 1.0))
            {
                m_C2_ae = m_CourbeC2.Evaluate(aEinat);
                m_C2_pae = m_CourbeC2.Evaluate(aEinat * (2.5 * m_Ratio_ecl_nat - 1.5));
            }
        }

        public double Calcul_Cecl(double aEinat)
        {
            // Calcul de la puissance surfacique d'eclairage
            //--> Cecl = Pecl_tot * C1 * C2 * Ind_Eclairage
            //--> + Pecl_aux * (1 - Ind_Eclairage)
            double lInd_Eclairage = m_Ind_Eclairage[this.Cadenceur.T_Simul.Valeur];

            // Must run before the formula below, which reads the m_C2_ae and m_C2_pae values it
            // writes.
            Calcul_C2(aEinat);

            // Example: Pecl_tot 10, Alocal 50, C1 0.9, indicator 1, ratio 0.4 and both C2 at 0.6
            // give 10·50·0.9·(0.24 + 0.36) = 270; with indicator 0 only Pecl_aux·Alocal remains,
            // which is also the floor of the result.
            m_Cecl = Math.Max(
                       m_Pecl_tot * m_Alocal * m_C1 * lInd_Eclairage * (m_C2_ae * m_Ratio_ecl_nat + (1 - m_Ratio_ecl_nat) * m_C2_pae)
                       + m_Pecl_aux * m_Alocal * (1.0 - lInd_Eclairage)
                       , m_Pecl_aux * m_Alocal);

            // Keeps Fecl_c, Fecl_r and Fecl_ne in step with the new Cecl.
            Calcul_Apports_recuperables();
            return m_Cecl;
        }

        public void Calcul_Apports_recuperables()
        {
            m_Fecl_c = m_Crec_ecl_conv * m_Cecl;
            m_Fecl_r = m_Crec_ecl_rad * m_Cecl;
            m_Fecl_ne = m_Crec_ecl_non_emis * m_Cecl;
        }

        /// <summary>
        /// Lighting gains are reported as process gains; the occupant, moisture, electric and gas
        /// terms are 0.
        /// </summary>
        public double Phi_Int_Conv => Fecl_c;
        public double Phi_Int_Rad => Fecl_r;
        public double Phi_Int_Conv_Occ => 0;
        public double Phi_Int_Rad_Occ => 0;
        public double Omega_Int_Occ => 0;
        public double Phi_Int_Conv_Proc => Fecl_c;
        public double Phi_Int_Rad_Proc => Fecl_r;
        public double Omega_Int_Proc => 0;
        public double Phi_Int_Elec => 0;
        public double Phi_Int_Gaz => 0;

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

        public COMETH_Data_Sortie_Eclairage Data_Sortie_Eclairage
        {
            get
            {
                return m_Data_Sortie_Eclairage;
            }

            set
            {
                m_Data_Sortie_Eclairage = value;
            }
        }

        /// <summary>
        /// Written by Calcul_Apports_recuperables or the setters; they stay 0 until the first
        /// Calcul_Cecl.
        /// </summary>
        private double m_Fecl_c = 0;
        private double m_Fecl_r = 0;
        private double m_Fecl_ne = 0;
    }

    public class COMETH_Eclairage_Collection : COMETH_Collection_Base<COMETH_Eclairage>
    {

    }

}
