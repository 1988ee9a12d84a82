/*
 * Defines the cooling emitter, which adds a fan-connection flag to the shared emitter parameters,
 * and a collection that mirrors the heating one. The collection derives each share Rat_eff from
 * Cem·Rat_em, weights Delta_Temp, Pem_conv and Psd by it, and spreads power and area with it, so
 * Calcul_Rat_eff has to run first.
 */
namespace COMETH.Moteur.Emi.Emetteur
{
    using COMETH.Moteur.Bat.Groupe;
    using COMETH_Constantes = COMETH.Moteur.Constantes.COMETH_Constantes;

    using RT2012.Extensions.Emetteur;
    using RT2012.Extensions.Emetteur_Froid;

    public class COMETH_Emetteur_Froid : COMETH_Emetteur, IMoteur_Emetteur_Froid, IMoteur_Emetteur
    {
        /// <summary>
        /// False unless set through the property; neither constructor changes it.
        /// </summary>
        private bool m_Is_Fan_Connected = false;

        public COMETH_Emetteur_Froid(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe) : base(aEmetteur, aGroupe)
        {

        }

        public COMETH_Emetteur_Froid()
        {

        }

        public bool Is_Fan_Connected
        {
            get
            {
                return m_Is_Fan_Connected;
            }

            set
            {
                m_Is_Fan_Connected = value;
            }
        }
    }

    public class COMETH_Emetteur_Froid_Collection : COMETH_Collection_Base<COMETH_Emetteur_Froid>
    {
        public double Delta_Temp_vs
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Froid e in this)
                    lValeur += e.Dela_Temp_vs * e.Rat_eff;
                return lValeur;
            }
        }

        public double Delta_Temp_vt
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Froid e in this)
                    lValeur += e.Dela_Temp_vt * e.Rat_eff;
                return lValeur;
            }
        }

        public double Pem_conv
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Froid e in this)
                    lValeur += e.Pem_conv * e.Rat_eff;
                return lValeur;
            }
        }

        public double Psd
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Froid e in this)
                    lValeur += e.Psd * e.Rat_eff;
                return lValeur;
            }
        }

        public double Rat_em
        {
            get
            {
                double lValeur = 0;
                foreach (COMETH_Emetteur_Froid e in this)
                    lValeur += e.Rat_em;
                return lValeur;
            }
        }

        /// <summary>
        /// Same share rule as for heating: a lone emitter with nonzero Cem·Rat_em gets Rat_eff 1,
        /// and three equal emitters get 1/3 each.
        /// </summary>
        public void Calcul_Rat_eff()
        {
            double l_Temp = 0;
            foreach (COMETH_Emetteur_Froid e in this)
                l_Temp += e.Cem * e.Rat_em;

            foreach (COMETH_Emetteur_Froid e in this)
                e.Rat_eff = e.Cem * e.Rat_em / l_Temp;
        }

        public void Puis_Req_Emet(double aPsys)
        {
            foreach (COMETH_Emetteur_Froid e in this)
            {
                // Per_dos inflates the share: aPsys 600, Rat_eff 0.5 and Per_dos 0.2 give Psys =
                // 300 / 0.8 = 375.
                e.Psys = (e.Rat_eff * aPsys) / (1 - e.Per_dos);
            }
        }

        public void Sur_Effe_Emet(double aAgr)
        {
            foreach (COMETH_Emetteur_Froid e in this)
            {
                e.A_eff = e.Rat_eff * aAgr;
            }
        }

        /// <summary>
        /// Meaningful only after Puis_Req_Emet; before that it sums the stored Psys values,
        /// initially 0.
        /// </summary>
        public double Puis_Req_Emet_Total()
        {
            double lPusTotale = 0;
            foreach (COMETH_Emetteur_Froid e in this)
            {
                lPusTotale += e.Psys;
            }

            return lPusTotale;
        }
    }
}
