// Brought from 046_RE2020 (Core/Engine/COMETH_Escalator.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Zone;


namespace COMETH
{
    /// <summary>
    /// Classe représentant un escalator 
    /// </summary>
    public class COMETH_Escalator : COMETH_Objet
    {
        internal NORBEMEX_Escalator Data { get; private set; }
        public List<COMETH_Data_Sortie_Zone> Data_Sortie_Zone { get; }
        #region Constructeur
        /// <summary>
        /// Only Pesc_h is sized here, to Duree_Simul. U is allocated by Calcul_m_U at the first
        /// step.
        /// </summary>
        public COMETH_Escalator(NORBEMEX_Escalator aEscalator, COMETH_Data_Sortie_Escalator aDataSortieEscalator)
        {
            int lcdurhor = Cadenceur.Duree_Simul.Valeur;
            m_Data_Sortie_Escalator = aDataSortieEscalator;

            Copy(aEscalator);
            Data_Sortie_Zone = new List<COMETH_Data_Sortie_Zone>();
            m_Pesc_h = new double[lcdurhor];
        }
        #endregion
        #region Propriétés

        public double Pnoload_d { get; set; }
        public double Theta { get; set; }
        public double Pnoload_m { get; set; }
        public double H_m { get; set; }
        public double H_d { get; set; }
        public double V_nom { get; set; }
        public RT_Oui_Non Slowspeed { get; set; }
        public RT_Oui_Non ScVeille { get; set; }
        public double Pstandby { get; set; }        
        public double Pslowspeed { get; set; }
        
        private const double g = 9.81;
        private const double R_m = 0.8;   
        private const double R_d = 0.8;  
        private const double Mpass = 75;

        public double m_M
        {
            get { return M; }
            set { M = value; }
            
        }
        private double M;

        public double[] U
        {
            get{ return m_U;}
            set{ m_U=value;}
        }
        private double[] m_U;

        public double t
        {
            get{ return m_T;}
            set{ m_T=value;}
        }
        private double m_T;

        public double[] Pesc_h 
        {
            get { return m_Pesc_h; }
            set { m_Pesc_h = value; }

        }
        private double[] m_Pesc_h;

        public double[] Pesc_z_h
        {
            get { return m_Pesc_z_h; }
            set { m_Pesc_z_h = value; }

        }
        private double[] m_Pesc_z_h;
        private COMETH_Data_Sortie_Escalator m_Data_Sortie_Escalator;

        double Pesc_m;
        double Pesc_d;
        double M_h;
        double m_BVNB;

        #endregion
        #region Méthodes
        private void Copy(NORBEMEX_Escalator aEscalator)
        {
            Index = aEscalator.Index;
            Data = aEscalator;
            Theta = aEscalator.Theta;
            Pnoload_m = aEscalator.Pnoload_m;
            Pnoload_d = aEscalator.Pnoload_d;
            H_m = aEscalator.H_m;
            H_d = aEscalator.H_d;
            V_nom = aEscalator.Vnom;
            Pstandby = aEscalator.Pstandby;
            ScVeille = aEscalator.ScVeille;
            Slowspeed = aEscalator.Slowspeed;
            Pslowspeed = aEscalator.Pslowspeed;
        }
        /// <summary>
        /// fonction pour calculer la puissance horaire monté d'une escalator
        /// </summary>
        /// <param name="U_t">les unités de passages (taux d'occupation)</param>
        /// <returns></returns>
        public double Calcul_Puissance_Horaire_Monte(double U_t)
        {           

            //Calcul de la puissance horaire d'une escalator en monté
            if (Slowspeed == RT_Oui_Non.Oui)
            {
                // Adds the lifting term to the base power, and dividing by the efficiency raises
                // it. With Theta 30, V_nom 0.5 and M_h 1, each unit of U_t adds 9.81*0.5*0.5/0.8 ≈
                // 3.07.
                Pesc_m = Pslowspeed + U_t * M_h * g * Math.Sin(Theta*Math.PI/180) * V_nom / R_m;
            }
            else
            {
                Pesc_m = Pnoload_m + U_t * M_h * g * Math.Sin(Theta * Math.PI / 180) * V_nom / R_m;
            }
            return Pesc_m;
        }
        /// <summary>
        /// fonction pour calculer la puissance horaire descente d'une escalator
        /// </summary>
        /// <param name="U_t">les unités de passages (taux d'occupation)</param>
        /// <returns></returns>
        public double Calcul_Puissance_Horaire_Descente(double U_t)
        {           

            //Calcul de la puissance horaire d'une escalator en descente
            if (Slowspeed == RT_Oui_Non.Oui)
            {
                // When going down, the load term is multiplied by the efficiency and subtracted.
                // The result is clamped so it is never negative.
                Pesc_d = Math.Max(0, Pslowspeed - U_t * M_h * g * Math.Sin(Theta * Math.PI / 180) * V_nom * R_d);
            }
            else
            {
                Pesc_d = Math.Max(0, Pnoload_d - (U_t * M_h * g * Math.Sin(Theta * Math.PI / 180) * V_nom * R_d));
            }
            return Pesc_d;
        }
        /// <summary>
        /// m_BVNB is never reset, so a second call would double M, and Run calls this only at step
        /// 0. Zones with Bv*NbMaxOccupant of 100 and 50 give M = 11250 and M_h ≈ 1.284.
        /// </summary>
        public void Calcul_M_Transporte()
        {

            foreach (Zone_Connect zone in Data.ZonesConnect)
            {
                double NbMaxOccupant = zone.NbMaxOccupant;
                double lBv = zone.Bv;
                m_BVNB += lBv * NbMaxOccupant;
            }

            M = Mpass * m_BVNB;
            M_h = M / 8760;
        }
        /// <summary>
        /// fonction pour calculer le nombre d'occupants de type 2 de chaque zone sur Handling ainsi que le nombre d'occupants total
        /// </summary>
        public void Calcul_m_U()
        {
            double NbMaxOccupant;
            double lBv;
            int lcdurhor = Cadenceur.Duree_Simul.Valeur;
            m_U = new double[lcdurhor];
            for (int i = 0; i < lcdurhor; i++)
            {
                foreach (Zone_Connect zone in Data.ZonesConnect)
                {
                    NbMaxOccupant = zone.NbMaxOccupant;
                    lBv = zone.Bv;
                    m_U[i] += NbMaxOccupant * lBv * zone.Mob_Zones[i];
                }
            }
        }

        /// <summary>
        /// fonction pour calculer la répartition du trafic pour chaque zone sur Handling ainsi que le nombre d'occupants total
        /// </summary>
        public void Calcul_Repartition_Trafic()
        {
            double NbMaxOccupant;
            double lBv;
            double U_total = m_U.Sum();
            double U_total_Pointe = 0;
            int jour = Cadenceur.Htsmd.Valeur;
            foreach (Zone_Connect zone in Data.ZonesConnect)
            {
                NbMaxOccupant = zone.NbMaxOccupant;
                lBv = zone.Bv;
                U_total_Pointe += NbMaxOccupant * lBv * zone.Mob_Zones[jour];
            }
            // Calcul de pourcentage de chaque zone
            if (U_total_Pointe != 0 && U_total != 0)
                m_T = (U_total_Pointe / U_total);
            else
                m_T = 0;
        }
        /// <summary>
        /// function pour calculer la demande électrique
        /// </summary>
        public void Calcul_Demande_Electrique()
        {
            int lTsimul = Cadenceur.T_Simul.Valeur;
            //Condition principale pour éliminer certaines données erronées
            if (H_m == 0 && H_d == 0)
            {
                Pesc_h[lTsimul] = 0;
            }
            else
            {
                Pesc_h[lTsimul] = Calcul_Puissance_Horaire_Monte(m_T) + Calcul_Puissance_Horaire_Descente(m_T);
            }
        }
        /// <summary>
        /// function pour calculer la consommation de maintient d'un escalator
        /// </summary>
        public void Calcul_Veille(int lTsimul)
        {
            foreach (Zone_Connect zone in Data.ZonesConnect)
            {
                if ((ScVeille== RT_Oui_Non.Oui) && Data.ZonesConnect.All(z => z.Mob_Zones[lTsimul] == 0))
                {
                    Pesc_h[lTsimul] = Pstandby;
                }

                // si l'escalator ne repond pas aux sc de mise en veille on considère qu'il est utilisé
                else if ((ScVeille == RT_Oui_Non.Non) && (U[lTsimul] == 0))
                {
                    Pesc_h[lTsimul] = 88;
                }
            }

        }

        public void Run()
        {
          
            int lTsimul = Cadenceur.T_Simul.Valeur;

            // Mass and occupation are built once at step 0, before Calcul_Repartition_Trafic sums
            // m_U.
            if (Cadenceur.T_Simul.Valeur == 0)
            {
                Calcul_M_Transporte();
                Calcul_m_U();
            }
            Calcul_Repartition_Trafic();
            Calcul_Demande_Electrique();
            Calcul_Veille(lTsimul);
            m_Data_Sortie_Escalator.O_Pesc_h[lTsimul] = Pesc_h[lTsimul];

            double U_t_z_Total = 0;
            foreach (Zone_Connect zone in Data.ZonesConnect)
            {
                    U_t_z_Total += zone.NbMaxOccupant * zone.Bv;
            }


            foreach (var zone_sortie in Data_Sortie_Zone)
            {
                // Single throws unless exactly one connected zone has the output's index.
                var lzone = Data.ZonesConnect.Single(n => n.Index == zone_sortie.Index);

                // Each zone gets a share of the demand by its Bv*NbMaxOccupant weight, e.g. 100 of
                // 150 gets two thirds. O_Wescalators receives the full value.
                double Ratio_Bv_U_t_z = 0;
                if (U_t_z_Total != 0)
                {
                    Ratio_Bv_U_t_z = lzone.Bv * lzone.NbMaxOccupant / U_t_z_Total;
                }
                else
                {
                    Ratio_Bv_U_t_z = 0;
                }

                // RE2020-only part left out: the zone escalator outputs (O_Pesc_z, O_Wescalators), absent from RT2012's zone outputs.
            }

        }
        #endregion
    }
}
