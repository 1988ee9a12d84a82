/*
 * Simulates one time step of a solar collector loop that feeds a module through a counterflow heat
 * exchanger. Initialise sets the carried state to 20 °C and zero flow, and it must run before the
 * first step. Each call to Calcul_boucle_solaire then adjusts the loop flow from the previous
 * outlet temperatures. It solves supply-pipe, collector and return-pipe temperatures in that
 * order, decides whether the loop runs, and derives exchanger effectiveness, pump consumption and
 * interior pipe losses. deb_sol, deb_SLM, marche_sol, T_b and its two previous values persist
 * between calls and drive the next step.
 */
using System;
using System.Xml.Serialization;
using RT2012.Extensions;
using System.Linq;
using System.ComponentModel.Composition;
using static T5_BralaVio_Comfort_E_PLUS_XL.T5_BralaVio_Comfort_E_PLUS_XL_Data;

namespace T5_BralaVio_Comfort_E_PLUS_XL
{
        public class Boucle_solaire_module_SLM
        {
            [XmlIgnore]
            public double Alpha { get; set; }
            [XmlIgnore]
            public double Beta { get; set; }
            [XmlIgnore]
            public double alb { get; set; }
            [XmlIgnore]
            public double S_capteur { get; set; }
            [XmlIgnore]
            public double deb_sol_nom_capteur { get; set; }
            [XmlIgnore]
            public E_Type_module_SLM Type_module_SLM { get; set; }
            [XmlIgnore]
            public double Ue { get; set; }
            [XmlIgnore]
            public double Le_aller { get; set; }
            [XmlIgnore]
            public double Ui { get; set; }
            [XmlIgnore]
            public double Li_aller { get; set; }
            [XmlIgnore]
            public double a2 { get; set; }
            [XmlIgnore]
            public double n_0 { get; set; }
            [XmlIgnore]
            public double a1 { get; set; }
            [XmlIgnore]
            public double Le_retour { get; set; }
            [XmlIgnore]
            public double Li_retour { get; set; }
            [XmlIgnore]
            public double deb_SLM_nom { get; set; }
            [XmlIgnore]
            public double UA_SLM { get; set; }
            [XmlIgnore]
            public double Pp_charge_SLM { get; set; }
            [XmlIgnore]
            public double Pp_solaire { get; set; }
            [XmlIgnore]
            public int i_meandre { get; set; }

            //autres parametres necessaires aux calculs
            private const double rhow = 1;//1kg/l
            private const double cw = 1.163;//Wh/l/K
            private const double rhow_gly = 1.024;//kg/l
            private const double cw_gly = 1.05;//Wh/l/K
            private const double Tamb_sol = 20;//°C on prend Tamb_sol fixe
            private const double alpha_p = 0.5;//coef du selmagne rendement de conversion eau << electricité
            //variables intermediaires
            public double epsilon_SLM { get; private set; }
            public double W_aux_boucle_solaire { get; private set; }
            [XmlIgnore]
            public double K_theta { get; set; }
            [XmlIgnore]
            public double hauteur_soleil { get; set; }
            [XmlIgnore]
            public double azimut_soleil { get; set; }
            [XmlIgnore]
            public double Text { get; set; }
            [XmlIgnore]
            public RT_Mois NumMois { get; set; }
            [XmlIgnore]
            public int NumJour { get; set; }
            [XmlIgnore]
            public int Pastemps { get; set; }
            public double phi_vc_BS { get; private set; }
            //variables intermediaires
            public double T_e { get; private set; }
            public int passage { get; private set; }
            public int marche_sol { get; private set; }
            public double deb_SLM{ get; private set; }
            public double deb_sol { get; private set; }
            public double T_d { get; private set; }
            public double T_b { get; private set; }
            public double T_b_hmoins1 { get; private set; }
            public double T_b_hmoins2 { get; private set; }

            public double T1_i_Nbiter_bis { get; private set; }
            public double T_s_bis { get; private set; }


            /// <summary>
            /// Starts every carried temperature at the fixed 20 °C ambient and both flows at zero,
            /// so the first step sees no temperature rise and falls into the 30 % minimum-flow
            /// branches.
            /// </summary>
            public void Initialise()
            {
                //initialisation temperature au depart soleil
                T_d = Tamb_sol;
                T_b = Tamb_sol;
                T_b_hmoins1 = Tamb_sol;
                T_b_hmoins2=Tamb_sol;
                T_e = Tamb_sol;
                marche_sol = 0;
                deb_sol = 0;  //m3/h
                deb_SLM=0;    //m3/h

                
            }     
   

            public void Init_OnNewHour_bis()
            {
            }

            /// <summary>
            /// Caller sets the geometry, collector coefficients, K_theta and Text beforehand;
            /// results are read from the properties afterwards. T_s feeds the supply pipe,
            /// T1_i_Nbiter is compared with the collector outlet, and the two T_sb values set the
            /// exchanger-side flow.
            /// </summary>
            public void Calcul_boucle_solaire(double Isr_star, double T1_i_Nbiter, double T_s,double T_sb_hmoins1,double T_sb_hmoins2)
            {
                T1_i_Nbiter_bis = T1_i_Nbiter; //valeur de T1_i Niter première itération
                T_s_bis = T_s;

                this.epsilon_SLM = 0;
                W_aux_boucle_solaire = 0;
                phi_vc_BS = 0;
                passage = 0;

                // Shifts the outlet history before T_b is overwritten, so the flow rule below
                // compares the previous step's outlet with the one before it.
                T_b_hmoins2 = T_b_hmoins1;
                T_b_hmoins1 = T_b;
                
                //variable temporaire à t - 1h
                double deb_sol_hmoins1 = deb_sol;
                // Both previous flows are captured here because the rules below scale them and
                // then overwrite the properties.
                double deb_SLM_hmoins1 = deb_SLM;

                //calcul angle entre pan capteur et soleil
		        double cos_thta_soleil = Math.Min(Math.PI / 2, (Math.Acos(Math.Cos(hauteur_soleil *Math.PI/180)) *
					    Math.Sin(Beta*Math.PI/180) * Math.Cos((azimut_soleil*Math.PI / 180) - (Alpha*Math.PI / 180))
						+ Math.Sin(hauteur_soleil *Math.PI/180) * Math.Cos(Beta*Math.PI/180)));

                //calcul module d'exposition
		        double Module_exp_sol_nom = deb_sol_nom_capteur * S_capteur;

                //calcul deb_sol
                if (T_b_hmoins1 < 49)
                {
                    // Below 49 °C the flow is pinned to 30 % of nominal; for example 0.05 per m²
                    // over 4 m² gives a 0.2 nominal and 0.06 here.
                    deb_sol = 0.3 * Module_exp_sol_nom;
                }
                else
                {
                    // Each whole degree of rise adds 5 % of the previous flow, and Floor rounds
                    // down. A rise from 52.6 to 55.1 gives Floor(2.5)=2, so 0.1 becomes 0.11,
                    // while a fall of 0.4 K gives Floor(-0.4)=-1 and cuts 5 %.
                    deb_sol = deb_sol_hmoins1 + Math.Floor(T_b_hmoins1 - T_b_hmoins2) * 0.05 * deb_sol_hmoins1;

                    // Keeps the adjusted flow between 30 % and 100 % of the nominal exposure flow.
                    if (deb_sol > Module_exp_sol_nom)
                    {
                        deb_sol = Module_exp_sol_nom;
                    }
                    else if (deb_sol < 0.3 * Module_exp_sol_nom)
                    {
                        deb_sol = 0.3 * Module_exp_sol_nom;
                    }
                }

                //calcul température sortie collecteur
                double B_0 = (-Ue * Le_aller - Ui * Li_aller + 2*deb_sol*cw_gly *rhow_gly)/(Ue*Le_aller + Ui*Li_aller + 2*deb_sol*cw_gly *rhow_gly);
                double B_1 = 2 * ((1 / 2.0) * Pp_solaire + Ue * Le_aller * Text + Ui * Li_aller * Tamb_sol) / (Ue * Le_aller + Ui * Li_aller + 2*deb_sol*cw_gly *rhow_gly);
                T_d = B_0 * T_s_bis + B_1;

                //calcul Temperature sortie module
                double sol_1; // racine temporaire de l'equation
                double sol_2; // racine temporaire de l'equation
                double delta;
                double x_grand;
                double x_petit;
                // With no quadratic loss term, the collector balance at mean temperature
                // (T_b+T_d)/2 is linear in T_b and is solved directly.
                if (a2 == 0)
                {
                    T_b = (n_0 * S_capteur * Isr_star * K_theta+deb_sol*cw_gly* rhow_gly*T_d + a1 * S_capteur * (Text - T_d/2)) / (deb_sol*cw_gly 
                        *rhow_gly + a1 * S_capteur / 2);
                }
                else
                {
                        // A, B and C are the coefficients of the collector balance written as a
                        // quadratic in x = T_b + T_d, the sum being twice the mean collector
                        // temperature.
                        double A = -a2 * S_capteur / 4;
                        double B = a2 * S_capteur * Text - a1 * S_capteur / 2 -deb_sol*cw_gly* rhow_gly;
                        double C = n_0 * S_capteur * Isr_star * K_theta + a1 * S_capteur * Text - a2 * S_capteur * Math.Pow(Text, 2)+2*deb_sol*cw_gly*rhow_gly*T_d;
                        
                        delta = Math.Pow(B, 2) - 4 * A * C;

                        if (delta >= 0)
                        {
                            sol_1 = (-B - Math.Sqrt(delta)) / (2 * A);
                            sol_2 = (-B + Math.Sqrt(delta)) / (2 * A);
                        }
                        else
                        {
                            // With no real root, x falls back to 2·T_d, which makes T_b equal to
                            // T_d.
                            sol_1 = 2 * T_d ;
                            sol_2 = 2 * T_d ;
                        }

                        x_grand = Math.Max(sol_1, sol_2);
                        x_petit = Math.Min(sol_1, sol_2);

                        // Keeps the root nearest 2·T_d, so T_b stays the solution closest to the
                        // inlet temperature; on a tie the larger root wins.
                        if (Math.Abs(x_grand - 2 * T_d ) <= Math.Abs(x_petit - 2 * T_d ))
                        {
                            T_b = x_grand - T_d ;
                        }
                        else
                        {
                            T_b = x_petit - T_d ;
                        }
                    
                }
                //calcul T_e
                double C_0 = (-Ue * Le_retour - Ui * Li_retour + 2*deb_sol*cw_gly *rhow_gly)/(Ue*Le_retour + Ui*Li_retour + 2*deb_sol*cw_gly *rhow_gly);
                // The return pipe uses the same balance as the supply pipe but with no pump heat
                // term, giving T_e = C_0·T_b + C1.
                double C1 = 2 * ( Ue * Le_retour * Text + Ui * Li_retour * Tamb_sol) /(Ue * Le_retour + Ui * Li_retour + 2*deb_sol*cw_gly *rhow_gly);
                T_e = C_0 * T_b + C1;

                //calcul type de marche sol
                if (T_b - T1_i_Nbiter >= 7 || (T_b - T1_i_Nbiter >= 5 & marche_sol == 1) || (T_b >= 110 & i_meandre == 0) || 
                    (T_b_hmoins1 >= T_b & T_b >= 105 & i_meandre == 0) || (T1_i_Nbiter > 85 & (T1_i_Nbiter - T_b) <= 10 & i_meandre == 0))
                {
                    // Running needs a 7 K lead of T_b over T1_i_Nbiter, or only 5 K if the
                    // previous step ran, since marche_sol still holds that value here. When
                    // i_meandre is 0, the loop is also forced on at T_b ≥ 110, at T_b ≥ 105 when
                    // not rising, or when T1_i_Nbiter is above 85 and T_b is no more than 10 K
                    // below it.
                    marche_sol = 1;
                } 
                else
                {
                    marche_sol = 0;
                }

                //calcul passage

                if ((T_e >= 35) && (marche_sol== 1))
                {
                    // passage is set only while running with a return temperature of at least 35
                    // °C.
                    passage = 1;
                }
                else 
                {
                    passage = 0;
                }

                //calcul debit SLM
                if (T_sb_hmoins1 < 46)
                {
                    // Same rule as the loop flow, but with a 46 °C threshold on the outlet
                    // temperatures passed in by the caller, and scaled from deb_SLM_nom.
                    deb_SLM = 0.3 * deb_SLM_nom;
                }
                else
                {
                    deb_SLM = deb_SLM_hmoins1 + Math.Floor(T_sb_hmoins1-T_sb_hmoins2)*0.05*deb_SLM_hmoins1;

                    if (deb_SLM > deb_SLM_nom)
                    {
                        deb_SLM = deb_SLM_nom;
                    }
                    else if (deb_SLM < 0.3*deb_SLM_nom)
                    { 
                        deb_SLM = 0.3* deb_SLM_nom;
                    }
                }
           
                //calcul 1-E_SLM
                double deb_rhow_cw_sol = deb_sol * cw_gly *rhow_gly;
                // Capacity rates use glycol properties on the loop side and plain water properties
                // on the module side.
                double deb_rhow_cw_SLM = deb_SLM * cw * rhow;

                double deb_rhow_cw_min = Math.Min(deb_rhow_cw_sol, deb_rhow_cw_SLM);
                double deb_rhow_cw_max = Math.Max(deb_rhow_cw_sol, deb_rhow_cw_SLM);

                double Cratio = deb_rhow_cw_min / deb_rhow_cw_max;

                double NTU_SLM = UA_SLM / deb_rhow_cw_min;

                // Counterflow effectiveness from NTU and the capacity ratio; for instance NTU 1
                // and ratio 0.5 give 0.3935/0.6967 ≈ 0.565.
                epsilon_SLM = (1 - Math.Exp(-NTU_SLM * (1 - Cratio))) / (1 - Cratio * Math.Exp(-NTU_SLM * (1 - Cratio)));

                //calcul W_aux
		        double W_aux_1 = marche_sol * Math.Pow(deb_SLM / deb_SLM_nom, 0.66667) * Pp_charge_SLM; //fonctionnement SLM

		        // W_aux_1 scales the rated module pump power by the flow ratio raised to 0.66667,
		        // so 30 % flow costs 0.3^0.66667 ≈ 0.448 of rating. PS20 modules scale the loop
		        // pump the same way, and other types charge full Pp_solaire. marche_sol 0 zeroes
		        // both terms.
		        double W_aux_2;
                if (Type_module_SLM == E_Type_module_SLM.PS20)
			        W_aux_2 = marche_sol * Math.Pow(deb_sol / Module_exp_sol_nom, 0.66667) * Pp_solaire; //fonctionnement boucle solaire
		        else
			        W_aux_2 = marche_sol  * Pp_solaire; //fonctionnement boucle solaire

		        W_aux_boucle_solaire = W_aux_1 + W_aux_2;

                // Only the indoor pipe lengths count, each at the mean of its end temperatures
                // against 20 °C, and a net gain is floored to zero.
                phi_vc_BS = Math.Max(Ui * Li_aller * ((T_s_bis + T_d) / 2 - Tamb_sol) + Ui * Li_retour * ((T_b + T_e) / 2 - Tamb_sol), 0);
	        }

        }
}
