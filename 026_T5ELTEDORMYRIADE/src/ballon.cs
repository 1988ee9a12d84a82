/*
 * Models a hot-water tank as five stacked zones, with index 0 of every array left unused and a
 * higher index meaning a zone expected to be warmer. Initialize sizes the zones, sets the loss
 * coefficient and starts every zone at 10. Each iteration method moves one slice of water or one
 * hour of energy through the zones. It then runs a common pass that mixes any zone warmer than the
 * one above it with its neighbours until temperatures rise with index, and finally caps every zone
 * at Theta_Max. Init_OnNewHour turns the current temperatures into per-zone losses Pez, which
 * iteration_finale_integre subtracts when zone_generateur is 0.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using static T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Data;

namespace T5_ELTEDOR_MYRIADE
{
    class ballon
    {
        #region Variables publiques
        [XmlIgnore]
        public int N_zone = 5;

        [XmlIgnore]
        public double V_tot { get; set; }
        [XmlIgnore]
        public double f_aux { get; set; }
        [XmlIgnore]
        public double b_sto_e { get; set; }
        [XmlIgnore]
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }
        [XmlIgnore]
        public double UA_s { get; set; }
        [XmlIgnore]
        public double Theta_Max { get; set; }
        [XmlIgnore]
        public double UA_ech_eaudeville { get; set; }
        #endregion

        internal double thetac_base = 55, thetac_ap = 55;

        #region Variables internes
        /// <summary>
        /// Zone volumes for indices 1 to 5. Every temperature update divides by them, so each must
        /// be above zero and at least as large as any slice passed in.
        /// </summary>
        internal double[] Vz;
        internal double[] Uz;
        internal double[] Pez;
        internal double[] Pez_h1;
        internal double Pe_tot;
        internal double theta_entrant { get; set; }
        /// <summary>
        /// Current zone temperatures. Run_ballon_PAC shifts them into thetabz_h1 and thetabz_h1
        /// into thetabz_h2 before each pass.
        /// </summary>
        internal double[] thetabz { get; set; }
        internal double[] thetabz_h1 { get; set; }
        internal double[] thetabz_h2 { get; set; }
        internal double[] hrel_z;
        internal double Nb_iter_vp { get; set; }
        internal double[] Q_i_z { get; set; }
        internal const double rhow = 1.0;
        /// <summary>
        /// 1.163 Wh per kg per K for water; with rhow at 1, a zone volume in litres stands for its
        /// mass, so energy / (cw · Vz) is a change in kelvin.
        /// </summary>
        internal const double cw = 1.163;
        internal int nbh_Tcons;
        internal double theta_ambiant { get; set; }
        #endregion

        #region Méthodes internes
        /// <summary>
        /// Must run after V_tot, UA_s and Valeur_Certifiee_Justifiee_Defaut are set, and before any
        /// other method, because it allocates every array.
        /// </summary>
        internal void Initialize()
        {
            Vz = new double[6];
            Uz = new double[6];
            Pez = new double[6];
            Pez_h1 = new double[6];
            thetabz = new double[6];
            thetabz_h1 = new double[6];
            thetabz_h2 = new double[6];
            hrel_z = new double[6];
            Q_i_z = new double[6];

            // Five equal zones, e.g. V_tot = 200 gives 40 each.
            Vz[1] = Vz[2] = Vz[4] = Vz[3] = Vz[5] = V_tot / 5;

            // A certified UA_s is kept, a justified one gets a 10 % margin, and the default is
            // derived from V_tot alone; any other status leaves UA_s unchanged.
            if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Certifiee_Ballon)
            {
                UA_s = UA_s;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Justifiee_Ballon)
            {
                UA_s = 1.1 * UA_s;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // The default reduces to 1000 · S_ext / (45 · 24). For V_tot = 200: S_ext ≈ 0.189
                // · 18.4 ≈ 3.48, b_isol_min ≈ 0.387 and UA_s ≈ 3.22.
                double S_ext = 0.189 * Math.Pow(V_tot, 0.55);
                double b_isol_min = 1000 * S_ext / (45 * V_tot);
                UA_s = b_isol_min * V_tot / 24;
            }
            for (int z = 1; z < 6; z++)
            {
                // Losses are shared out by volume, so with equal zones each one gets UA_s / 5.
                Uz[z] = UA_s * Vz[z] / V_tot;
                thetabz_h2[z] = thetabz_h1[z] = thetabz[z] = 10;
            }
        }
        /// <summary>
        /// Mixes a slice V_p entering zone_entrant at theta_entrant. Every zone from 1 up to
        /// zone_entrant then takes V_p from the zone with the next higher index, and zones above
        /// zone_entrant are left untouched. If zone_entrant is 0, only the ordering pass and the
        /// cap run.
        /// </summary>
        internal void iteration(double V_p, double theta_entrant, int zone_entrant)
        {
            // Ascending order lets each zone read its upper neighbour before that neighbour
            // changes. E.g. Vz = 40, V_p = 10, a 50 °C zone and a 10 °C inflow give (50·30 +
            // 10·10)/40 = 40.
            for (int z = 1; z< (zone_entrant+1); z++){
                if (z == zone_entrant)
                {
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + theta_entrant * V_p) / Vz[z];
                }
                else
                {
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + thetabz[z + 1] * V_p) / Vz[z];
                }
            }
            // j is the lowest zone of the current search for an inversion.
            int j = 1;
            double Vthetab_s1 = 0;
            double V_s1 = 0;
            double Vthetab_s2 = 0;
            double V_s2 = 0;
            double Vthetab_s3 = 0;
            double V_s3 = 0;
            double Vthetab_s4 = 0;
            double V_s4 = 0;
            // Loops until no zone is warmer than the one above it. Because || stops at the first
            // inverted pair and j only moves past pairs that are in order, the test always meets
            // an inversion before it reaches index 6.
            while (!(thetabz[j] <= thetabz[j + 1]) || !(thetabz[j + 1] <= thetabz[j + 2]) || !(thetabz[j + 2] <= thetabz[j + 3]) || !(thetabz[j + 3] <= thetabz[j + 4]))
            {
                // A zone warmer than the one above it is averaged with that zone, weighted by
                // volume. The group grows upward while its average still exceeds the next zone, up
                // to all five. E.g. 50, 40, 45, 55, 60 with equal volumes: zones 1 and 2 average
                // 45, which does not exceed zone 3, so both become 45 and the profile is ordered.
                if ((j + 1) <= N_zone & thetabz[j] > thetabz[j + 1]){
                    Vthetab_s1 = V_s1 = Vthetab_s2 = V_s2 = Vthetab_s3 = V_s3 = Vthetab_s4 = V_s4 = 0;
                    for (int k = j; k <= (j + 1); k++ )
                    {
                        // These accumulators are declared outside the while loop and are
                        // reset at the start of each merge.
                        Vthetab_s1 += Vz[k] * thetabz[k];
                        V_s1 += Vz[k];
                    }
                    if (((j + 2) <= N_zone) && (Vthetab_s1 / V_s1 > thetabz[j + 2])){
                        for (int k = j; k <= (j + 2); k++)
                        {
                            Vthetab_s2 += Vz[k] * thetabz[k];
                            V_s2 += Vz[k];
                        }
                        if (((j + 3) <= N_zone) && (Vthetab_s2 / V_s2 > thetabz[j + 3])){
                            for (int k = j; k <= (j + 3); k++)
                            {
                                Vthetab_s3 += Vz[k] * thetabz[k];
                                V_s3 += Vz[k];
                            }
                            if (((j + 4) <= N_zone) && (Vthetab_s3 / V_s3 > thetabz[j + 4])){
                                for (int k = j; k <= (j + 4); k++){
                                    Vthetab_s4 += Vz[k] * thetabz[k];
                                    V_s4 += Vz[k];
                                }
                                thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = thetabz[j + 4] = Vthetab_s4 / V_s4;
                                // After any merge the scan restarts at zone 1, because the lowered
                                // group may now be cooler than the zone below it.
                                j = 1;
                            }
                            else{
                                thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = Vthetab_s3 / V_s3;
                                j = 1;
                            }
                        }
                        else{
                            thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = Vthetab_s2 / V_s2;
                            j = 1;
                        }
                    }
                    else{
                        thetabz[j] = thetabz[j + 1] = Vthetab_s1 / V_s1;
                        j = 1;
                    }
                }
                else{
                    // Pair j is in order, so move up.
                    j = j + 1;
                }
            }
            // The cap comes after ordering, so a merged average above Theta_Max is clipped in
            // every zone it spread to.
            for (int z = 1; z < 6; z++){
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        /// <summary>
        /// Pushes slice V_p upward through all five zones: zone 1 takes theta_entrant and each
        /// higher zone takes the former contents of the zone below. The descending loop keeps each
        /// read on the neighbour's value from before this step. The ordering pass and the cap are
        /// the same as in iteration.
        /// </summary>
        internal void iteration_PAC(double V_p, double theta_entrant)
        {
            for (int z = 5; z > 0; z--){
                if (z == 1){
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + theta_entrant * V_p) / Vz[z];
                }
                else{
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + thetabz[z - 1] * V_p) / Vz[z];
                }
            }
            int j = 1;
            double Vthetab_s1 = 0;
            double V_s1 = 0;
            double Vthetab_s2 = 0;
            double V_s2 = 0;
            double Vthetab_s3 = 0;
            double V_s3 = 0;
            double Vthetab_s4 = 0;
            double V_s4 = 0;
            while (!(thetabz[j] <= thetabz[j + 1]) || !(thetabz[j + 1] <= thetabz[j + 2]) || !(thetabz[j + 2] <= thetabz[j + 3]) || !(thetabz[j + 3] <= thetabz[j + 4])){
                if ((j + 1) <= N_zone & thetabz[j] > thetabz[j + 1]){
                    Vthetab_s1 = V_s1 = Vthetab_s2 = V_s2 = Vthetab_s3 = V_s3 = Vthetab_s4 = V_s4 = 0;
                    for (int k = j; k <= (j + 1); k++){
                        Vthetab_s1 += Vz[k] * thetabz[k];
                        V_s1 += Vz[k];
                    }
                    if (((j + 2) <= N_zone) && (Vthetab_s1 / V_s1 > thetabz[j + 2])){
                        for (int k = j; k <= (j + 2); k++){
                            Vthetab_s2 += Vz[k] * thetabz[k];
                            V_s2 += Vz[k];
                        }
                        if (((j + 3) <= N_zone) && (Vthetab_s2 / V_s2 > thetabz[j + 3])){
                            for (int k = j; k <= (j + 3); k++){
                                Vthetab_s3 += Vz[k] * thetabz[k];
                                V_s3 += Vz[k];
                            }
                            if (((j + 4) <= N_zone) && (Vthetab_s3 / V_s3 > thetabz[j + 4])){
                                for (int k = j; k <= (j + 4); k++){
                                    Vthetab_s4 += Vz[k] * thetabz[k];
                                    V_s4 += Vz[k];
                                }
                                thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = thetabz[j + 4] = Vthetab_s4 / V_s4;
                                j = 1;
                            }
                            else{
                                thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = Vthetab_s3 / V_s3;
                                j = 1;
                            }
                        }
                        else{
                            thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = Vthetab_s2 / V_s2;
                            j = 1;
                        }
                    }
                    else{
                        thetabz[j] = thetabz[j + 1] = Vthetab_s1 / V_s1;
                        j = 1;
                    }
                }
                else{
                    j = j + 1;
                }
            }
            for (int z = 1; z < 6; z++){
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        /// <summary>
        /// Applies the energy terms. With zone_generateur 0, each zone loses Pez[z] / (cw · Vz[z])
        /// kelvin, e.g. 11.63 Wh from a 40-litre zone is 0.25 K. Otherwise each zone gains Q_i_z[z]
        /// and no loss is applied. The same ordering pass and cap follow.
        /// </summary>
        internal void iteration_finale_integre(int zone_generateur, double Q_generateur)
        {
            if (zone_generateur == 0){
                for (int z = 1; z < 6; z++){
                    thetabz[z] = thetabz[z] + (-Pez[z]) / (cw * Vz[z]);
                }
            }
            else{
                for (int z = 1; z < 6; z++){
                    thetabz[z] = thetabz[z] + Q_i_z[z] / (cw * Vz[z]);
                }
            }
            int j = 1;
            double Vthetab_s1 = 0;
            double V_s1 = 0;
            double Vthetab_s2 = 0;
            double V_s2 = 0;
            double Vthetab_s3 = 0;
            double V_s3 = 0;
            double Vthetab_s4 = 0;
            double V_s4 = 0;
            while (!(thetabz[j] <= thetabz[j + 1]) || !(thetabz[j + 1] <= thetabz[j + 2]) || !(thetabz[j + 2] <= thetabz[j + 3]) || !(thetabz[j + 3] <= thetabz[j + 4])){
                if ((j + 1) <= N_zone & thetabz[j] > thetabz[j + 1]){
                    Vthetab_s1 = V_s1 = Vthetab_s2 = V_s2 = Vthetab_s3 = V_s3 = Vthetab_s4 = V_s4 = 0;
                    for (int k = j; k <= (j + 1); k++){
                        Vthetab_s1 += Vz[k] * thetabz[k];
                        V_s1 += Vz[k];
                    }
                    if (((j + 2) <= N_zone) && (Vthetab_s1 / V_s1 > thetabz[j + 2])){
                        for (int k = j; k <= (j + 2); k++){
                            Vthetab_s2 += Vz[k] * thetabz[k];
                            V_s2 += Vz[k];
                        }
                        if (((j + 3) <= N_zone) && (Vthetab_s2 / V_s2 > thetabz[j + 3])){
                            for (int k = j; k <= (j + 3); k++){
                                Vthetab_s3 += Vz[k] * thetabz[k];
                                V_s3 += Vz[k];
                            }
                            if (((j + 4) <= N_zone) && (Vthetab_s3 / V_s3 > thetabz[j + 4])){
                                for (int k = j; k <= (j + 4); k++){
                                    Vthetab_s4 += Vz[k] * thetabz[k];
                                    V_s4 += Vz[k];
                                }
                                thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = thetabz[j + 4] = Vthetab_s4 / V_s4;
                                j = 1;
                            }
                            else{
                                thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = Vthetab_s3 / V_s3;
                                j = 1;
                            }
                        }
                        else{
                            thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = Vthetab_s2 / V_s2;
                            j = 1;
                        }
                    }
                    else{
                        thetabz[j] = thetabz[j + 1] = Vthetab_s1 / V_s1;
                        j = 1;
                    }
                }
                else{
                    j = j + 1;
                }
            }
            for (int z = 1; z < 6; z++){
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        /// <summary>
        /// Straight line through (200, 1200) and (2000, 12000). The constant term cancels, so the
        /// result is exactly 6 · Vtot, e.g. 1800 for 300; volumes outside 200–2000 are
        /// extrapolated.
        /// </summary>
        internal double UA_hx(double Vtot)
        {
            return (((UA_hx_Vtot_2 - UA_hx_Vtot_1) * Vtot) + ((UA_hx_Vtot_1 * Vtot_2) - (UA_hx_Vtot_2 * Vtot_1))) / (Vtot_2 - Vtot_1);
        }
        /// <summary>
        /// Moves last hour's losses into Pez_h1, then computes new ones from the current
        /// temperatures and the ambient passed in; the theta_ambiant property is not used here.
        /// E.g. Uz = 0.644, a 55 °C zone and 20 °C ambient give about 22.5. A zone colder than
        /// ambient gets a negative loss.
        /// </summary>
        internal void Init_OnNewHour(double theta_ambiant2)
        {
            Pe_tot = 0;
            for (int z = 1; z < 6; z++){
                Pez_h1[z] = Pez[z];
                Pez[z] = Uz[z] * (thetabz[z] - theta_ambiant2);
                Pe_tot += Pez[z];
            }
        }
        #endregion

        #region Valeurs en dur
        /// <summary>
        /// The two reference points of UA_hx.
        /// </summary>
        double Vtot_1 = 200;
        double Vtot_2 = 2000;
        double UA_hx_Vtot_1 = 1200;
        double UA_hx_Vtot_2 = 12000;

        #endregion

    }
}
