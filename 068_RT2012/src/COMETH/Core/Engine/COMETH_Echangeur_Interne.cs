// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Interne.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;

namespace COMETH
{
    /// <summary>
    /// Echangeur Interne : PAC à appoint non séparé
    /// </summary>
    public class COMETH_Echangeur_Interne : COMETH_Objet
    {
        /// <summary>
        /// Set by the constructor; enables the partial-service branch of Run_Generique.
        /// </summary>
        private bool m_Is_APPOINT_SEPARE = false;

        public bool Is_Retour_Boucle_Separe { get; set; }


        public int z_retour_boucle { get; set; }

        /// <summary>
        /// Index of the zone holding the exchanger bottom, set by PreTraitement_Echangeur_Interne.
        /// </summary>
        public int z_ech_bas { get; set; }

        public int z_ech_haut { get; set; }
        public double Theta_amb { get; set; }
        public double T_sortie_ballon_i { get; set; }

        public double Vp_iter { get; set; }

        public double Qrest { get; set; }

        public double Q_nonassuree { get; set; }

        /// <summary>
        /// Heat taken from each zone in the last run; cleared at each run and each new hour.
        /// </summary>
        public double[] mQpreleve { get; set; }

        public bool ForceArretPuisage { get; set; }

        private double Pth_ECS;
        private double UAech;
        private double h_bas_ech_rel;
        private double h_haut_ech_rel;
        private int mNzone;
        private double mVtot;
        /// <summary>
        /// Share of UAech per zone, in proportion to the exchanger height lying inside each zone.
        /// </summary>
        private double[] mUA_ech_zone;
        private double[] mV_zone;
        private double[] mNUT_zone;

        private double m_Q_iter;

        private const double m_Rho_Cp_Eau = 1160.674;

        public COMETH_Echangeur_Interne(COMETH_Data_Echangeur_Interne Data, bool aIs_APPOINT_SEPARE, int aNzone, double[] aVz, double aVtot, double Theta_cons)
        {
            Name = Data.Name;

            UAech = Data.UAech;
            h_bas_ech_rel = Data.h_bas_ech_rel;
            h_haut_ech_rel = Data.h_haut_ech_rel;
            mNzone = aNzone;
            mVtot = aVtot;
            z_retour_boucle = Data.z_retour_boucle;
            m_Is_APPOINT_SEPARE = aIs_APPOINT_SEPARE;

            mV_zone = new double[aNzone];
            // CopyTo throws if aVz is longer than aNzone, and PreTraitement reads aNzone entries,
            // so aVz must hold exactly aNzone volumes.
            aVz.CopyTo(mV_zone, 0);
            mUA_ech_zone = new double[mNzone];
            // Needs mUA_ech_zone allocated just before, since it fills that array.
            PreTraitement_Echangeur_Interne(aNzone, aVz, aVtot);

            mNUT_zone = new double[mNzone];

            mQpreleve = new double[mNzone];

            m_Q_iter = m_Rho_Cp_Eau * aVtot * 2; //Estimation grossière de la valeur puisée du ballon , par defaut la première itération sera inchangée
        }

        /// <summary>
        /// Prétraitement de UA_ech_bz, z_haut, z_bas
        /// </summary> 
        private void PreTraitement_Echangeur_Interne(int aNzone, double[] aVz, double aVtot)
        {
            double haut_zone,
                    bas_zone;
            bas_zone = 0;
            haut_zone = 0;

            // Zones stack from zero upward, each spanning its volume fraction of the height; e.g.
            // two equal zones and an exchanger from 0.25 to 0.75: each overlaps 0.25 of the 0.5
            // span, so each gets half of UAech.
            for (int zone = 0; zone < aNzone; zone++)
            {
                bas_zone = haut_zone;
                haut_zone = aVz[zone] / aVtot + bas_zone;
                // Zones that do not overlap the exchanger keep zero UA.
                if (h_bas_ech_rel < haut_zone && h_haut_ech_rel >= bas_zone)
                {
                    mUA_ech_zone[zone] = UAech / (h_haut_ech_rel - h_bas_ech_rel) * Math.Min(Math.Min(aVz[zone] / aVtot, h_haut_ech_rel - h_bas_ech_rel), Math.Min(haut_zone - h_bas_ech_rel, h_haut_ech_rel - bas_zone));
                }
                // A bottom on a zone boundary goes to the upper zone, a top on a boundary to the
                // lower one, because of the half-open ranges.
                if (h_bas_ech_rel >= bas_zone && h_bas_ech_rel < haut_zone)
                {
                    z_ech_bas = zone;
                }
                if (h_haut_ech_rel > bas_zone && h_haut_ech_rel <= haut_zone)
                {
                    z_ech_haut = zone;
                }
            }
        }

        /// <summary>
        /// Fonction d'initialisation à chaque nouvelle heure
        /// </summary>
        public void Init_OnNewHour()
        {
            // Resets the hourly totals, including the unmet heat Q_nonassuree, which Run_Generique
            // only adds to.
            Vp_iter = 0;
            Qrest = 0;
            for (int ia = 0; ia < mQpreleve.Length; ia++)
            {
                mQpreleve[ia] = 0;
            }
            Q_nonassuree = 0;
        }

        /// <summary>
        /// Heats the returning water through the zones from index 0 upward, then shares the heat to
        /// supply among zones by each zone's temperature rise, each share capped by the zone's heat
        /// above the inlet; returns the part of aQw_sto_unit not covered.
        /// </summary>
        public double Run_Generique(double aTheta_depart,
                                    double aTheta_entrant,
                                    double[] aTheta_zone,
                                    double aQw_sto_unit,
                                    double aqv_aval)
        {
            int z;

            for (z = 0; z < mNzone; z++)
            {
                // A zone with zero UA gets NUT 0, so 1/NUT below is infinite and that zone adds no
                // rise.
                mNUT_zone[z] = mUA_ech_zone[z] / (m_Rho_Cp_Eau * aqv_aval);
            }

            // Heat handled in this step is capped by m_Q_iter, which keeps its constructor
            // estimate.
            double Q_iter = Math.Min(aQw_sto_unit, m_Q_iter);

            double Q_preleve = 0;
            double[] Q_preleve_zone, mcpDeltaT;

            for (int ia = 0; ia < mQpreleve.Length; ia++)
            {
                mQpreleve[ia] = 0;
            }

            Q_preleve_zone = new double[mNzone];
            mcpDeltaT = new double[mNzone];

            T_sortie_ballon_i = aTheta_entrant;
            ForceArretPuisage = false;
            for (z = 0; z <= mNzone - 1; z++)
            {
                Q_preleve_zone[z] = mV_zone[z] * m_Rho_Cp_Eau * Math.Max(0, aTheta_zone[z] - aTheta_entrant);
                // Rise in a zone = gap to the zone temperature / max(1/NUT + 0.5, 1), never
                // negative; NUT 2 closes the whole gap, NUT 0.5 gives a divisor of 2.5 and closes
                // 40 %.
                mcpDeltaT[z] = Math.Max(0, (aTheta_zone[z] - T_sortie_ballon_i) / Math.Max(1 / mNUT_zone[z] + 0.5, 1));
                T_sortie_ballon_i += mcpDeltaT[z];
            }

            if (T_sortie_ballon_i >= aTheta_depart)

            {
                for (z = 0; z <= mNzone - 1; z++)
                {
                    // Water leaves hot enough: each zone's share is its rise over the total rise
                    // times Q_iter.
                    mQpreleve[z] = Math.Min(Q_preleve_zone[z], (mcpDeltaT[z] / (T_sortie_ballon_i - aTheta_entrant)) * Q_iter);
                    Q_preleve += mQpreleve[z];
                }
            }
            else if (m_Is_APPOINT_SEPARE && T_sortie_ballon_i > aTheta_entrant)
            {
                for (z = 0; z <= mNzone - 1; z++)
                {
                    // Partial service: shares are taken against the full required rise, the
                    // shortfall goes to Q_nonassuree and the whole Q_iter counts as delivered.
                    mQpreleve[z] = Math.Min(Q_preleve_zone[z], (mcpDeltaT[z] / (aTheta_depart - aTheta_entrant)) * Q_iter);
                    Q_preleve += mQpreleve[z];
                }
                Q_nonassuree += Q_iter - Q_preleve;
                Q_preleve = Q_iter;
            }
            if ((T_sortie_ballon_i - aTheta_entrant) > 0)
            {
                // Volume drawn is the heat taken over the water's rise; with no rise, no volume.
                Vp_iter = Q_preleve / (m_Rho_Cp_Eau * (T_sortie_ballon_i - aTheta_entrant));
            }
            else
            {
                Vp_iter = 0;
            }
            // If neither branch ran, Q_preleve is zero and the whole request remains.
            Qrest = aQw_sto_unit - Q_preleve;

            return Qrest;

        }

    }
}
