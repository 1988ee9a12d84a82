/*
 * Holds heating emitter parameters and distributes a group's required power and area among the
 * emitters. COMETH_Emetteur stores per-emitter values copied from the input description.
 * COMETH_Emetteur_Chaud_Collection derives each emitter's share Rat_eff from Cem·Rat_em, and that
 * share weights the aggregate Delta_Temp, Pem_conv and Psd values and splits power and area.
 * Calcul_Rat_eff must therefore run first, and Puis_Req_Emet_Total reads the Psys values that
 * Puis_Req_Emet leaves.
 */
namespace COMETH.Moteur.Emi.Emetteur
{
    using COMETH.Moteur.Bat.Groupe;
    using COMETH.Moteur.Constantes;

    public abstract class COMETH_Emetteur : COMETH_Objet
    {
        /// <summary>
        /// Field initializers give 0.5 and 0 defaults; Copy replaces them from the input, and the
        /// parameterless constructor sets the ratios and Cem to 1.
        /// </summary>
        private double m_Pem_conv = 0.5;
        private double m_Psd = 0.5;
        private double m_Dela_Temp_vt = 0;
        private double m_Dela_Temp_vs = 0;
        private double m_Cem = 1;
        private double m_Per_dos = 0;
        private double m_Rat_em = 0.5;
        private bool m_IsConnectedToBoucheConduit;

        private int m_IdBoucheConduit;
        /// <summary>
        /// Rat_eff, Psys and A_eff are not read from the input; the collection methods fill them,
        /// and they are 0 until then.
        /// </summary>
        private double m_Rat_eff;
        private double m_Psys;
        private double m_A_eff;

        protected COMETH_Emetteur(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe)
        {
            Copy(aEmetteur, aGroupe);
        }

        /// <summary>
        /// Neutral emitter: Pem_conv, Psd, Rat_em and Cem at 1, Per_dos and both temperature
        /// offsets at 0.
        /// </summary>
        protected COMETH_Emetteur()
        {
            m_Cem = 1;
            m_Dela_Temp_vs = 0;
            m_Dela_Temp_vt = 0;
            m_Pem_conv = 1;
            m_Per_dos = 0;
            m_Psd = 1;
            m_Rat_em = 1;
        }

        public double Pem_conv
        {
            get
            {
                return m_Pem_conv;
            }
            set
            {
                m_Pem_conv = value;
            }
        }

        public double Psd
        {
            get
            {
                return m_Psd;
            }
            set
            {
                m_Psd = value;
            }
        }

        public double Rat_em
        {
            get
            {
                return m_Rat_em;
            }
            set
            {
                m_Rat_em = value;
            }
        }

        public double Per_dos
        {
            get
            {
                return m_Per_dos;
            }
            set
            {
                m_Per_dos = value;
            }
        }

        public double Cem
        {
            get
            {
                return m_Cem;
            }
            set
            {
                m_Cem = value;
            }
        }

        public double Dela_Temp_vs
        {
            get
            {
                return m_Dela_Temp_vs;
            }
            set
            {
                m_Dela_Temp_vs = value;
            }
        }

        public double Dela_Temp_vt
        {
            get
            {
                return m_Dela_Temp_vt;
            }
            set
            {
                m_Dela_Temp_vt = value;
            }
        }

        public double Psys
        {
            get
            {
                return m_Psys;
            }

            set
            {
                m_Psys = value;
            }
        }

        public bool IsConnectedToBoucheConduit
        {
            get
            {
                return m_IsConnectedToBoucheConduit;
            }

            set
            {
                m_IsConnectedToBoucheConduit = value;
            }
        }

        public int IdBoucheConduit
        {
            get
            {
                return m_IdBoucheConduit;
            }

            set
            {
                m_IdBoucheConduit = value;
            }
        }

        public double Rat_eff
        {
            get
            {
                return m_Rat_eff;
            }

            set
            {
                m_Rat_eff = value;
            }
        }

        public double A_eff
        {
            get
            {
                return m_A_eff;
            }

            set
            {
                m_A_eff = value;
            }
        }

        /// <summary>
        /// Overwrites every input-backed field, including Index and the BoucheConduit link;
        /// Rat_eff, Psys and A_eff keep their current values.
        /// </summary>
        public void Copy(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe)
        {
            m_Psd = aEmetteur.Psd;
            m_Pem_conv = aEmetteur.Pem_conv;
            m_Cem = aEmetteur.Cem;
            m_Dela_Temp_vs = aEmetteur.Delta_Temp_vs;
            m_Dela_Temp_vt = aEmetteur.Delta_Temp_vt;
            m_Per_dos = aEmetteur.Per_dos;
            m_Rat_em = aEmetteur.Rat_em;
            Index = aEmetteur.Index;
            m_IdBoucheConduit = aEmetteur.IdBoucheConduit;
            m_IsConnectedToBoucheConduit = aEmetteur.IsConnectedToBoucheConduit;
        }
    }

    public class COMETH_Emetteur_Chaud : COMETH_Emetteur
    {
        public COMETH_Emetteur_Chaud(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe) : base(aEmetteur, aGroupe)
        {

        }

        public COMETH_Emetteur_Chaud()
        {

        }
    }

    public class COMETH_Emetteur_Chaud_Collection : COMETH_Collection_Base<COMETH_Emetteur_Chaud>
    {
        public double Delta_Temp_vs
        {
            get
            {
                double lValeur = 0;
                // A weighted sum, which equals a weighted mean only once Calcul_Rat_eff has made
                // the weights add up to 1.
                foreach (COMETH_Emetteur_Chaud e in this)
                    lValeur += e.Dela_Temp_vs * e.Rat_eff;
                return lValeur;
            }
        }

        public double Delta_Temp_vt
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Chaud e in this)
                    lValeur += e.Dela_Temp_vt * e.Rat_eff;
                return lValeur;
            }
        }

        public double Pem_conv
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Chaud e in this)
                    lValeur += e.Pem_conv * e.Rat_eff;
                return lValeur;
            }
        }

        public double Psd
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Chaud e in this)
                    lValeur += e.Psd * e.Rat_eff;
                return lValeur;
            }
        }

        public double Rat_em
        {
            get
            {
                double lValeur = 0;
                // Unlike the other aggregates, Rat_em is a plain sum with no Rat_eff weighting.
                foreach (COMETH_Emetteur_Chaud e in this)
                    lValeur += e.Rat_em;
                return lValeur;
            }
        }

        /// <summary>
        /// Rat_eff = Cem·Rat_em / Σ(Cem·Rat_em). Emitters with (Cem 1, Rat_em 0.6) and (Cem 0.5,
        /// Rat_em 0.4) weigh 0.6 and 0.2, giving 0.75 and 0.25. The first loop must finish before
        /// the second because each share divides by the full total.
        /// </summary>
        public void Calcul_Rat_eff()
        {
            double l_Temp = 0;
            foreach (COMETH_Emetteur_Chaud e in this)
                l_Temp += e.Cem * e.Rat_em;

            foreach (COMETH_Emetteur_Chaud e in this)
                e.Rat_eff = e.Cem * e.Rat_em / l_Temp;
        }

        public void Puis_Req_Emet(double aPsys)
        {
            foreach (COMETH_Emetteur_Chaud e in this)
            {
                // Each share is raised to cover its Per_dos: aPsys 1000, Rat_eff 0.75 and Per_dos
                // 0.1 give 750 / 0.9 ≈ 833.3.
                e.Psys = (e.Rat_eff * aPsys) / (1 - e.Per_dos);
            }
        }

        public void Sur_Effe_Emet(double aAgr)
        {
            foreach (COMETH_Emetteur_Chaud e in this)
            {
                // Splits aAgr by the same shares, so the A_eff values add up to aAgr once Rat_eff
                // sums to 1.
                e.A_eff = e.Rat_eff * aAgr;
            }
        }

        /// <summary>
        /// Sums the Psys values from the last Puis_Req_Emet call; with a nonzero Per_dos the total
        /// exceeds the aPsys passed there.
        /// </summary>
        public double Puis_Req_Emet_Total()
        {
            double lPusTotale = 0;
            foreach (COMETH_Emetteur_Chaud e in this)
            {
                lPusTotale += e.Psys;
            }

            return lPusTotale;
        }
    }
}
