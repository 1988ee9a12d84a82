/*
 * Models a water/air exchanger fed with outdoor air for a heat pump loop. Initialise derives
 * reference conductances and mass flows from one rated operating point. Calcul_recup_AE scales
 * those to the current flows and gets the recovered power, the water outlet temperature and the
 * outlet air state, including condensation. Calcul_recup_AE reads UA_int_ref, UA_ext_ref,
 * Qm_air_ref and Qm_eau_ref, so Initialise must run first, after the *_ref properties, rho_boucle
 * and Cpe_boucle are set. Results are exposed through Tes_recup_air and Qtot_recup_air; the other
 * outlet values stay in private fields that only the tab-separated debug writer reads.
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
    /// Classe trait√©e lorsque le r√©cup√©rateur d'eau est sur l'air ext√©rieur
    /// </summary>
    class Recup_AE
    {
        #region Propri√©t√©s utilis√©es en lecteurs / √©criteurs pour l'affichage / le debug
        /// <summary>
        /// The path is relative, so the file is created in the process working directory; both
        /// debug methods open it in append mode, so rows accumulate across runs.
        /// </summary>
        const string Cst_Nom_Fichier_Debug_Extension_Excel = "Sortie_recup_AE.txt"; // nom du fichier debug
        #endregion

        #region Propri√©t√©s
        /// <summary>
        /// Rated operating point read only by Initialise: Q_ref is the rated power, Tee_ref/Tes_ref
        /// the water inlet and outlet, Tae_ref/Tas_ref the air inlet and outlet temperatures, and
        /// Qair_ref the air volume flow in m3/h. XmlIgnore keeps these inputs out of XML
        /// serialization.
        /// </summary>
        [XmlIgnore] public STD Q_ref { get; set; }
        [XmlIgnore] public STD Tee_ref { get; set; }
        [XmlIgnore] public STD Tes_ref { get; set; }
        [XmlIgnore] public STD Tae_ref { get; set; }
        [XmlIgnore] public STD Tas_ref { get; set; }
        [XmlIgnore] public STD Qair_ref { get; set; }
        /// <summary>
        /// NumMois, NumJour and Pastemps are only copied into debug rows; no calculation reads
        /// them.
        /// </summary>
        [XmlIgnore] public RT NumMois { get; set; }
        [XmlIgnore] public TV NumJour { get; set; }
        [XmlIgnore] public TV Pastemps { get; set; }
        /// <summary>
        /// rho_boucle turns debit_eau from m3/h into kg/s; Cpe_boucle gives the water capacity rate
        /// and the reference water mass flow.
        /// </summary>
        [XmlIgnore] public STD rho_boucle { get; set; }
        [XmlIgnore] public STD Cpe_boucle { get; set; }


        /// <summary>
        /// Written by Initialise and 0 until then; the flow scaling in Calcul_recup_AE divides by
        /// them.
        /// </summary>
        private STD UA_int_ref = 0.0;
        private STD UA_ext_ref = 0.0;
        private STD Qm_eau_ref = 0.0;
        private STD Qm_air_ref = 0.0;

        /// <summary>
        /// Effectiveness from the last step in which both flows were non-zero; Calcul_recup_AE does
        /// not reset it.
        /// </summary>
        private STD E = 0.0;

        /// <summary>
        /// Per-step values kept for the debug row; Calcul_recup_AE zeroes them before recomputing.
        /// </summary>
        private STD mQm_eau = 0.0;
        private STD mQ_eau = 0.0;
        private STD mQm_air = 0.0;
        private STD mQ_air_entree = 0.0;
        private STD Q_air_sortie = 0.0;
        private STD mTee = 0.0;
        private STD mTae = 0.0;
        private STD mWae = 0.0;
        private STD Was = 0.0;
        private STD mHum_rel_entree = 0.0;
        private STD Hum_rel_sortie = 0.0;
        private STD Tas = 0.0;
        private STD Qm_eau_cond = 0.0;

        public STD Tes_recup_air { get; private set; }
        public STD Qtot_recup_air { get; private set; }
        #endregion

        #region Cst
        /// <summary>
        /// Split factor between inner and outer conductance: with n = 1.89, Initialise gives
        /// UA_int_ref = 2.89·UA and UA_ext_ref ≈ 1.529·UA.
        /// </summary>
        const STD n = 1.89;// n indiqu√© dans la 9869-1
        /// <summary>
        /// Specific heats of water vapour and dry air in J/(kg·K), combined as Ca + W·Cv for moist
        /// air per kg of dry air.
        /// </summary>
        const STD Cv = 1830.0; const STD Ca = 1006.0;
        #endregion
        #region METHODS PUBLICS

        #region Methodes pour l'affichage / le debug
        /// <summary>
        ///écriture du fichier de sortie
        /// </summary>
        public void Initialise_fichier_recup_AE()
        {
            // Each call appends another header line; the column order must match
            // Ecriture_fichier_recup_AE.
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
            ligne += "\tdebit_air_mass(kg/s)";
            ligne += "\tdebit_air_entree(m3/h)";
            ligne += "\tdebit_air_sortie(m3/h)";
            ligne += "\tTair_entree(°C)";
            ligne += "\tTair_sortie(°C)";
            ligne += "\tHum_spe_entree(kg/kgas)";
            ligne += "\tHum_spe_sortie(kg/kgas)";
            ligne += "\tHum_rel_entree(%)";
            ligne += "\tHum_rel_sortie(%)";
            ligne += "\tdebit_eau_cond(kg/s)";
            ligne += "\tEfficacite";

            file.WriteLine(ligne);
            file.Close();
        }

        /// <summary>
        /// Ecriture du fichier excel de debug
        /// </summary>
        public void Ecriture_fichier_recup_AE()
        {
            //ouvrir le fichier en ajout en fin de fichier
            StreamWriter file = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel, true); //ouverture en ajout

            //ecriture de la ligne de donnee
             string ligne=Convert.ToString(NumMois);
            // Convert.ToString formats with the current culture, so the decimal separator in the
            // file follows the machine settings.
            ligne += "\t" + Convert.ToString(NumJour);
            ligne += "\t" + Convert.ToString(Pastemps);
            ligne += "\t" + Convert.ToString(mQm_eau);
            ligne += "\t" + Convert.ToString(mQ_eau);
            ligne += "\t" + Convert.ToString(mTee);
            ligne += "\t" + Convert.ToString(Tes_recup_air);
            ligne += "\t" + Convert.ToString(Qtot_recup_air);
            ligne += "\t" + Convert.ToString(mQm_air);
            ligne += "\t" + Convert.ToString(mQ_air_entree);
            ligne += "\t" + Convert.ToString(Q_air_sortie);
            ligne += "\t" + Convert.ToString(mTae);
            ligne += "\t" + Convert.ToString(Tas);
            ligne += "\t" + Convert.ToString(mWae);
            ligne += "\t" + Convert.ToString(Was);
            ligne += "\t" + Convert.ToString(mHum_rel_entree);
            ligne += "\t" + Convert.ToString(Hum_rel_sortie);
            ligne += "\t" + Convert.ToString(Qm_eau_cond);
            ligne += "\t" + Convert.ToString(E);
            file.WriteLine(ligne);

            //fermer le fichier
            file.Close();
        }
        #endregion
        #region Methodes metier

        //METHODE INTIALISATION
        /// <summary>
        /// Initialisation des donn√©es par calcul
        /// </summary>
        public void Initialise()
        {
           // Both ratios are normalised by Tae_ref − Tee_ref, which must be non-zero; the
           // logarithms below also need Tpe and Te under 1.
           STD Tpe = (Tae_ref - Tas_ref) / (Tae_ref - Tee_ref);// indiqu√© en tant que Tb dans la 9869-1
           STD Te = (Tes_ref - Tee_ref) / (Tae_ref - Tee_ref); // indiqu√© en tant que Ta dans la 9869-1


           // The ratio a1/a0 scales the logarithmic mean difference computed next; UA is the rated
           // power divided by that corrected difference.
           STD a1 = Te / Math.Log(1 / (1 - ((Te / Tpe) * Math.Log(1 / (1 - Tpe)))));
           STD a0 = (Tpe - Te) / Math.Log((1 - Te) / (1 - Tpe));

           STD DT_Ta_Tb = a1 / a0;
           // Logarithmic mean of the end differences Tae_ref − Tes_ref and Tas_ref − Tee_ref; if
           // the two are equal this is 0/0 and gives NaN.
           STD DT_Ta_Tb_bis = (Tae_ref - Tes_ref - (Tas_ref - Tee_ref)) / Math.Log((Tae_ref-Tes_ref) / (Tas_ref-Tee_ref));
           STD UA = Q_ref / (DT_Ta_Tb * DT_Ta_Tb_bis);

           // This split keeps the series sum exact at the reference point, since 1/((1+n)UA) +
           // n/((1+n)UA) = 1/UA. UA_combine therefore equals UA when the current flows match the
           // reference flows.
           UA_int_ref = (1.0 + n) * UA;
           UA_ext_ref = (1.0 + n) / n * UA;
		  
           // Air density is taken as 1.292 scaled by 273.15/(273.15 + T). At 20 °C this is about
           // 1.204, so 1000 m3/h becomes about 0.334 kg/s.
           STD Ro = 1.292 * 273.15 / (273.15 + Tae_ref);
           Qm_air_ref = Qair_ref * Ro / 3600.0;//en kg/s

           // Reference water mass flow from the rated power and the water temperature rise;
           // Tes_ref equal to Tee_ref divides by zero.
           Qm_eau_ref = Q_ref / (Cpe_boucle * (Tes_ref - Tee_ref));
        }
        /// <summary>
        /// Methode de calculs principale pour le r√©cupAE
        /// </summary>
        public void Calcul_recup_AE(STD ind_unites, STD debit_eau, STD debit_air, STD Tee, STD Tae, STD humidite_ae, TV Id_fonct_PAC)
        {
            //Initialisation pour la stimulation SimulX
            mQm_eau = 0.0;
            mQ_eau = 0.0;
            mQm_air = 0.0;
            mQ_air_entree = 0.0;
            Q_air_sortie = 0.0;
            mHum_rel_entree = 0.0;
            Hum_rel_sortie = 0.0;
            mTee = 0.0;
            mTae = 0.0;
            mWae = 0.0;
            Was = 0.0;
            Tas = 0.0;
            Qm_eau_cond = 0.0;
            Qtot_recup_air = 0.0;
            Tes_recup_air = 0.0;
            // Standard atmospheric pressure, used in every humidity conversion of the step.
            STD P = 101325;// Pression atmosph√©rique en Pascals
            STD UA_int, UA_ext, UA_combine, CmMin, CmMax, Ratio, NTU, W;
            STD Qm_a = 0.0;
			
			//FIN INITIALISATION

			//Calcul si sur lalimentation
            mQ_eau = debit_eau;
            // debit_eau is in m3/h; multiplying by rho_boucle and dividing by 3600 gives kg/s.
            mQm_eau = mQ_eau * rho_boucle / 3600.0;

			//Calcul si sur l'admission
            mTee = Tee;

            mTae = Tae;
            STD Ro;
			STD Wsat;
            // When ind_unites is 0, debit_air is a volume flow in m3/h and humidite_ae a relative
            // humidity in percent. Any other value means debit_air is already a mass flow in kg/s
            // and humidite_ae is used directly as the humidity ratio.
            if (ind_unites == 0.0)//0 pour m3 /h de l'air est choisi
            {
                mQ_air_entree = debit_air;
                //Convertir l'humidité relative en humidité absolue
                //Transformation de l'humidité relative en humidité spécifique
                Ro = 1.292 * 273.15 / (273.15 + Tae);
                mQm_air = mQ_air_entree * Ro / 3600.0;//en kg/s

                mHum_rel_entree = humidite_ae;
                Wsat = 0.0;
                // Saturation vapour pressure in Pa as 10^(2.7862 + k·T/(c + T)), with one
                // coefficient pair at or below 0 °C and another above; the same form recurs below
                // for Td and Tas.
                if (Tae <= 0)
                {
                    Wsat = 2.7862 + 9.7561 * Tae / (272.67 + Tae);
                }
                else
                {
                    Wsat = 2.7862 + 7.5526 * Tae / (239.21 + Tae);
                }
                Wsat = Math.Pow(10, Wsat);

                // Saturated humidity ratio 0.62198·psat/(P − psat) scaled by RH/100, so 50 % gives
                // half the saturated value.
                mWae = 0.62198 * Wsat / (P - Wsat) * mHum_rel_entree/100;
            }
            else         //1 pour g/kg de l'air est choisi
            {
                mQm_air = debit_air;
                mWae = humidite_ae ;

                Ro = 1.292 * 273.15 / (273.15 + Tae);
                mQ_air_entree = mQm_air * 3600.0 / Ro;//en m3/h

                //Transformation de l'humidité spécifique en humidité relative
                Wsat = 0.0;
                if (Tae <= 0)
                {
                    Wsat = 2.7862 + 9.7561 * Tae / (272.67 + Tae);
                }
                else
                {
                    Wsat = 2.7862 + 7.5526 * Tae / (239.21 + Tae);
                }
                Wsat = Math.Pow(10, Wsat);

                // Inverse conversion: the vapour pressure W/(0.62198 + W)·P divided by the
                // saturation pressure, as a percentage.
                mHum_rel_entree = mWae / (0.62198 + mWae) * (P / Wsat) * 100;
            }

            //lancement machine de calcul
            if (mQm_air != 0.0 && mQm_eau != 0.0)
            {
                // Conductances follow the flows with exponent 0.8 on the water side and 0.67 on
                // the air side. Halving the water flow multiplies UA_int by 0.5^0.8 ≈ 0.574;
                // halving the air flow multiplies UA_ext by 0.5^0.67 ≈ 0.628.
                UA_int = UA_int_ref / Math.Pow(Qm_eau_ref, 0.8) * Math.Pow(mQm_eau, 0.8);
                UA_ext = UA_ext_ref / Math.Pow(Qm_air_ref, 0.67) * Math.Pow(mQm_air, 0.67);
                UA_combine = 1.0 / (1.0 / UA_int + 1.0 / UA_ext);

                
                // Cm1 is the moist-air capacity rate and Cm2 the water capacity rate in W/K; on a
                // tie, the water side becomes CmMin.
                STD Cm1 = mQm_air * (Ca + mWae * Cv);
                STD Cm2 = mQm_eau * Cpe_boucle;
                 
		 if (Cm1<Cm2)
                {
                    CmMin = mQm_air * (Ca + mWae * Cv);
                    CmMax = mQm_eau * Cpe_boucle;
                }
                else
                {
                    CmMin = mQm_eau * Cpe_boucle;
                     CmMax = mQm_air * (Ca + mWae * Cv);
					
					
                }

                

                //Stockage de la valeur N
                Ratio = CmMin / CmMax;
                // Ratio and NTU feed one of two effectiveness formulas, chosen by which stream is
                // smaller. The test CmMin == Cm2 is exact because CmMin was computed with the same
                // expression as Cm2.
                NTU = UA_combine / CmMin;

                //calcul uniquement de l'efficacite avec calcul de CmMax et Cmmin n'afficher l'efficacite que si CmMax different de 0.0 
                if (CmMin == Cm2)
                {
                    E = 1.0 - Math.Exp((-1.0 / (Ratio)) * (1.0 - Math.Exp(-Ratio * NTU)));

                }
                else
                {
                    E = 1.0 / (Ratio) * (1.0 - Math.Exp(-Ratio * (1.0 - Math.Exp(-NTU))));
                }

               

                // W is the largest possible transfer for the inlet difference. For example, CmMin
                // 300, Tae − Tee 10 and E 0.6 give 1800 W. A positive value means the water gains
                // heat and the air loses the same amount.
                W = CmMin * (mTae - Tee);
                Qtot_recup_air = E * W;
                // Water outlet temperature from the power taken by the water stream.
                Tes_recup_air = Tee + Qtot_recup_air / Cm2;//calcul de Tee en sortie pour l'eau glycolée


                //CALCUL T SORTIE AIR
                Tas = mTae - Qtot_recup_air / Cm1;


                // Td, the mean water temperature, is the temperature the air approaches in the wet
                // case; Tee 5 and Tes 8 give 6.5.
                STD Td = (Tee + Tes_recup_air) / 2.0;
                // B is log10 of the inlet vapour pressure, and Ts inverts the above-zero
                // saturation formula to give the inlet dew point. An outlet at or above it keeps
                // the inlet humidity with no condensate.
                STD B = Math.Log10(P * mWae / (0.62198 + mWae));
                STD Ts = 239.21 * (B - 2.7862) / (2.7862 + 7.5526 - B);

                if (Tas >= Ts)
                {
                    Was = mWae;
                    Qm_eau_cond = 0.0;
                }

                else
                {
                    // The outlet humidity moves from the inlet value toward the saturated ratio Wd
                    // at Td by the same effectiveness E, and Tas is recomputed toward Td. Dry-air
                    // flow times the removed moisture is reported as condensate.
                    STD Pa = 0.0;
                    if (Td <= 0)
                    {
                        Pa = 2.7862 + 9.7561 * Td / (272.67 + Td);
                    }
                    else
                    {
                        Pa = 2.7862 + 7.5526 * Td / (239.21 + Td);
                    }
                    Pa = Math.Pow(10, Pa);
                    STD Wd = 0.62198 * Pa / (P - Pa);

                    Was = mWae - E * (mWae - Wd);

                    //CALCUL T SORTIE AIR

                    Tas = mTae - E * ((Ca + Wd * Cv) / (Ca + Was * Cv)) * (mTae - Td);

                    Qm_a = mQm_air * (mWae -Was);
                    Qm_eau_cond = Qm_a;
                }


                // Outlet volume flow uses the density at the outlet temperature, so the same mass
                // flow gives a different m3/h than at the inlet.
                Ro = 1.292 * 273.15 / (273.15 + Tas);
                Q_air_sortie = mQm_air * 3600.0 / Ro;//en m3/h


                // Hum_rel_sortie first holds the saturation pressure at Tas, then is overwritten
                // with the relative humidity.
                Hum_rel_sortie = 0.0;
                if (Tas <= 0)
                {
                    Hum_rel_sortie = 2.7862 + 9.7561 * Tas / (272.67 + Tas);
                }
                else
                {
                    Hum_rel_sortie = 2.7862 + 7.5526 * Tas / (239.21 + Tas);
                }
                Hum_rel_sortie = Math.Pow(10, Hum_rel_sortie);

                Hum_rel_sortie = Was / (0.62198 + Was) * (P / Hum_rel_sortie) * 100;

				//Correction de Tes en fonction du sens d'échange avec l'air
			
				if((Tes_recup_air<mTee& Id_fonct_PAC==1)||(Tes_recup_air>mTee& Id_fonct_PAC==2))
				{
					// When Id_fonct_PAC is 1 and the water would be cooled, or it is 2 and the
					// water would be warmed, the exchange is discarded: outlets revert to the
					// inlets and the power is zero.
					Tas = mTae;
					Was = mWae;
					Qm_eau_cond = 0.0;
					Q_air_sortie = mQ_air_entree ;
					Hum_rel_sortie = mHum_rel_entree ;
					Tes_recup_air = mTee;
					Qtot_recup_air = 0.0;	
				}

            }
            else
            {
                // With no air or water flow nothing is exchanged: outlets copy the inlets and the
                // recovered power is zero.
                Tas = mTae;
                Was = mWae;
                Qm_eau_cond = 0.0;
                Q_air_sortie = mQ_air_entree;
                Hum_rel_sortie = mHum_rel_entree;
                Tes_recup_air = mTee;
                Qtot_recup_air = 0.0;
            }//fin if (mQm_air != 0.0)
        }
        #endregion
        #endregion
    }
}
