// The four-zone storage tank of 026 (T5_ELTEDOR_MYRIADE), the version whose members BRIROTO's data and
// tank control use (b_sto_e, four zones); its enums are BRIROTO_Data's own.
using System;
using System.Linq;
using System.Xml.Serialization;
using static BRIROTO.BRIROTO_Data;

namespace BRIROTO
{
    /// <summary>
    /// Four-zone tank: zones 1 and 2 share (1 − f_aux)·V_tot and zones 3 and 4 share f_aux·V_tot.
    /// Example: V_tot = 300 with f_aux = 0.5 gives 75 per zone. An f_aux of 0 or 1 leaves two zones
    /// at zero volume and makes the divisions by Vz fail.
    /// </summary>
    public class ballon_stockage
    {
        #region Variables publiques
        /// <summary>
        /// XmlIgnore on every public member keeps the whole tank out of XML serialization; its
        /// values are set from code.
        /// </summary>
        [XmlIgnore]
        public int N_zone = 4; 
        [XmlIgnore]
        public double V_tot { get; set; }
        [XmlIgnore]
        public E_Valeur_Saisie_Def Statut_faux { get; set; }
        /// <summary>
        /// Replaced by 0.5 in Initialize when Statut_faux is the default status.
        /// </summary>
        [XmlIgnore]
        public double f_aux { get; set; }
        [XmlIgnore]
        public double b_sto_e { get; set; }
        [XmlIgnore]
        public E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }
        /// <summary>
        /// Overall loss coefficient: Initialize rewrites it according to
        /// Valeur_Certifiee_Justifiee_Defaut and then shares it across the zones by volume.
        /// </summary>
        [XmlIgnore]
        public double UA_s { get; set; }
        /// <summary>
        /// Upper limit applied to every zone after each mixing pass.
        /// </summary>
        [XmlIgnore]
        public double Theta_Max { get; set; }
        /// <summary>
        /// Zone numbers of the two generators' exchangers; they serve as indices into Q_i_z and as
        /// the first zone of the exchanger mean, so only values 1 to 4 reach the zone loops.
        /// </summary>
        [XmlIgnore]
        public int z_base { get; set; }
        [XmlIgnore]
        public int z_reg_base { get; set; }
        [XmlIgnore]
        public int z_ap { get; set; }
        [XmlIgnore]
        public int z_reg_ap { get; set; }
        /// <summary>
        /// Exchanger heights as fractions of the tank, summed over the exchanger zone and those
        /// above it; calcul_temp_moyenne_echangeur throws when one reaches past zone 4.
        /// </summary>
        [XmlIgnore]
        public double hrel_ech_base { get; set; }
        [XmlIgnore]
        public double hrel_ech_ap { get; set; }
        #endregion

        internal double thetac_base = 55, thetac_ap = 55;

        #region Variables internes
        /// <summary>
        /// Index 0 of every zone array is left unused; zones run from 1 to 4, and zone 1 receives
        /// the entering water.
        /// </summary>
        internal double[] Vz;
        internal double[] Uz;
        /// <summary>
        /// Per-zone losses for the current hour, set by Init_OnNewHour and subtracted in the final
        /// iterations.
        /// </summary>
        internal double[] Pez;
        internal double[] Pez_h1;
        internal double Pe_tot;
        internal double hrel_ech;
        internal int z_ech;
        internal double hrel_rest;
        internal int z_max_ech;
        internal double theta_entrant { get; set; }
        /// <summary>
        /// Zone temperatures; after each mixing pass they never decrease from zone 1 to zone 4.
        /// </summary>
        internal double[] thetabz { get; set; }
        internal double[] thetabz_h1 { get; set; }
        internal double[] thetabz_h2 { get; set; }
        internal double[] hrel_z;
        internal double Nb_iter_vp { get; set; }
        internal double[] Q_i_z { get; set; }
        double thetab_moy_ech;
        internal const double rhow = 1.0;
        /// <summary>
        /// Dividing an energy by cw·Vz gives a zone's temperature change, as in the final
        /// iterations.
        /// </summary>
        internal const double cw = 1.163;
        internal int nbh_Tcons;
        internal double theta_ambiant { get; set; }
        #endregion

        #region Méthodes internes
        internal void Initialize()
        {
            // Size 5, so zones can be indexed 1 to 4 directly.
            Vz = new double[5];
            Uz = new double[5];
            Pez = new double[5];
            Pez_h1 = new double[5];
            thetabz = new double[5];
            thetabz_h1 = new double[5];
            thetabz_h2 = new double[5];
            hrel_z = new double[5];
            Q_i_z = new double[5];

            // The default status fixes f_aux at 0.5; an entered value is kept.
            if (Statut_faux == E_Valeur_Saisie_Def.Valeur_Par_Defaut)
            {
                f_aux = 0.5;
            }
            else if (Statut_faux == E_Valeur_Saisie_Def.Valeur_Saisie)
            {
                f_aux = f_aux;
            }
            // Example: V_tot = 200 with an entered f_aux of 0.4 gives Vz[3] = Vz[4] = 40 and Vz[1]
            // = Vz[2] = 60.
            Vz[3] = Vz[4] = f_aux * V_tot / 2;
            Vz[1] = Vz[2] = (1 - f_aux) * V_tot/2;

            if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Certifiee_Ballon)
            {
                UA_s = UA_s;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Justifiee_Ballon)
            {
                // The result replaces UA_s in place.
                UA_s = 1.1 * UA_s;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == E_Valeur_Certifiee_Justifiee_Def_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // The default coefficient comes from the volume alone, since UA_s works out to
                // 1000·S_ext/1080. For V_tot = 300: 300^0.55 ≈ 23.0, S_ext ≈ 4.36, b_isol_min ≈
                // 0.323 and UA_s ≈ 4.03.
                double S_ext = 0.189 * Math.Pow(V_tot, 0.55);
                double b_isol_min = 1000 * S_ext / (45 * V_tot);
                UA_s = b_isol_min * V_tot / 24;
            }
            for (int z = 1; z < 5; z++)
            {
                // The coefficient is shared by volume, so the four Uz add up to UA_s.
                Uz[z] = UA_s * Vz[z] / V_tot;
                // Starts at 50 degrees, unlike the five-zone tank.
                thetabz_h2[z] = thetabz_h1[z] = thetabz[z] = 50;
            }
        }
        /// <summary>
        /// Charging flow from zone 4 down to zone 1 with supply water entering zone 1; the
        /// parameter i is not read. V_p must stay within the smallest zone volume.
        /// </summary>
        internal void iteration(int i, double V_p, double theta_entrant)
        {
            // Runs downward so that each zone mixes with the old temperature of the zone below it
            // before that zone is updated. Example with Vz = 75 and V_p = 15: zone 2 at 50 over
            // zone 1 at 40 becomes (50·60 + 40·15)/75 = 48.
            for (int z = 4; z> 0; z--)
            {
                if (z == 1)
                {
                    // The theta_entrant here is the parameter, which hides the property of the
                    // same name.
                    thetabz[z] = (thetabz[z] * (Vz[z] - V_p) + theta_entrant * V_p) / Vz[z];
                }
                else
                {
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
            // Mixing runs over four zones only, so a merge spans at most zones j to j+3.
            while (!(thetabz[j] <= thetabz[j + 1]) || !(thetabz[j + 1] <= thetabz[j + 2]) || !(thetabz[j + 2] <= thetabz[j + 3]))
            {
                if ((j + 1) <= N_zone & thetabz[j] > thetabz[j + 1]){
                    Vthetab_s1 = 0; V_s1 = 0; Vthetab_s2 = 0; V_s2 = 0; Vthetab_s3 = 0; V_s3 = 0;
                    for (int k = j; k <= (j + 1); k++)
                    {
                        Vthetab_s1 += Vz[k] * thetabz[k];
                        V_s1 += Vz[k];
                    }
                    // The j+2 and j+3 bounds stop a merge at zone 4; with j = 3, only the pair is
                    // merged.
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
                            thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = Vthetab_s3 / V_s3;
                            j = 1;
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
            // Taking the minimum with a single bound keeps the order the mixing produced.
            for (int z = 1; z < 5; z++){
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        /// <summary>
        /// Adds the generator's heat to its exchanger zone, then applies the same mixing and cap as
        /// iteration. Example: Q_generateur = 1163 into a zone with Vz = 100 raises that zone by
        /// 1163/(1.163·100) = 10.
        /// </summary>
        internal void iteration_finale_integre(int zone_generateur, double Q_generateur)
        {
            // Clears only the two generator zones; other entries keep earlier values and still
            // enter the update. Losses are subtracted only when zone_generateur == 0.
            Q_i_z[z_base] = 0;
            Q_i_z[z_ap] = 0;
            if (zone_generateur == 0){
                Q_i_z[z_base] = Q_generateur;
                for (int z = 1; z < 5; z++){
                    // With zone_generateur == 0 the base exchanger zone is heated, and every zone
                    // loses its Pez.
                    thetabz[z] = thetabz[z] + (Q_i_z[z] - Pez[z]) / (cw * Vz[z]);
                }
            }
            else{
                Q_i_z[z_ap] = Q_generateur;
                for (int z = 1; z < 5; z++){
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
            // Same mixing pass as in iteration: ends once zones 1 to 4 do not decrease upward.
            while (!(thetabz[j] <= thetabz[j + 1]) || !(thetabz[j + 1] <= thetabz[j + 2]) || !(thetabz[j + 2] <= thetabz[j + 3])){
                if ((j + 1) <= N_zone & thetabz[j] > thetabz[j + 1]){
                    Vthetab_s1 = 0; V_s1 = 0; Vthetab_s2 = 0; V_s2 = 0; Vthetab_s3 = 0; V_s3 = 0;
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
                            thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = Vthetab_s3 / V_s3;
                            j = 1;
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
            for (int z = 1; z < 5; z++){
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        /// <summary>
        /// Unlike the integrated variant, standing losses are subtracted whichever generator heats
        /// the tank.
        /// </summary>
        internal void iteration_finale_separe(int zone_generateur, double Q_generateur)
        {
            // Clearing both entries first means only this call's generator contributes through
            // z_base or z_ap.
            Q_i_z[z_base] = 0;
            Q_i_z[z_ap] = 0;
            if (zone_generateur == 0){
                Q_i_z[z_base] = 0;
                Q_i_z[z_base] = Q_generateur;
                for (int z = 1; z < 5; z++){
                    thetabz[z] = thetabz[z] + (Q_i_z[z] - Pez[z]) / (cw * Vz[z]);
                }
            }
            else{
                Q_i_z[z_ap] = Q_generateur;
                for (int z = 1; z < 5; z++){
                    thetabz[z] = thetabz[z] + (Q_i_z[z] - Pez[z]) / (cw * Vz[z]);
                }
            }
            int j = 1;
            double Vthetab_s1 = 0;
            double V_s1 = 0;
            double Vthetab_s2 = 0;
            double V_s2 = 0;
            double Vthetab_s3 = 0;
            double V_s3 = 0;
            // Same mixing pass and cap as in iteration.
            while (!(thetabz[j] <= thetabz[j + 1]) || !(thetabz[j + 1] <= thetabz[j + 2]) || !(thetabz[j + 2] <= thetabz[j + 3])){
                if ((j + 1) <= N_zone & thetabz[j] > thetabz[j + 1]){
                    Vthetab_s1 = 0; V_s1 = 0; Vthetab_s2 = 0; V_s2 = 0; Vthetab_s3 = 0; V_s3 = 0;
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
                            thetabz[j] = thetabz[j + 1] = thetabz[j + 2] = thetabz[j + 3] = Vthetab_s3 / V_s3;
                            j = 1;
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
            for (int z = 1; z < 5; z++){
                thetabz[z] = Math.Min(thetabz[z], Theta_Max);
            }
        }
        /// <summary>
        /// Mean temperature along the exchanger height, taken as the average of the start and end
        /// of the hour for each zone. Zone shares are weighted by hrel and the last zone only
        /// partly covered gets the remaining fraction hrel_rest.
        /// </summary>
        internal double calcul_temp_moyenne_echangeur(int type_generateur)
        {
            // Generator type 0 uses the base exchanger; any other value uses the second one.
            if (type_generateur == 0)
            {
                z_ech = z_base;
                hrel_ech = hrel_ech_base;
            }
            else
            {
                z_ech = z_ap;
                hrel_ech = hrel_ech_ap;
            }
            z_max_ech = 0;
            hrel_rest = 0;
            for (int z = 1; z < 5; z++)
            {
                // Zone heights are taken as volume fractions, so equal volumes give 0.25 each.
                hrel_z[z] = Vz[z] / V_tot;
            }
            if (hrel_ech == 0)
            {
                // With zero height the span is the exchanger zone alone and hrel_rest is 0.
                z_max_ech = z_ech;
                hrel_rest = hrel_ech;
            }
            else
            {
                // Finds the first zone z_max_ech at which the accumulated height reaches hrel_ech.
                // Example with four equal zones, hrel_ech = 0.3 and z_ech = 1: zones 1 and 2 give
                // 0.5, so z_max_ech = 2 and hrel_rest = 0.25 − 0.25·0? No: hrel_rest = 0.3 − 0.25
                // = 0.05.
                for (int k = 0; k <= (N_zone - z_ech); k++)
                {
                    double hrel = 0;
                    for (int l = z_ech; l <= (z_ech + k); l++)
                    {
                        hrel += hrel_z[l];
                    }
                    if (hrel_ech <= hrel)
                    {
                        z_max_ech = z_ech + k;
                        double hrel_s = 0;
                        for (int l = z_ech; l <= (z_max_ech - 1); l++)
                        {
                            hrel_s += hrel_z[l];
                        }
                        // The part of hrel_ech that lies inside zone z_max_ech, after the full
                        // zones below it.
                        hrel_rest = hrel_ech - hrel_s;
                        break;
                    }
                    else if (k < (N_zone - z_ech))
                    {
                        k = k;
                    }
                    else
                    {
                        // Raised when the exchanger extends above the top zone.
                        throw new System.ArgumentException("La hauteur de l’échangeur est trop élevée.", "z_ech");
                    }
                }
            }
            // A zero height uses that zone's temperature alone and avoids dividing by hrel_ech.
            if (hrel_ech == 0)
            {
                thetab_moy_ech = (thetabz_h1[z_ech] + thetabz[z_ech]) / 2;
            }
            else
            {
                // Full zones from z_ech to z_max_ech − 1 are weighted by hrel_z, the last by
                // hrel_rest, and the sum is divided by hrel_ech. Example with equal zones,
                // hrel_ech = 0.3, z_ech = 1 and zone means 40 and 52: (0.25·40 + 0.05·52)/0.3 =
                // 42.
                double Theta_z = 0;
                for (int k = z_ech; k < z_max_ech; k++)
                {
                    Theta_z += hrel_z[k] * ((thetabz_h1[k] + thetabz[k]) / 2);
                }
                thetab_moy_ech = (Theta_z + hrel_rest * (thetabz_h1[z_max_ech] + thetabz[z_max_ech]) / 2) / hrel_ech;
            }
            return thetab_moy_ech;
        }
        /// <summary>
        /// Moves the current losses to Pez_h1 and recomputes Pez from the present temperatures.
        /// Example: Uz = 1.5, a zone at 50 and an ambient of 20 give Pez = 45; Pe_tot sums the four
        /// zones.
        /// </summary>
        internal void Init_OnNewHour()
        {
            Pe_tot = 0;
            for (int z = 1; z < 5; z++){
                Pez_h1[z] = Pez[z];
                Pez[z] = Uz[z] * (thetabz[z] - theta_ambiant);
                Pe_tot += Pez[z];
            }
        }
        #endregion
    }
}
