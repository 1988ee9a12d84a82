using System;
using RT2012.Extensions;
using System.Xml.Serialization;

namespace T5_Elvilio_IxneRa_Gen_BE {

    /// <summary>
    /// Recovers heat from exhaust air into the loop water, step by step. Call order: set the
    /// reference point and the water properties, call Initialise once, then call Calcul_recup_AE
    /// for each step.
    /// </summary>
    class Recup_AE {
        /// <summary>
        /// 										                CECB				RE2012_Final
        /// Puissance de récupération à débit d'air et eau maximale du process		P					P_ref
        /// Température entrée eau													Tee					Tee_ref
        /// Température sortie eau													Tes					Tes_ref
        /// Température entrée air													Tae					Tae_ref
        /// Température sortie air													Tas					Tas_ref
        /// Débit volumique d'air													Qv_air				Qair_ref
        /// </summary>
        [XmlIgnore]
        public double P_ref { get; set; }
        [XmlIgnore]
        public double Tee_ref { get; set; }
        [XmlIgnore]
        public double Tes_ref { get; set; }
        [XmlIgnore]
        public double Tae_ref { get; set; }
        [XmlIgnore]
        public double Tas_ref { get; set; }
        [XmlIgnore]
        public double Qair_ref { get; set; }

        [XmlIgnore]
        public RT_Mois NumMois { get; set; }
        [XmlIgnore]
        public int NumJour { get; set; }
        [XmlIgnore]
        public int Pastemps { get; set; }

        [XmlIgnore]
        public double rho_boucle { get; set; }				//entrée CCTR rho économiseur : masse vol eau de la boucle à être mesuré en ° ;
        [XmlIgnore]
        public double Cpe_boucle { get; set; }				//entrée CCTR ; calcul coef chaleur massique entre 20,30 ou 40 : de l'eau de la boucle à être mesurée en ° ;

        private const string Cst_Nom_Fichier_Debug_Extension_Excel = "Sortie_recup_AE.txt";

        /// <summary>
        /// n splits the reference conductance between the water side and the air side. Ca and Cv
        /// are the specific heats of dry air and water vapour, in J/(kg.K), used in Cw_lim_air.
        /// </summary>
        const double n = 1.89, Cv = 1830.0, Ca = 1006.0;                            //constantes  CECB

        double UA_int_ref;                                                          //CECB
        double UA_ext_ref;                                                          //CECB
        double Qm_eau_ref;                                                          //CECB
        double Qm_air_ref;                                                          //CECB
        //////// variables internes de CECB /////////
        double E, mQm_eau, mQ_eau, mQm_air, mQ_air_entree, Q_air_sortie, mTee, mTae, mWae;
        double Was, mHum_rel_entree, Hum_rel_sortie, Tas, Qm_eau_cond;
        /////////////////////////////////////////////

        public double Tes_recup_air { get; private set; }
        public double Qtot_recup_air { get; private set; }

        /// <summary>
        /// Opens in append mode, so each call adds another header line to the file in the working
        /// directory. Ecriture_fichier_recup_AE must write its columns in the same order.
        /// </summary>
        public void Initialise_fichier_recup_AE() {
            //On initialise le fichier s'il existe
            System.IO.StreamWriter SW = new System.IO.StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            //Création des entêtes
            string Constant = "Mois";
            Constant = Constant + "\t" + "Jour du mois";
            Constant = Constant + "\t" + "Pas de temps";
            Constant = Constant + "\t" + "debit_eau(kg/s)";
            Constant = Constant + "\t" + "debit_eau(m3/h)";
            Constant = Constant + "\t" + "Teau_entree(°C)";
            Constant = Constant + "\t" + "Teau_sortie(°C)";
            Constant = Constant + "\t" + "Puis recup(W)";
            Constant = Constant + "\t" + "debit_air_mass(kg/s)";
            Constant = Constant + "\t" + "debit_air_entree(m3/h)";
            Constant = Constant + "\t" + "debit_air_sortie(m3/h)";
            Constant = Constant + "\t" + "Tair_entree(°C)";
            Constant = Constant + "\t" + "Tair_sortie(°C)";
            Constant = Constant + "\t" + "Hum_spe_entree(kg/kgas)";
            Constant = Constant + "\t" + "Hum_spe_sortie(kg/kgas)";
            Constant = Constant + "\t" + "Hum_rel_entree(%)";
            Constant = Constant + "\t" + "Hum_rel_sortie(%)";
            Constant = Constant + "\t" + "debit_eau_cond(kg/s)";
            Constant = Constant + "\t" + "Efficacite";

            SW.WriteLine(Constant);
            SW.Close();
        }
        /// <summary>
        /// Columns follow the header written by Initialise_fichier_recup_AE. It reads the values
        /// left by the last Calcul_recup_AE, so call it after that step.
        /// </summary>
        public void Ecriture_fichier_recup_AE() {
            // Enregistrement des résultats après calcul thermique mensuel 

            System.IO.StreamWriter SW = new System.IO.StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            //création d'une chaine de stockage, on place les valeurs dans cette chaine
            string Str = Convert.ToString(NumMois);
            Str = Str + "\t" + Convert.ToString(NumJour);
            Str = Str + "\t" + Convert.ToString(Pastemps);
            Str = Str + "\t" + Convert.ToString(mQm_eau);
            Str = Str + "\t" + Convert.ToString(mQ_eau);
            Str = Str + "\t" + Convert.ToString(mTee);
            Str = Str + "\t" + Convert.ToString(Tes_recup_air);
            Str = Str + "\t" + Convert.ToString(Qtot_recup_air);
            Str = Str + "\t" + Convert.ToString(mQm_air);
            Str = Str + "\t" + Convert.ToString(mQ_air_entree);
            Str = Str + "\t" + Convert.ToString(Q_air_sortie);
            Str = Str + "\t" + Convert.ToString(mTae);
            Str = Str + "\t" + Convert.ToString(Tas);
            Str = Str + "\t" + Convert.ToString(mWae);
            Str = Str + "\t" + Convert.ToString(Was);
            Str = Str + "\t" + Convert.ToString(mHum_rel_entree);
            Str = Str + "\t" + Convert.ToString(Hum_rel_sortie);
            Str = Str + "\t" + Convert.ToString(Qm_eau_cond);
            Str = Str + "\t" + Convert.ToString(E);

            //Ecriture
            SW.WriteLine(Str);
            SW.Close();

        }
        public void Initialise() {
            //------------------------------------------------
            // DEBUT calcul_UAs entree RE2012_final
            double r_eau_royale = 0, x_e_1_royale = 0, x_e_1_surepsilon_royale = 0, x_e_royale = 0, Eff_ech_royale = 0;
            double x_hx_royale = 0, x_hx_surepsilon_royale = 0, Phx_par_Uunitaire_royale = 0;
            // Dimensionless ratios of the reference temperature spans. They need Tae_ref to differ
            // from Tee_ref, and the logarithms need both ratios below 1, or the result is NaN or
            // infinite.
            r_eau_royale = (Tae_ref - Tas_ref) / (Tae_ref - Tee_ref);
            x_e_1_royale = (Tes_ref - Tee_ref) / (Tae_ref - Tee_ref);
            x_e_1_surepsilon_royale = x_e_1_royale / Math.Log(1.0 / (1.0 - (x_e_1_royale / r_eau_royale) * Math.Log(1.0 / (1.0 - r_eau_royale))));
            x_e_royale = (r_eau_royale - x_e_1_royale) / Math.Log((1.0 - x_e_1_royale) / (1.0 - r_eau_royale));
            Eff_ech_royale = x_e_1_surepsilon_royale / x_e_royale;
            // Log-mean temperature difference of the counterflow reference point. It is 0/0,
            // giving NaN, when Tae_ref - Tes_ref equals Tas_ref - Tee_ref.
            x_hx_royale = (Tae_ref - Tes_ref - (Tas_ref - Tee_ref)) / Math.Log((Tae_ref - Tes_ref) / (Tas_ref - Tee_ref));
            x_hx_surepsilon_royale = P_ref / (Eff_ech_royale * x_hx_royale);
            Phx_par_Uunitaire_royale = x_hx_surepsilon_royale;

            // Because UA_int = (1+n)·UA and UA_ext = (1+n)/n·UA, putting them in series gives
            // 1/(1/UA_int + 1/UA_ext) = UA. The global conductance at the reference point
            // therefore equals Phx_par_Uunitaire_royale.
            UA_int_ref = (1 + n) * Phx_par_Uunitaire_royale;
            UA_ext_ref = (1 + n) / n * Phx_par_Uunitaire_royale;

            //calcul_autres_entrees
            //t_emm_air_ref
            double pete_ref = (352.9098 / (273.15 + Tae_ref));
            // Dividing by 3600 turns the flow from m³/h into kg/s.
            Qm_air_ref = Qair_ref * pete_ref / 3600.0;

            // Cpe_boucle must be set before Initialise is called. Tes_ref must differ from
            // Tee_ref, or this divides by zero.
            Qm_eau_ref = P_ref / (Cpe_boucle * (Tes_ref - Tee_ref));
            // fin calcul_autres_entrees
        }
        /// <summary>
        /// With ind_unites == 0, debit_air is in m³/h and humidite_ae is relative humidity in %.
        /// Any other value means kg/s and specific humidity in kg/kg of dry air. debit_eau is a
        /// volume flow per hour, converted to kg/s with rho_boucle.
        /// </summary>
        public void Calcul_recup_AE(double ind_unites, double debit_eau, double debit_air, double Tee, double Tae, double humidite_ae) {
            //////////// réinitialisation //////////
            mQm_eau = 0.0;
            mQ_eau = 0;
            mQm_air = 0;
            mQ_air_entree = 0;
            Q_air_sortie = 0;
            mHum_rel_entree = 0;
            Hum_rel_sortie = 0;
            mTee = 0;
            mTae = 0;
            mWae = 0;
            Was = 0;
            Tas = 0;
            Qm_eau_cond = 0.0;
            Qtot_recup_air = 0.0;
            Tes_recup_air = 0.0;
            ////////////////////////////////////////

            //constantes
            var Patm = 101325.0;
            
            double inter = 0, t_pest = 0;

            //les variables essentielles a passer en entrée
            mQ_eau = debit_eau;
            mQm_eau = mQ_eau * rho_boucle / 3600;

            mTee = Tee;
            mTae = Tae;



            ////calculs préliminaires liés aux débits d'air 
            if (ind_unites == 0) {//m3/h
                mQ_air_entree = debit_air;
                mHum_rel_entree = humidite_ae;
                double pete_e = (352.9098 / (273.15 + Tae));
                mQm_air = mQ_air_entree * pete_e / 3600;

                //t_pwae
                double inter_e = 0, t_pest_e = 0;
                // Saturation vapour pressure in Pa, using a Magnus-type fit with separate
                // coefficients at or below 0 °C and above. At 0 °C both branches give 10^2.7862 ≈
                // 611 Pa.
                if (Tae <= 0)
                    inter_e = 2.7862 + 9.7561 * Tae / (272.67 + Tae);
                else
                    inter_e = 2.7862 + 7.5526 * Tae / (239.21 + Tae);
                t_pest_e = Math.Pow(10, inter_e);
                // Specific humidity from vapour pressure is W = 0.62198·pv/(P − pv), where 0.62198
                // is the ratio of the molar masses of water and dry air. The /100 converts
                // relative humidity from %.
                mWae = 0.62198 * t_pest_e / (Patm - t_pest_e) * mHum_rel_entree / 100;
            }
            else {//kg/s
                mQm_air = debit_air;
                mWae = humidite_ae;
                double pete_e = (352.9098 / (273.15 + Tae));
                mQ_air_entree = mQm_air * 3600 / pete_e;
                //t_pwae
                double inter_e = 0, t_pest_e = 0;
                if (Tae <= 0)
                    inter_e = 2.7862 + 9.7561 * Tae / (272.67 + Tae);
                else
                    inter_e = 2.7862 + 7.5526 * Tae / (239.21 + Tae);
                t_pest_e = Math.Pow(10, inter_e);

                // This inverts the relation used in the m³/h branch, so both unit paths end with
                // the same pair (mWae, mHum_rel_entree).
                mHum_rel_entree = mWae / (0.62198 + mWae) * (Patm / t_pest_e) * 100;
            }

            //----------------A faire dans le bon ordre !!!! --- debut

            //2 calcul à ecrire comme ça pour respecter les dénominations et formules de CECB
            if (mQm_air != 0 && mQm_eau != 0) {

                //t_ugw
                var UAw_int = UA_int_ref / Math.Pow(Qm_eau_ref, 0.8) * Math.Pow(mQm_eau, 0.8);
                //t_uga
                var UAw_ext = UA_ext_ref / Math.Pow(Qm_air_ref, 0.67) * Math.Pow(mQm_air, 0.67);
                //t_ug
                var UAw_global = 1 / (1 / UAw_int + 1 / UAw_ext);
                //t_wms_tot_psat_s 
                var Cw_lim_air = mQm_air * (Ca + mWae * Cv);
                //t_w_lim_tot_eau 
                var Cw_lim_eau = mQm_eau * Cpe_boucle;
                //t_w_min
                var Cw_min = Math.Min(Cw_lim_air, Cw_lim_eau);
                //t_w_max
                var Cw_max = Math.Max(Cw_lim_air, Cw_lim_eau);
                //t_cr
                var CR = Cw_min / Cw_max;
                //t_ntu
                var NTU = UAw_global / Cw_min;
                // Cross-flow effectiveness-NTU correlations. The branch picks the form that
                // matches which stream has the smaller capacity rate.
                if (Cw_min == Cw_lim_eau)
                    E = 1 - Math.Exp(-1 / CR * (1 - Math.Exp(-CR * NTU)));
                else
                    E = 1 / CR * (1 - Math.Exp(-CR * (1 - Math.Exp(-NTU))));
                //t_pletot_eau
                var Cw_lim = Cw_min * (mTae - Tee);
                //tpertot_eau
                Qtot_recup_air = E * Cw_lim;
                // Energy balance on each stream gives the water outlet and the dry-air outlet
                // temperature.
                Tes_recup_air = Tee + Qtot_recup_air / Cw_lim_eau;
                Tas = mTae - Qtot_recup_air / Cw_lim_air;

                var Tm_chauffe = (Tee + Tes_recup_air) / 2;//tm_chauffe

                // The dew point of the inlet air comes from inverting the Magnus fit above 0 °C:
                // 10.3388 = 7.5526 + 2.7862.
                var inter1 = Math.Log10(Patm * mWae / (0.62198 + mWae));//t_inter1_air
                var t_psatAE_t_optasda = 239.21 * (inter1 - 2.7862) / (10.3388 - inter1);//t_psatAE_t_optasda 

                // An outlet at or above the dew point means no condensation. Specific humidity
                // stays unchanged and only sensible heat is exchanged.
                if (Tas >= t_psatAE_t_optasda) {
                    Was = mWae;
                    //- lorsque l'air ne se condense pas :
                    //-- les conditions de l'air sortie sont donc que la température et l’humidité relative a été modifiée : 

                    Qm_eau_cond = 0;
                    //--- pas de prise en compte des apports latents
                }
                else {
                    //seconde étape :on sait déjà que l'air se condense
                    //--- on détermine t_psat_tas(en (Pa)) par script sur la température sortie d'air 

                    if (Tm_chauffe <= 0)
                        inter = 2.7862 + 9.7561 * Tm_chauffe / (272.67 + Tm_chauffe);
                    else
                        inter = 2.7862 + 7.5526 * Tm_chauffe / (239.21 + Tm_chauffe);
                    t_pest = Math.Pow(10, inter);

                    var Wh = 0.62198 * t_pest / (Patm - t_pest);

                    Was = mWae - E * (mWae - Wh);
                    Tas = mTae - E * ((Ca + Wh * Cv) / (Ca + Was * Cv)) * (mTae - Tm_chauffe);

                    // Condensate mass flow in kg/s is the moisture the air loses across the
                    // exchanger.
                    Qm_eau_cond = mQm_air * (mWae - Was);
                }

                // The outlet volume flow uses the outlet temperature's density, so it differs from
                // the inlet volume for the same mass flow.
                var Tmz = 352.9098 / (273.15 + Tas); //t_tmz
                Q_air_sortie = mQm_air * 3600 / Tmz;

                //AE_t_soap_lire_WH
                inter = 0; t_pest = 0;
                if (Tas <= 0)
                    inter = 2.7862 + 9.7561 * Tas / (272.67 + Tas);
                else
                    inter = 2.7862 + 7.5526 * Tas / (239.21 + Tas);
                t_pest = Math.Pow(10, inter);

                Hum_rel_sortie = Was / (0.62198 + Was) * (Patm / t_pest) * 100;
            }
            else {
                // No air or water: the outlet equals the inlet and recovery is zero.
                Tas = mTae;
                Was = mWae;
                Qm_eau_cond = 0;
                Q_air_sortie = mQ_air_entree;
                Hum_rel_sortie = mHum_rel_entree;
                Tes_recup_air = mTee;
                Qtot_recup_air = 0;

            };
        }

    }

    /// <summary>
    /// Waste-water storage recovery. Total tank volume is split into four equal zones that are
    /// mixed in series. Clean loop water crosses the zones in the opposite order, from zone 4 to
    /// zone 1. Each call is one 10-minute step.
    /// </summary>
    class Recup_EU {

        private const string Cst_Nom_Fichier_Debug_Extension_Excel = "Sortie_recup_EU.txt";

        [XmlIgnore]
        public int Nb_cuve { get; set; }
        [XmlIgnore]
        public double V_cuve { get; set; }
        [XmlIgnore]
        public double UA_cuve { get; set; }
        [XmlIgnore]
        public double UA_ech { get; set; }

        [XmlIgnore]
        public RT_Mois NumMois { get; set; }
        [XmlIgnore]
        public int NumJour { get; set; }
        [XmlIgnore]
        public int Pastemps { get; set; }

        [XmlIgnore]
        public double rho_boucle { get; set; }				//entrée CCTR rho économiseur : masse vol eau de la boucle à être mesuré en ° ;
        [XmlIgnore]
        public double Cpe_boucle_bis { get; set; }				//entrée CCTR ; calcul coef chaleur massique entre 20,30 ou 40 : de l'eau de la boucle à être mesurée en °

        const double Tamb = 20;

        double UA_ech_zone_eq;      // Coefficient global d'échange du serpentin équivalent                                    //CECB
        double V_zone;            // Volume de la cuve équivalente                                                           //CECB
        double UA_cuve_zone;      // Coefficient de perte de la cuve équivalente                                             //CECB
        double UA_ech_zone;       // Coef déchange du serpentin équivalent                                                   //CECB


        //contenu mis dans Ini_zonesV7_Essais_CECB (fortran contenu)
        //initialisation des température des 3 tronçons de la cuve à l'instant t=i et des deux échangeurs pour les m³d'EU à traiter.
        double TV1_final, TV2_final, TV3_final, TV4_final, Tpz_f, TVz_f, mQm_eau, mQeau, mTee;
        double mQeaux_usees;
        double mTeaux_usees;

        public double Tes_recup_eu { get; private set; }
        public double Qtot_recup_eu { get; private set; }

        /// <summary>
        /// Appends a header line on every call. The columns must match Ecriture_fichier_recup_EU.
        /// </summary>
        public void Initialise_fichier_recup_EU() {
            //On initialise le fichier s'il existe
            System.IO.StreamWriter SW = new System.IO.StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            //Création des entêtes
            string Constant = "Mois";
            Constant = Constant + "\t" + "Jour du mois";
            Constant = Constant + "\t" + "Pas de temps";
            Constant = Constant + "\t" + "debit_eau(kg/s)";
            Constant = Constant + "\t" + "debit_eau(m3/h)";
            Constant = Constant + "\t" + "Teau_entree(°C)";
            Constant = Constant + "\t" + "Teau_sortie(°C)";
            Constant = Constant + "\t" + "Puis recup(W)";
            Constant = Constant + "\t" + "TV1_final(°C)";
            Constant = Constant + "\t" + "TV2_final(°C)";
            Constant = Constant + "\t" + "TV3_final(°C)";
            Constant = Constant + "\t" + "TV4_final(°C)";
            Constant = Constant + "\t" + "Qeaux_usees(m3/h)";

            SW.WriteLine(Constant);
            SW.Close();
        }
        public void Ecriture_fichier_recup_EU() {
            // Enregistrement des résultats après calcul thermique mensuel 

            System.IO.StreamWriter SW = new System.IO.StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true);

            //création d'une chaine de stockage, on place les valeurs dans cette chaine
            string Str = Convert.ToString(NumMois);
            Str = Str + "\t" + Convert.ToString(NumJour);
            Str = Str + "\t" + Convert.ToString(Pastemps);
            Str = Str + "\t" + Convert.ToString(mQm_eau);
            Str = Str + "\t" + Convert.ToString(mQeau);
            Str = Str + "\t" + Convert.ToString(mTee);
            Str = Str + "\t" + Convert.ToString(Tes_recup_eu);
            Str = Str + "\t" + Convert.ToString(Qtot_recup_eu);
            Str = Str + "\t" + Convert.ToString(TV1_final);
            Str = Str + "\t" + Convert.ToString(TV2_final);
            Str = Str + "\t" + Convert.ToString(TV3_final);
            Str = Str + "\t" + Convert.ToString(TV4_final);
            Str = Str + "\t" + Convert.ToString(mQeaux_usees);
            Str = Str + "\t" + Convert.ToString(UA_ech_zone_eq);

            //Ecriture
            SW.WriteLine(Str);
            SW.Close();

        }
        public void Initialise(double theta_boucle_0) {
            // V_cuve is in litres and converted to m³, then shared over four zones. For example, 2
            // tanks of 500 L give V_zone = 2·0.5/4 = 0.25 m³. UA values are split the same way.
            V_zone = V_cuve / 1000 * Nb_cuve / 4;       //fait
            UA_cuve_zone = UA_cuve * Nb_cuve / 4;//fait
            UA_ech_zone = UA_ech * Nb_cuve / 4;//fait
            // All zones start at the loop temperature. The four temperatures carry over from one
            // call to the next, so Initialise runs once before the first step.
            TV1_final = TV2_final = TV3_final = TV4_final = theta_boucle_0;  //non besoin mais bien de mettre
        }
        /// <summary>
        /// Flows are per hour. Dividing by 6.0 gives the volume that enters during one 10-minute
        /// step.
        /// </summary>
        public void Calcul_recup_EU(double ind_unites, double debit_eau, double Tee, double debit_eaux_usees,
                                     double Teaux_usees) {
            //init_recup_eu_echg_sortie
            mQeau = 0;
            mQm_eau = 0;
            mTee = 0;
            Qtot_recup_eu = 0;
            Tes_recup_eu = 0;
            Tpz_f = 0.0;
            TVz_f = 0.0;
            //Calcul_module_recup_EU.F95

            double partu_1 = 0, partu_2 = 0, partu_3 = 0, partu_4 = 0, Tpz_si0 = 0, Tpz_0 = 0, Tpz_si1 = 0;

            double Tpz_1 = 0, Tpz_si2 = 0, TVz_2 = 0, Tpz_si3 = 0, Tpz_3 = 0;

            mTee = Tee;
            mQeau = debit_eau;

            mQm_eau = mQeau * rho_boucle / 3600;
            mQeaux_usees = debit_eaux_usees;
            mTeaux_usees = Teaux_usees;

            //  Cas où les 4 tronçons sont différents
            // ------------------------
            // Calcul de la température d'eau froide (°C),

            //Calcul_temperature_eau_froide

            //On traite l'eau entrant successivement dans les cuves n°1, 2, 3 et 4

            if (V_zone < mQeaux_usees / 6.0)
                throw new ArgumentException("Le volume de la cuve de récupération des eaux usées est sous-dimensionné.");

            // On traite l'eau entrant dans la cuve n°1
            partu_1 = ((TV1_final * (V_zone - mQeaux_usees / 6.0)) + (mTeaux_usees * (mQeaux_usees / 6.0))) / V_zone;

            // On traite l'eau entrant dans la cuve n°2
            partu_2 = ((TV2_final * (V_zone - (mQeaux_usees / 6.0))) + (partu_1 * (mQeaux_usees / 6.0))) / V_zone;

            // On traite l'eau entrant dans la cuve n°3
            partu_3 = ((TV3_final * (V_zone - (mQeaux_usees / 6.0))) + (partu_2 * (mQeaux_usees / 6.0))) / V_zone;

            // On traite l'eau entrant dans la cuve n°4
            partu_4 = ((TV4_final * (V_zone - (mQeaux_usees / 6.0))) + (partu_3 * (mQeaux_usees / 6.0))) / V_zone;

            //On remplace
            calcul_temp_sortie_ech(partu_4, mTee, mQeau);
            Tpz_si0 = Tpz_f;
            Tpz_0 = TVz_f;

            calcul_temp_sortie_ech(partu_3, Tpz_si0, mQeau);
            Tpz_si1 = Tpz_f;
            Tpz_1 = TVz_f;

            calcul_temp_sortie_ech(partu_2, Tpz_si1, mQeau);
            Tpz_si2 = Tpz_f;
            TVz_2 = TVz_f;

            calcul_temp_sortie_ech(partu_1, Tpz_si2, mQeau);
            Tpz_si3 = Tpz_f;
            Tpz_3 = TVz_f;

            // The mixing and exchanger sweep is repeated on the updated zone temperatures. There
            // are five passes in all, each starting from the previous pass's results.
            partu_1 = ((Tpz_3 * (V_zone - (mQeaux_usees / 6.0))) + (mTeaux_usees * (mQeaux_usees / 6.0))) / V_zone;
            partu_2 = ((TVz_2 * (V_zone - (mQeaux_usees / 6.0))) + (partu_1 * (mQeaux_usees / 6.0))) / V_zone;
            partu_3 = ((Tpz_1 * (V_zone - (mQeaux_usees / 6.0))) + (partu_2 * (mQeaux_usees / 6.0))) / V_zone;
            partu_4 = ((Tpz_0 * (V_zone - (mQeaux_usees / 6.0))) + (partu_3 * (mQeaux_usees / 6.0))) / V_zone;

            //On remplace

            calcul_temp_sortie_ech(partu_4, mTee, mQeau);
            Tpz_si0 = Tpz_f;
            Tpz_0 = TVz_f;

            calcul_temp_sortie_ech(partu_3, Tpz_si0, mQeau);
            Tpz_si1 = Tpz_f;
            Tpz_1 = TVz_f;

            calcul_temp_sortie_ech(partu_2, Tpz_si1, mQeau);
            Tpz_si2 = Tpz_f;
            TVz_2 = TVz_f;

            calcul_temp_sortie_ech(partu_1, Tpz_si2, mQeau);
            Tpz_si3 = Tpz_f;
            Tpz_3 = TVz_f;

            partu_1 = ((Tpz_3 * (V_zone - (mQeaux_usees / 6.0))) + (mTeaux_usees * (mQeaux_usees / 6.0))) / V_zone;
            partu_2 = ((TVz_2 * (V_zone - (mQeaux_usees / 6.0))) + (partu_1 * (mQeaux_usees / 6.0))) / V_zone;
            partu_3 = ((Tpz_1 * (V_zone - (mQeaux_usees / 6.0))) + (partu_2 * (mQeaux_usees / 6.0))) / V_zone;
            partu_4 = ((Tpz_0 * (V_zone - (mQeaux_usees / 6.0))) + (partu_3 * (mQeaux_usees / 6.0))) / V_zone;

            //On remplace
            calcul_temp_sortie_ech(partu_4, mTee, mQeau);
            Tpz_si0 = Tpz_f;
            Tpz_0 = TVz_f;

            calcul_temp_sortie_ech(partu_3, Tpz_si0, mQeau);
            Tpz_si1 = Tpz_f;
            Tpz_1 = TVz_f;

            calcul_temp_sortie_ech(partu_2, Tpz_si1, mQeau);
            Tpz_si2 = Tpz_f;
            TVz_2 = TVz_f;

            calcul_temp_sortie_ech(partu_1, Tpz_si2, mQeau);
            Tpz_si3 = Tpz_f;
            Tpz_3 = TVz_f;

            partu_1 = ((Tpz_3 * (V_zone - (mQeaux_usees / 6.0))) + (mTeaux_usees * (mQeaux_usees / 6.0))) / V_zone;
            partu_2 = ((TVz_2 * (V_zone - (mQeaux_usees / 6.0))) + (partu_1 * (mQeaux_usees / 6.0))) / V_zone;
            partu_3 = ((Tpz_1 * (V_zone - (mQeaux_usees / 6.0))) + (partu_2 * (mQeaux_usees / 6.0))) / V_zone;
            partu_4 = ((Tpz_0 * (V_zone - (mQeaux_usees / 6.0))) + (partu_3 * (mQeaux_usees / 6.0))) / V_zone;

            //On remplace

            calcul_temp_sortie_ech(partu_4, mTee, mQeau);
            Tpz_si0 = Tpz_f;
            Tpz_0 = TVz_f;

            calcul_temp_sortie_ech(partu_3, Tpz_si0, mQeau);
            Tpz_si1 = Tpz_f;
            Tpz_1 = TVz_f;

            calcul_temp_sortie_ech(partu_2, Tpz_si1, mQeau);
            Tpz_si2 = Tpz_f;
            TVz_2 = TVz_f;

            calcul_temp_sortie_ech(partu_1, Tpz_si2, mQeau);
            Tpz_si3 = Tpz_f;
            Tpz_3 = TVz_f;

            partu_1 = ((Tpz_3 * (V_zone - (mQeaux_usees / 6.0))) + (mTeaux_usees * (mQeaux_usees / 6.0))) / V_zone;
            partu_2 = ((TVz_2 * (V_zone - (mQeaux_usees / 6.0))) + (partu_1 * (mQeaux_usees / 6.0))) / V_zone;
            partu_3 = ((Tpz_1 * (V_zone - (mQeaux_usees / 6.0))) + (partu_2 * (mQeaux_usees / 6.0))) / V_zone;
            partu_4 = ((Tpz_0 * (V_zone - (mQeaux_usees / 6.0))) + (partu_3 * (mQeaux_usees / 6.0))) / V_zone;

            //On remplace

            calcul_temp_sortie_ech(partu_4, mTee, mQeau);
            Tpz_si0 = Tpz_f;
            Tpz_0 = TVz_f;

            calcul_temp_sortie_ech(partu_3, Tpz_si0, mQeau);
            Tpz_si1 = Tpz_f;
            Tpz_1 = TVz_f;

            calcul_temp_sortie_ech(partu_2, Tpz_si1, mQeau);
            Tpz_si2 = Tpz_f;
            TVz_2 = TVz_f;

            calcul_temp_sortie_ech(partu_1, Tpz_si2, mQeau);
            Tpz_si3 = Tpz_f;
            Tpz_3 = TVz_f;

            partu_1 = ((Tpz_3 * (V_zone - (mQeaux_usees / 6.0))) + (mTeaux_usees * (mQeaux_usees / 6.0))) / V_zone;
            partu_2 = ((TVz_2 * (V_zone - (mQeaux_usees / 6.0))) + (partu_1 * (mQeaux_usees / 6.0))) / V_zone;
            partu_3 = ((Tpz_1 * (V_zone - (mQeaux_usees / 6.0))) + (partu_2 * (mQeaux_usees / 6.0))) / V_zone;
            partu_4 = ((Tpz_0 * (V_zone - (mQeaux_usees / 6.0))) + (partu_3 * (mQeaux_usees / 6.0))) / V_zone;

            //On remplace
            calcul_temp_sortie_ech(partu_4, mTee, mQeau);
            Tpz_si0 = Tpz_f;
            Tpz_0 = TVz_f;

            calcul_temp_sortie_ech(partu_3, Tpz_si0, mQeau);
            Tpz_si1 = Tpz_f;
            Tpz_1 = TVz_f;

            calcul_temp_sortie_ech(partu_2, Tpz_si1, mQeau);
            Tpz_si2 = Tpz_f;
            TVz_2 = TVz_f;

            calcul_temp_sortie_ech(partu_1, Tpz_si2, mQeau);
            Tpz_si3 = Tpz_f;
            Tpz_3 = TVz_f;

            //On remplace
            //It all comes down to this

            TV1_final = Tpz_3;
            TV2_final = TVz_2;
            TV3_final = Tpz_1;
            TV4_final = Tpz_0;

            Tes_recup_eu = Tpz_si3;

            // Positive when the loop water leaves warmer than it entered. The sign follows
            // Tes_recup_eu − mTee.
            Qtot_recup_eu = mQeau * 1000 * Cpe_boucle_bis * (Tes_recup_eu - mTee);

        }
        /// <summary>
        /// Computes one zone over a 10-minute step. It sets TVz_f, the zone's end temperature, and
        /// Tpz_f, the exchanger outlet, in fields read by the caller. It also overwrites
        /// UA_ech_zone_eq.
        /// </summary>
        public void calcul_temp_sortie_ech(double TVz_i, double Tpz_i, double debit_ech) {
            double Tf_tank, UA_total, Flux_eq, Capa_cuve, Tf_moy;

            //        // Calcul de la température d'eau froide v.f.(°C),
            //  Ici on calcule la température d'eau dans la cuve (Zone) à t=i et qui sort des échangeurs (Zone_f) à t=(i+1) 
            UA_ech_zone_eq = debit_ech * 1000 * Cpe_boucle_bis * (1 - Math.Exp(-UA_ech_zone / (debit_ech * 1000 * Cpe_boucle_bis)));
            UA_total = UA_ech_zone_eq + UA_cuve_zone;
            Capa_cuve = V_zone * Cpe_boucle_bis * 1000;


            //varition de upz pour recalcul de vz_f et utmoyen
            int id;
            // The iteration starts one degree above the inlet and runs a fixed 10 times with no
            // convergence test. Each pass feeds the mean water temperature back in.
            Tf_tank = Tpz_i + 1;
            for (id = 1; id <= 10; id++) {
                Flux_eq = UA_ech_zone_eq * Tf_tank + UA_cuve_zone * Tamb;
                // Exponential relaxation of the zone toward its equilibrium temperature over 1/6
                // h.
                TVz_f = Flux_eq / UA_total - (Flux_eq / UA_total - TVz_i) * Math.Exp(-UA_total / Capa_cuve * 1.0 / 6.0);//Calcul de la température de l'eau dans la cuve sur la base d'un pas de temps de 10 minutes = 1/6 heure
                // Energy balance: the heat lost by the zone, minus the tank losses to Tamb, is
                // what the exchanger water gains. The factor 6 turns per-step energy into a
                // per-hour rate.
                Tpz_f = Tpz_i + (Cpe_boucle_bis * 1000 * V_zone * 6 * (TVz_i - TVz_f) - UA_cuve_zone * (TVz_f - Tamb)) / (Cpe_boucle_bis * 1000 * debit_ech);
                Tf_moy = (Tpz_i + Tpz_f) / 2;
                Tf_tank = Tf_moy;
            }

        }
    }
}
