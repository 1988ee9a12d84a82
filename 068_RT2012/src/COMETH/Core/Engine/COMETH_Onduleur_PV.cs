// Brought from 046_RE2020 (Core/Engine/COMETH_Onduleur_PV.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Xml.Serialization;
using RT2012.Math_GARTARA;


namespace COMETH
{
    [Serializable()]
    public class COMETH_Onduleur_PV : COMETH_Objet
    {
        #region Constructors

        public COMETH_Onduleur_PV(NORBEMEX_Onduleur_PV aIOnduleur_PV, COMETH_Data_Sortie_Onduleur aData_Sortie_Onduleur)
        {
            // The sensor collection starts empty, and callers fill it after construction.
            // Puissance_MPPT and Initialisation_Pac_Onduleur read it.
            m_CapteursPV_Collection=new COMETH_Capteur_PV_Collection();
            Copy(aIOnduleur_PV);
            // The hourly output is written by this end-of-hour handler. Because
            // Data_Sortie_Onduleur is assigned only after the subscription, nothing may raise
            // OnEndHour before the constructor returns.
            Cadenceur.OnEndHour += Injecte_Data_Sortie;
            Data_Sortie_Onduleur = aData_Sortie_Onduleur;
        }

        #endregion Constructors

        #region Properties

        public double[,] Rend_Onduleur
        {
            get { return m_Rend_Onduleur; }
            set { m_Rend_Onduleur = value; }
        }

        public double Pac_Onduleur
        {
            get { return m_Pac_Onduleur; }
            set { m_Pac_Onduleur = value; }
        }
        public double Fm
        {
            get { return m_Fm; }
            set { m_Fm = value; }
        }

        public double Ppv
        {
            get { return m_Ppv; }
        }

        public double Nond
        {
            get { return m_nond; }
        }

        public COMETH_Capteur_PV_Collection CapteursPV_Collection { get => m_CapteursPV_Collection; set => m_CapteursPV_Collection = value; }

        public COMETH_Data_Sortie_Onduleur Data_Sortie_Onduleur { get => m_Data_Sortie_Onduleur; set => m_Data_Sortie_Onduleur = value; }

        #endregion Properties
        #region Fields
        private double[,] m_Rend_Onduleur;

        private double m_Pac_Onduleur;

        private double m_Fm;

        private double m_Ppv;

        private double m_nond;

        private COMETH_Capteur_PV_Collection m_CapteursPV_Collection;
        private COMETH_Data_Sortie_Onduleur m_Data_Sortie_Onduleur;
        #endregion Fields
        #region Methods
        #region Interface

        public void Copy(NORBEMEX_Onduleur_PV aIOnduleur_PV)
        {
            m_Rend_Onduleur = aIOnduleur_PV.Rend_Onduleur;
            m_Pac_Onduleur = aIOnduleur_PV.Pac_Onduleur;
            m_Fm = aIOnduleur_PV.Fm;
        }

        /// <summary>
        /// The load ratio is the power divided by the rated power Pac_Onduleur. Rend_Onduleur is
        /// read as rows of (ratio, efficiency), and Length / 2 is the number of rows.
        /// </summary>
        public double Rendement_Onduleur(double lPuissance)
        {
            double lRapport = 0;
            lRapport = lPuissance / m_Pac_Onduleur;
            // Above 115 % of the rated power the inverter is treated as producing nothing.
            if (lRapport > 1.15) return 0;
            // Between 100 % and 115 %, the last two rows of the table define the curve point that
            // is returned.
            if (lRapport > 1 && lRapport <= 1.15) return new COMETH_Math_GARTARA().Calcul_PointY_Courbe(Rend_Onduleur[Rend_Onduleur.Length / 2 - 2, 0], Rend_Onduleur[Rend_Onduleur.Length / 2 - 2, 1], Rend_Onduleur[Rend_Onduleur.Length / 2 - 1, 0], Rend_Onduleur[Rend_Onduleur.Length / 2 - 1, 1], lRapport);
            // This finds the first row whose ratio exceeds lRapport and uses that row and the one
            // before it. For example, with rows (0, 0), (0.5, 0.9), (1, 0.95), a ratio of 0.3 uses
            // rows 0 and 1.
            for (int i = 0; i < Rend_Onduleur.Length / 2 - 1; i++)
            {

                if (lRapport < Rend_Onduleur[i + 1, 0]) return new COMETH_Math_GARTARA().Calcul_PointY_Courbe(Rend_Onduleur[i, 0], Rend_Onduleur[i, 1], Rend_Onduleur[i + 1, 0], Rend_Onduleur[i + 1, 1], lRapport);
            }

            // This is reached when no row's ratio exceeds lRapport, for instance a ratio of
            // exactly 1 when the last row's ratio is 1.
            return 0;
        }

        /// <summary>
        /// Cette fonction recalcule la puissance nominale de l'onduleur à partir de l'ensemble des caractéristiques des capteurs associés qui recoivent du dupPV
        /// </summary>
        /// <returns></returns>
        private double Initialisation_Pac_Onduleur()
        {
            double lRestReturn = 0;
            foreach (COMETH_Capteur_PV lCapteurPV in m_CapteursPV_Collection)
            {
                // For example, two sensors with Pc 3000 and 2000 give 0.8 × 5000 = 4000.
                lRestReturn += 0.8 * lCapteurPV.Data.Pc;
            }
            return lRestReturn;
        }

        /// <summary>
        /// The sum of sensor power times Fm is stored in m_Ppv. It must run before Rendement_PV in
        /// each hour, because that method and the output handler read m_Ppv.
        /// </summary>
        public double  Puissance_MPPT()
        {
            m_Ppv = 0;
            foreach (COMETH_Capteur_PV lCapteurPV in m_CapteursPV_Collection)
            {
                m_Ppv += lCapteurPV.Puissance_Capteur() * m_Fm;
            }
            return m_Ppv;
        }

        #region Cadenceur
        public double Rendement_PV()
        {
            // A rated power of zero or less is replaced once by 80 % of the sensors' Pc. Later
            // calls keep that derived value.
            if (Pac_Onduleur <= 0) Pac_Onduleur = Initialisation_Pac_Onduleur();
            m_nond = Rendement_Onduleur(m_Ppv);
            return m_nond;
        }
        #endregion Cadenceur
        #endregion Interface
        #region cadenceur
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // All values go to the current simulation hour's slot. Sun height and relative azimuth
            // are taken from the first sensor, so the collection must not be empty when an hour
            // ends.
            int lT = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Onduleur.O_Pond[lT] = m_nond * m_Ppv;
            m_Data_Sortie_Onduleur.O_Hs[lT] = CapteursPV_Collection[0].Hs;
            m_Data_Sortie_Onduleur.O_Az_rel[lT] = CapteursPV_Collection[0].Az_rel;
            m_Data_Sortie_Onduleur.O_P_MMPT[lT] = m_Ppv;
            m_Data_Sortie_Onduleur.O_nond[lT]= m_nond;
        }

        #endregion cadenceur
        #endregion Methods
    }
}
