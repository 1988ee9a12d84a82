/*
 * External plate exchanger between a tank outlet and the hot-water circuit, sized with the
 * effectiveness-NTU method. Init_OnNewHour clears the hourly state. Run_Generique computes
 * effectiveness, picks the primary inlet temperature needed to reach the target, and then derives
 * the volume drawn from the tank, the return temperature and the unmet demand.
 * Calcul_Conso_Circulateur reads Vp_iter, so it belongs after Run_Generique.
 */
using System;
using System.Linq;


namespace DALDENIX.Moteur.Sto.Echangeur_Ballon
{
    class DALDENIX_Echangeur_Externe : DALDENIX_Objet
    {
        private bool m_Is_APPOINT_SEPARE;
        private double UAech;
        private double qv_prim;
        private double Pw_circ_prim;

        /// <summary>
        /// Volumetric heat capacity of water, so a flow in cubic metres times this gives W/K.
        /// </summary>
        private const double m_Rho_Cp_Eau = 1160.674; // Wh/m3.K

        public DALDENIX_Echangeur_Externe(DALDENIX_Data_Echangeur_Externe Data, bool aIs_APPOINT_SEPARE)
        {
            Name = Data.Name;
            UAech = Data.UAech;
            qv_prim = Data.qv_prim;
            Pw_circ_prim = Data.Pw_circ_prim;
            m_Is_APPOINT_SEPARE = aIs_APPOINT_SEPARE;
        }

        public double Theta_amb { get; set; }
        public double T_entree_ech { get; set; }
        public double T_sortie_ech { get; set; }
        public double Vpuisage { get; set; }
        public double Vp_iter { get; set; }
        public double mNUT { get; set; }
        public double mRd { get; set; }
        public double mEpsilon { get; set; }
        public double T_retour_ballon { get; set; }
        public double Qrest { get; set; }
        public double W_circ_prim { get; set; }
        public bool ForceArretPuisage { get; set; }

        public void Init_OnNewHour()
        {
            Vpuisage = 0;
            Vp_iter = 0;
            Qrest = 0;
            W_circ_prim = 0;
            ForceArretPuisage = false;
        }

        public void Calcul_Efficacite(double aqv)
        {
            // The smaller of the two flows sets the capacity rate. For example, UAech 3482 with
            // both flows at 1 gives NTU 3 and Rd 1.
            mNUT = UAech / (m_Rho_Cp_Eau * Math.Min(aqv, qv_prim));
            mRd = Math.Min(aqv, qv_prim) / Math.Max(aqv, qv_prim);

            // Balanced flows need their own formula, because the general counterflow expression
            // below becomes 0/0 when Rd is 1. NTU 3 then gives an effectiveness of 0.75.
            if (mRd == 1)
            {
                mEpsilon = mNUT / (mNUT + 1);
            }
            else
            {
                // Counterflow effectiveness for unequal capacity rates; Rd is below 1 here.
                mEpsilon = (1 - Math.Exp(-1 * mNUT * (1 - mRd))) / (1 - mRd * Math.Exp(-1 * mNUT * (1 - mRd)));
            }
        }

        public void Calcul_Conso_Circulateur()
        {
            // The pump is charged its full power for any positive drawn volume and nothing
            // otherwise; there is no partial-load scaling.
            if (Vp_iter > 0)
                W_circ_prim = Pw_circ_prim;
            else W_circ_prim = 0;
        }

        /// <summary>
        /// Returns the demand left unmet after drawing through the exchanger. ForceArretPuisage is
        /// only ever raised here and is cleared by Init_OnNewHour.
        /// </summary>
        public double Run_Generique(double aTheta_depart, double aTheta_entrant, double aTheta_sortie_ballon,
                                    double aQreq, double aV_zone_min, double aqv_aval)
        {
            Calcul_Efficacite(aqv_aval);
            // Primary inlet temperature needed for the secondary side to reach aTheta_depart. For
            // example, effectiveness 0.75, equal flows, target 55 and cold 10 give 10 + 45 / 0.75
            // = 70.
            T_entree_ech = aTheta_entrant + ((1 * aqv_aval) / (mEpsilon * Math.Min(aqv_aval, qv_prim))) * (aTheta_depart - aTheta_entrant);

            // Normal case: the tank outlet is at least as hot as the required inlet. Continuing
            // the example, the primary leaves at 70 - 0.75 × 60 = 25.
            if (aTheta_sortie_ballon >= T_entree_ech)
            {
                //Puisage vers ECH externe
                T_sortie_ech = T_entree_ech - mEpsilon * Math.Min(aqv_aval, qv_prim) * (T_entree_ech - aTheta_entrant) / qv_prim;
                // Volume needed to deliver the demand with the tank-to-return temperature drop,
                // capped by aV_zone_min. The heat of the capped volume sets what remains unmet.
                Vpuisage = aQreq / (m_Rho_Cp_Eau * (aTheta_sortie_ballon - T_sortie_ech));
                T_retour_ballon = T_sortie_ech;
                Vp_iter = Math.Min(Vpuisage, aV_zone_min);
                Qrest = aQreq - Vp_iter * m_Rho_Cp_Eau * (aTheta_sortie_ballon - T_sortie_ech);
            }
            else if (m_Is_APPOINT_SEPARE && aTheta_sortie_ballon > aTheta_entrant)
            {
                // Back-up case where the tank is too cool but still warmer than the cold inlet:
                // the tank temperature is used as it is and the full primary flow is drawn. The
                // flag then reports that drawing stopped short.
                T_entree_ech = aTheta_sortie_ballon;
                T_sortie_ech = T_entree_ech - mEpsilon * Math.Min(aqv_aval, qv_prim) * (T_entree_ech - aTheta_entrant) / qv_prim;
                Vpuisage = qv_prim;
                T_retour_ballon = T_sortie_ech;
                Vp_iter = Math.Min(Vpuisage, aV_zone_min);
                Qrest = aQreq - Vp_iter * m_Rho_Cp_Eau * (aTheta_sortie_ballon - T_sortie_ech);
                ForceArretPuisage = true;
            }
            else
            {
                // No usable heat: nothing is drawn, both exchanger temperatures fall to ambient,
                // and the whole demand is returned as unmet.
                T_entree_ech = Theta_amb;
                T_sortie_ech = Theta_amb;
                Vpuisage = 0;
                Vp_iter = 0;
                Qrest = aQreq;
                T_retour_ballon = T_sortie_ech;
            }
            return Qrest;
        }
    }

}
