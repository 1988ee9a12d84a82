/*
 * Simulates a bank of waste-water tanks as four equal zones, each with an exchanger that the loop
 * water crosses in series. Initialise turns the geometry into a per-zone volume and conductances
 * and starts every zone at Tamb. Calcul_recup_EU mixes the incoming waste water into the zones and
 * runs the loop water through zones 1 to 4 with calcul_temp_sortie_ech, doing the whole pass five
 * times. calcul_temp_sortie_ech returns its results through the shared fields Tpz_f and TVz_f,
 * which each call overwrites, so the caller copies them immediately. Zone temperatures carry over
 * to the next step only when the recovery is kept.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using STD = System.Double;
using STD2 = System.Double;
using RT = RT2012.Extensions.RT_Mois;
using TV = System.Int32;

namespace T5_Elvilio_SThG_Source_am
{
    /// <summary>
    /// Classe trait√©e lorsque le r√©cup√©rateur d'eau est sur les eaux ties
    /// </summary>
    class Recup_EU
    {
        #region Propri√©t√©s utilis√©es en lecteurs / √©criteurs pour l'affichage / le debug
        /// <summary>
        /// Opened in append mode by both debug methods, relative to the working directory.
        /// </summary>
        const string Cst_Nom_Fichier_Debug_Extension_Excel = "Sortie_recup_EU.txt"; // nom du fichier debug
        
        #endregion

        #region Propri√©t√©s
        /// <summary>
        /// Tank and exchanger data read only by Initialise. V_cuve is divided by 1000 there; each
        /// conductance is multiplied by its area, S_cuve for the tank and π·D_ech·L_ech for the
        /// exchanger.
        /// </summary>
        [XmlIgnore] public TV Nb_cuve { get; set; }
        [XmlIgnore] public STD V_cuve { get; set; }
        [XmlIgnore] public STD S_cuve { get; set; }
        [XmlIgnore] public STD UA_cuve { get; set; }
        [XmlIgnore] public STD D_ech { get; set; }
        [XmlIgnore] public STD L_ech { get; set; }
        [XmlIgnore] public STD UA_ech { get; set; }
        [XmlIgnore] public RT NumMois { get; set; }
        [XmlIgnore] public TV NumJour { get; set; }
        [XmlIgnore] public TV Pastemps { get; set; }
        /// <summary>
        /// rho_boucle only gives the mass flow shown in the debug row; Cpe_boucle_bis is the
        /// specific heat used in every energy balance here.
        /// </summary>
        [XmlIgnore] public STD rho_boucle { get; set; }
        [XmlIgnore] public STD Cpe_boucle_bis { get; set; }

        public STD Tes_recup_eu { get; private set; }
        public STD Qtot_recup_eu { get; private set; }

        /// <summary>
        /// Ambient temperature used for tank losses and as the starting temperature of all four
        /// zones.
        /// </summary>
        const STD Tamb = 20.0;
        /// <summary>
        /// Per-zone values set by Initialise; Calcul_recup_EU divides by V_zone, so Initialise must
        /// run first.
        /// </summary>
        STD S_ech = 0.0;
        STD V_zone = 0.0;
        STD UA_cuve_zone = 0.0;
        STD UA_ech_zone = 0.0;

        /// <summary>
        /// Zone temperatures kept between steps. TV1_final holds the last result of zone 4 and
        /// TV4_final that of zone 1, which is why the first mixing step reads them crosswise.
        /// </summary>
        STD TV1_final = 0.0;
        STD TV2_final = 0.0;
        STD TV3_final = 0.0;
        STD TV4_final = 0.0;

        /// <summary>
        /// Output slots of calcul_temp_sortie_ech: the loop-water outlet temperature and the zone
        /// temperature at the end of the sub-step.
        /// </summary>
        STD Tpz_f = 0.0;
        STD TVz_f = 0.0;

        STD mQm_eau = 0.0;
        STD mQeau = 0.0;
        STD mTee = 0.0;

        STD mQeaux_usees = 0.0;
        STD mTeaux_usees = 0.0;
        #endregion

        #region METHODS PUBLICS

        #region Methodes pour l'affichage / le debug
        /// <summary>
        ///écriture du fichier de sortie
        /// </summary>
        public void Initialise_fichier_recup_EU()
        {
            // Each call appends another header line; the column order must match
            // Ecriture_fichier_recup_EU.
            StreamWriter file = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            //en-t√™te
            string ligne = "Mois";
            ligne += "\tJour du mois";
            ligne += "\tPas de temps";
            ligne += "\tdebit_eau(kg/s)";
            ligne += "\tdebit_eau(m3/h)";
            ligne += "\tTeau_entree(°C)";
            ligne += "\tTeau_sortie(°C)";
            ligne += "\tPuis recup(W)";
            ligne += "\tTV1_final(°C)";
            ligne += "\tTV2_final(°C)";
            ligne += "\tTV3_final(°C)";
            ligne += "\tTV4_final(°C)";
			
            file.WriteLine(ligne);
            file.Close();
        }

        /// <summary>
        /// Ecriture du fichier excel de debug
        /// </summary>
        public void Ecriture_fichier_recup_EU()
        {
            //ouvrir le fichier en ajout en fin de fichier
            StreamWriter file = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true); //ouverture en ajout

            //ecriture de la ligne de donnee          
            string ligne=Convert.ToString(NumMois);
            // Values are formatted with the current culture's decimal separator.
            ligne += "\t" + Convert.ToString(NumJour);
            ligne += "\t" + Convert.ToString(Pastemps);
            ligne += "\t" + Convert.ToString(mQm_eau);
            ligne += "\t" + Convert.ToString(mQeau);
            ligne += "\t" + Convert.ToString(mTee);
            ligne += "\t" + Convert.ToString(Tes_recup_eu);
            ligne += "\t" + Convert.ToString(Qtot_recup_eu);
            ligne += "\t" + Convert.ToString(TV1_final);
            ligne += "\t" + Convert.ToString(TV2_final);
            ligne += "\t" + Convert.ToString(TV3_final);
            ligne += "\t" + Convert.ToString(TV4_final);

            file.WriteLine(ligne);

            //fermer le fichier
            file.Close();
        }
        #endregion

        #region Methodes metier

        //METHODE INTIALISATION
        /// <summary>
        /// Initialisation des valeurs dans la classe
        /// </summary>
        public void Initialise()
        {
            // Lateral area of the exchanger tube, π·D·L.
            S_ech = Math.PI * D_ech * L_ech;
            
            // All tanks together are split into four equal zones. Nb_cuve 2 and V_cuve 1000 give
            // V_zone 0.5, and both conductances are spread the same way.
            V_zone = (V_cuve/1000)*Nb_cuve / 4.0;
            UA_cuve_zone = UA_cuve* S_cuve * Nb_cuve / 4.0;
            UA_ech_zone = UA_ech * S_ech * Nb_cuve / 4.0;
			
			// Only Initialise resets the zone history to ambient.
			TV4_final=TV3_final=TV2_final=TV1_final=Tamb;
        }

        /// <summary>
        /// Methode de calculs principale pour le rÈcupEU appelÈe par le composant
        /// </summary>
        /// <param name="ind_unites">type de calcul (debit d'eau)</param>
        /// <param name="debit_eau">debit d'eau au niveau de l'alimentation</param>
        /// <param name="Tee">temperature d'eau au niveau de l'alimentation</param>
        /// <param name="debit_eaux_usees">debit d''eaux usees</param>
        /// <param name="Teaux_usees">temperature des eaux usees</param>
        /// <param name="Id_fonct_PAC">type d'Èlecanisme de la PAC en cours</param>
        public void Calcul_recup_EU(STD ind_unites, STD debit_eau, STD Tee, STD debit_eaux_usees, STD Teaux_usees, TV Id_fonct_PAC)
        {
            mQeau = 0.0;
            mQm_eau = 0.0;
            mTee = 0.0;

            Qtot_recup_eu = 0.0;
            Tes_recup_eu = 0.0;
    
            Tpz_f = 0.0;
            TVz_f = 0.0;
            STD tv1_i, tv2_i, tv3_i, tv4_i;
			
			//FINIT INITIALISATION

			//Calcul des valeurs sur l'alimentation
            mTee = Tee;
            mQeau = debit_eau;

            //convertir le debit en kg/s
            mQm_eau = mQeau * rho_boucle / 3600.0;
            mQeaux_usees = debit_eaux_usees;
            mTeaux_usees = Teaux_usees;



            // A sixth of the waste-water flow is the volume replaced in each zone, and it may not
            // exceed V_zone. With zero volume and zero flow the check passes, and the divisions by
            // V_zone give NaN.
            if (V_zone < mQeaux_usees / 6.0)
                throw new ArgumentException("Le volume de la cuve de récupération des eaux usées est sous-dimensionné.");

            //on admet une vidange des cuves en 10 minutes => x6 sur les eaux usées

            tv4_i = (TV1_final * (V_zone - (mQeaux_usees / 6.0)) + (mTeaux_usees * mQeaux_usees / 6.0)) / V_zone;
            // Each zone keeps V_zone − q/6 of its own water and takes q/6 from upstream, with the
            // waste water entering zone 4. V_zone 0.5 and q 1.2 give tv4 = 0.6·previous +
            // 0.4·Teaux_usees.
            tv3_i = (TV2_final * (V_zone - (mQeaux_usees / 6.0)) + (tv4_i * mQeaux_usees / 6.0)) / V_zone;
            tv2_i = (TV3_final * (V_zone - (mQeaux_usees / 6.0)) + (tv3_i * mQeaux_usees / 6.0)) / V_zone;
            tv1_i = (TV4_final * (V_zone - (mQeaux_usees / 6.0)) + (tv2_i * mQeaux_usees / 6.0)) / V_zone;

            // Loop water enters zone 1 at mTee, and each zone's outlet Tpz_f is the inlet of the
            // next; Tpz_i4 is the final outlet.
            calcul_temp_sortie_ech(tv1_i, mTee, mQeau);
            STD Tpz_i1 = Tpz_f;
            STD TVz_i2 = TVz_f;

            calcul_temp_sortie_ech(tv2_i, Tpz_i1, mQeau);
            STD Tpz_i2 = Tpz_f;
            STD TVz_i3 = TVz_f;

            calcul_temp_sortie_ech(tv3_i, Tpz_i2, mQeau);
            STD Tpz_i3 = Tpz_f;
            STD TVz_i4 = TVz_f;

            calcul_temp_sortie_ech(tv4_i, Tpz_i3, mQeau);
            STD Tpz_i4 = Tpz_f;
            STD TVz_f5 = TVz_f;



            // Later passes re-mix starting from the zone temperatures just computed, not from the
            // stored finals, so one call applies mixing and exchange five times. TVz_f5 is zone 4
            // and TVz_i2 is zone 1.
            tv4_i = (TVz_f5 * (V_zone - (mQeaux_usees / 6.0)) + (mTeaux_usees * mQeaux_usees / 6.0)) / V_zone;
            tv3_i = (TVz_i4 * (V_zone - (mQeaux_usees / 6.0)) + (tv4_i * mQeaux_usees / 6.0)) / V_zone;
            tv2_i = (TVz_i3 * (V_zone - (mQeaux_usees / 6.0)) + (tv3_i * mQeaux_usees / 6.0)) / V_zone;
            tv1_i = (TVz_i2 * (V_zone - (mQeaux_usees / 6.0)) + (tv2_i * mQeaux_usees / 6.0)) / V_zone;

            calcul_temp_sortie_ech(tv1_i, mTee, mQeau);
            Tpz_i1 = Tpz_f;
            TVz_i2 = TVz_f;

            calcul_temp_sortie_ech(tv2_i, Tpz_i1, mQeau);
            Tpz_i2 = Tpz_f;
            TVz_i3 = TVz_f;

            calcul_temp_sortie_ech(tv3_i, Tpz_i2, mQeau);
            Tpz_i3 = Tpz_f;
            TVz_i4 = TVz_f;

            calcul_temp_sortie_ech(tv4_i, Tpz_i3, mQeau);
            Tpz_i4 = Tpz_f;
            TVz_f5 = TVz_f;



            tv4_i = (TVz_f5 * (V_zone - (mQeaux_usees / 6.0)) + (mTeaux_usees * mQeaux_usees / 6.0)) / V_zone;
            tv3_i = (TVz_i4 * (V_zone - (mQeaux_usees / 6.0)) + (tv4_i * mQeaux_usees / 6.0)) / V_zone;
            tv2_i = (TVz_i3 * (V_zone - (mQeaux_usees / 6.0)) + (tv3_i * mQeaux_usees / 6.0)) / V_zone;
            tv1_i = (TVz_i2 * (V_zone - (mQeaux_usees / 6.0)) + (tv2_i * mQeaux_usees / 6.0)) / V_zone;

            calcul_temp_sortie_ech(tv1_i, mTee, mQeau);
            Tpz_i1 = Tpz_f;
            TVz_i2 = TVz_f;

            calcul_temp_sortie_ech(tv2_i, Tpz_i1, mQeau);
            Tpz_i2 = Tpz_f;
            TVz_i3 = TVz_f;

            calcul_temp_sortie_ech(tv3_i, Tpz_i2, mQeau);
            Tpz_i3 = Tpz_f;
            TVz_i4 = TVz_f;

            calcul_temp_sortie_ech(tv4_i, Tpz_i3, mQeau);
            Tpz_i4 = Tpz_f;
            TVz_f5 = TVz_f;



            tv4_i = (TVz_f5 * (V_zone - (mQeaux_usees / 6.0)) + (mTeaux_usees * mQeaux_usees / 6.0)) / V_zone;
            tv3_i = (TVz_i4 * (V_zone - (mQeaux_usees / 6.0)) + (tv4_i * mQeaux_usees / 6.0)) / V_zone;
            tv2_i = (TVz_i3 * (V_zone - (mQeaux_usees / 6.0)) + (tv3_i * mQeaux_usees / 6.0)) / V_zone;
            tv1_i = (TVz_i2 * (V_zone - (mQeaux_usees / 6.0)) + (tv2_i * mQeaux_usees / 6.0)) / V_zone;

            calcul_temp_sortie_ech(tv1_i, mTee, mQeau);
            Tpz_i1 = Tpz_f;
            TVz_i2 = TVz_f;

            calcul_temp_sortie_ech(tv2_i, Tpz_i1, mQeau);
            Tpz_i2 = Tpz_f;
            TVz_i3 = TVz_f;

            calcul_temp_sortie_ech(tv3_i, Tpz_i2, mQeau);
            Tpz_i3 = Tpz_f;
            TVz_i4 = TVz_f;

            calcul_temp_sortie_ech(tv4_i, Tpz_i3, mQeau);
            Tpz_i4 = Tpz_f;
            TVz_f5 = TVz_f;



            tv4_i = (TVz_f5 * (V_zone - (mQeaux_usees / 6.0)) + (mTeaux_usees * mQeaux_usees / 6.0)) / V_zone;
            tv3_i = (TVz_i4 * (V_zone - (mQeaux_usees / 6.0)) + (tv4_i * mQeaux_usees / 6.0)) / V_zone;
            tv2_i = (TVz_i3 * (V_zone - (mQeaux_usees / 6.0)) + (tv3_i * mQeaux_usees / 6.0)) / V_zone;
            tv1_i = (TVz_i2 * (V_zone - (mQeaux_usees / 6.0)) + (tv2_i * mQeaux_usees / 6.0)) / V_zone;

            calcul_temp_sortie_ech(tv1_i, mTee, mQeau);
            Tpz_i1 = Tpz_f;
            TVz_i2 = TVz_f;

            calcul_temp_sortie_ech(tv2_i, Tpz_i1, mQeau);
            Tpz_i2 = Tpz_f;
            TVz_i3 = TVz_f;

            calcul_temp_sortie_ech(tv3_i, Tpz_i2, mQeau);
            Tpz_i3 = Tpz_f;
            TVz_i4 = TVz_f;

            calcul_temp_sortie_ech(tv4_i, Tpz_i3, mQeau);
            Tpz_i4 = Tpz_f;
            TVz_f5 = TVz_f;



            tv4_i = (TVz_f5 * (V_zone - (mQeaux_usees / 6.0)) + (mTeaux_usees * mQeaux_usees / 6.0)) / V_zone;
            tv3_i = (TVz_i4 * (V_zone - (mQeaux_usees / 6.0)) + (tv4_i * mQeaux_usees / 6.0)) / V_zone;
            tv2_i = (TVz_i3 * (V_zone - (mQeaux_usees / 6.0)) + (tv3_i * mQeaux_usees / 6.0)) / V_zone;
            tv1_i = (TVz_i2 * (V_zone - (mQeaux_usees / 6.0)) + (tv2_i * mQeaux_usees / 6.0)) / V_zone;

            calcul_temp_sortie_ech(tv1_i, mTee, mQeau);
            Tpz_i1 = Tpz_f;
            TVz_i2 = TVz_f;

            calcul_temp_sortie_ech(tv2_i, Tpz_i1, mQeau);
            Tpz_i2 = Tpz_f;
            TVz_i3 = TVz_f;

            calcul_temp_sortie_ech(tv3_i, Tpz_i2, mQeau);
            Tpz_i3 = Tpz_f;
            TVz_i4 = TVz_f;

            calcul_temp_sortie_ech(tv4_i, Tpz_i3, mQeau);
            Tpz_i4 = Tpz_f;
            TVz_f5 = TVz_f;
            
			
            // Results are kept only when the water leaves warmer than it entered and Id_fonct_PAC
            // is 1. Otherwise the zone temperatures stay as they were and no power is reported.
            if (Tpz_i4 > mTee & Id_fonct_PAC==1)
            {
					//Correction de Tes en fonction du sens d'Èchange aven l'air
                TV1_final = TVz_f5;
                TV2_final = TVz_i4;
                TV3_final = TVz_i3;
                TV4_final = TVz_i2;

                Tes_recup_eu = Tpz_i4;

                // Power uses the volume flow mQeau times 1000 with Cpe_boucle_bis, not mQm_eau.
                Qtot_recup_eu = mQeau * 1000.0 * Cpe_boucle_bis * (Tes_recup_eu - mTee);
            }
            else//en mode dÈgivage ou lorsque le mecanisme ne vaut pas 1
            {
                Tes_recup_eu = mTee;
                Qtot_recup_eu = 0.0;
            }
        }
        /// <summary>
        /// Calcul de la temperature de l'eau du rÈcupÈrateur Ègalement dans cette methode
        /// </summary>
        /// <param name="TVz_i">temperature a t da la cuve z</param>
        /// <param name="Tpz_i">temperature Tp au temps t de la ome z</param>
        /// <param name="debit_ech">debit d'echange</param>

        public void calcul_temp_sortie_ech(STD TVz_i, STD Tpz_i, STD debit_ech)
        {
            STD C;
            STD B;
            STD A;
            STD lb;
            TV compt = 0;
            STD Tpz_lb;
            // Tpz_ub is the guessed water outlet temperature, seeded one degree above the inlet.
            STD Tpz_ub = Tpz_i + 1.0, DD;

            // C is the exchanger heat rate per degree: the water capacity rate times (1 −
            // e^(−UA/capacity)). B adds the zone loss conductance, and A is the zone heat
            // capacity. A zero debit_ech makes C zero, and the division in Tpz_f then gives
            // infinity or NaN.
            C = debit_ech * 1000.0 * Cpe_boucle_bis * (1.0 - Math.Exp(-UA_ech_zone / (debit_ech * 1000.0 * Cpe_boucle_bis)));
            B = C + UA_cuve_zone;
            A = V_zone * Cpe_boucle_bis * 1000.0;

            do
            {
                // lb/B is the temperature the zone would settle at, weighting the guessed water
                // temperature by C and ambient by UA_cuve_zone; TVz_f approaches it exponentially
                // over a time of 1/6.
                lb = C * Tpz_ub + UA_cuve_zone * Tamb;

                TVz_f = lb / B - (lb / B - TVz_i) * Math.Exp((-B / A) * 1.0 / 6.0);
                // Water temperature rise equals the zone's stored-heat drop, scaled by 6, minus
                // its loss to ambient, divided by the water capacity rate.
                Tpz_f = Tpz_i+ (Cpe_boucle_bis * 1000.0 * V_zone*6.0 * (TVz_i - TVz_f) - UA_cuve_zone * (TVz_f - Tamb)) / (Cpe_boucle_bis * 1000 * debit_ech);
                
                // The next guess is the mean of the inlet and the new outlet; the loop always runs
                // exactly ten times, with no convergence test.
                Tpz_lb = (Tpz_i + Tpz_f) / 2;
                DD = Math.Abs(Tpz_ub - Tpz_lb);
                Tpz_ub = Tpz_lb;
                compt++;
            } while (compt < 10);

        }

        #endregion
        #endregion

    }
}
