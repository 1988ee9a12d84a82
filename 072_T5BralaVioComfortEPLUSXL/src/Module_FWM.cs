/*
 * Computes, for each call, the flow, auxiliary electric consumption and heat exchanger
 * effectiveness of one FWM module or a cascade of them. Both entry points reset their outputs and
 * compute nothing further unless aQreq is positive. When it is, they turn demand into a required
 * flow deb_besoin and map it linearly onto the module flow. Pump consumption is then scaled by
 * flow ratio to the power 0.66667, and the counterflow effectiveness formula is applied. No state
 * carries over between calls beyond the configuration properties.
 */
using System;
using System.Xml.Serialization;
using RT2012.Extensions;
using System.Linq;
using System.ComponentModel.Composition;
using static T5_BralaVio_Comfort_E_PLUS_XL.T5_BralaVio_Comfort_E_PLUS_XL_Data;

namespace T5_BralaVio_Comfort_E_PLUS_XL
{
        public class Module_FWM
        {

            [XmlIgnore]
            public E_type_res_inter_gr_ecs type_res_inter_gr_ecs { get; set; }
            [XmlIgnore]
            public E_Type_module_FWM Type_module_FWM { get; set; }
            //parametres d'entrées
            [XmlIgnore]
            public double Nb_modFWM_boucl { get; set; }
            [XmlIgnore]
            public double deb_pointe_charge { get; set; }
            [XmlIgnore]
            public double deb_pointe_boucl { get; set; }
	        [XmlIgnore]
            public double deb_seuil_boucl { get; set; }
            [XmlIgnore]
            public double Pp_charge_FWM { get; set; }
            [XmlIgnore]
            public double Pp_bouclage { get; set; }
            [XmlIgnore]
            public double UA_FWM { get; set; }

            [XmlIgnore]
            public double theta_cw { get; set; }


            public double W_aux_FWM { get; private set; }
            public double deb_FWM { get; private set; }
            public double epsilon_FWM { get; private set; }
            public double Nb_modFWM_fonct { get; private set; }

            private const double rhow = 1;//1kg/l
            private const double cw = 1.163;//Wh/l/K
             
        
                 

            /// <summary>
            /// deb_besoin treats the demand other than Qw_gr at a 5 K difference and Qw_gr at
            /// aTheta_aval − theta_cw. For example, aQreq 11.63, Qw_gr 5.815, 55 and 10 °C give 1 +
            /// 5.815/(1.163·45) ≈ 1.111.
            /// </summary>
            public void Calcul_Module_FWM_seule(double aTheta_aval, double Qw_gr, double aQreq)
            {
                W_aux_FWM = 0;
                deb_FWM = 0;
                epsilon_FWM = 0;
                Nb_modFWM_fonct = 0;

                double W_aux_bouclage = 0;
                double W_aux_charge = 0;

                if (aQreq > 0)
                {   
                    double deb_besoin = (aQreq - Qw_gr) / (cw * 5) + Qw_gr / (cw * (aTheta_aval - theta_cw));
                    //calcul droite deb_seuil=f(deb_besoin)
                    double deb_seuil;
                    // The low-flow point is the charge peak divided by 6 for 15i, by 12 for 30i,
                    // and by 25 for 225 and every other type.
                    if (Type_module_FWM == E_Type_module_FWM.Module_FWM_15i)
                    {
                        deb_seuil = deb_pointe_charge / 6;
                    }
                    else if (Type_module_FWM == E_Type_module_FWM.Module_FWM_30i)
                    {
                        deb_seuil = deb_pointe_charge / 12;
                    }
                    else if (Type_module_FWM == E_Type_module_FWM.Module_FWM_225)
                    {
                        deb_seuil = deb_pointe_charge / 25;
                    }
                    else
                    {
                        deb_seuil = deb_pointe_charge / 25;
                    }


		            // A is the slope through the points (deb_pointe_boucl, deb_pointe_charge) and
		            // (deb_seuil_boucl, deb_seuil). B averages the two intercepts, which are equal
		            // for that slope. Peaks 1200 and 1000 with thresholds 200 and 100 give A ≈
		            // 1.111 and B ≈ 88.9, so a need of 500 maps to about 644.4.
		            double A = (deb_pointe_charge - deb_seuil) / (deb_pointe_boucl - deb_seuil_boucl);
		            double B = (deb_pointe_charge - A * deb_pointe_boucl + (deb_seuil - A * deb_seuil_boucl))/2;

                    deb_FWM = A * deb_besoin + B;//Débit de fonctionnement du module FWM en début de production d'ECS

                    //Calcul des consommations auxiliaires du module FWM

                    //Consommation auxiliaire charge
                    double W_aux_charge_eletro = Math.Pow(deb_FWM / deb_pointe_charge, 0.66667) * Pp_charge_FWM;//Consommation electrique des pompes de charge du module FWM
                    W_aux_charge = W_aux_charge_eletro;

                    // Types 225 and 225Centra always draw the full circulation pump power. 15i and
                    // 30i scale it by need over peak only on a looped intergroup network, and any
                    // other case draws none.
                    double W_aux_bouclage_eletro;
		            //Consommation auxiliaire bouclage
                    if ((Type_module_FWM == E_Type_module_FWM.Module_FWM_225) || (Type_module_FWM == E_Type_module_FWM.Module_FWM_225Centra))
                    {
                        W_aux_bouclage_eletro = Pp_bouclage;
                    }
                    else if ((Type_module_FWM==E_Type_module_FWM.Module_FWM_15i) || (Type_module_FWM==E_Type_module_FWM.Module_FWM_30i))
                    {
                        if (type_res_inter_gr_ecs == E_type_res_inter_gr_ecs.Reseau_intergroupe_ecs_boucle)
                        {
                            W_aux_bouclage_eletro = Math.Pow(deb_besoin / deb_pointe_boucl, 0.66667) * Pp_bouclage; //consommation electrique des pompes de bouclage du module FWM
                        }
                        else
                        {
                            W_aux_bouclage_eletro = 0;
                        }
                    }
                    else
                    {
                        W_aux_bouclage_eletro = 0;
                    }
                    W_aux_bouclage = W_aux_bouclage_eletro;

                    W_aux_FWM = W_aux_bouclage + W_aux_charge;
                    //calcul de l'efficacite
                
                    double Cmin = cw * Math.Min(deb_besoin, deb_FWM);
                    double Cmax = cw * Math.Max(deb_besoin, deb_FWM);
                    double Cratio = Cmin / Cmax;
                    double NTU= UA_FWM / Cmin;
                    epsilon_FWM = (1 - Math.Exp(-NTU * (1 - Cratio))) / (1 - Cratio * Math.Exp(-NTU * (1 - Cratio)));
              
                }
                else
                {
                    // With no demand every output stays zero; Nb_modFWM_fonct was already reset
                    // above.
                    deb_FWM = 0;
                    W_aux_FWM = 0;
                    epsilon_FWM = 0;
                    W_aux_bouclage = 0;
                    W_aux_charge = 0;
                }  
          
           }




            public void Calcul_Module_FWM_cascade(double aTheta_aval, double Qw_gr, double aQreq)
            {
        
                deb_FWM = 0;
                W_aux_FWM = 0;
                epsilon_FWM = 0;
                Nb_modFWM_fonct = 0;

                double deb_seuil_cascade;
                // Each module's share threshold is the loop peak times Nb_modFWM_boucl. The
                // running count is Floor(need/threshold)+1, never below Nb_modFWM_boucl. With a
                // threshold of 2000 and a need of 4500, Floor(2.25)+1 gives 3 modules at 1500
                // each.
                deb_seuil_cascade = deb_pointe_boucl * Nb_modFWM_boucl;

                double W_aux_bouclage = 0;
                double W_aux_charge = 0;

                double W_aux_bouclage_cascade=0;
                double W_aux_charge_cascade=0;


                if (aQreq > 0)
                {   
                    // As in the single-module case, the drawn part uses Qw_gr.
                    double deb_besoin = (aQreq - Qw_gr) / (cw * 5) + Qw_gr / (cw * (aTheta_aval - theta_cw));

                    //nb de module en fonctionnement
                    Nb_modFWM_fonct= Math.Max(Math.Floor(deb_besoin/deb_seuil_cascade)+1,Nb_modFWM_boucl);

                    //debit pour chaque module fonctionnant
                    double deb_besoin_unitaire = deb_besoin / Nb_modFWM_fonct;

			        //calcul droite deb_seuil=f(deb_besoin)
                    double deb_seuil = deb_pointe_charge / 12;
                    // The cascade always uses the charge peak divided by 12 whatever the type, and
                    // its line passes through (deb_seuil_cascade, deb_pointe_charge) instead of
                    // the single-module peak.
                    double A = (deb_pointe_charge - deb_seuil) / (deb_seuil_cascade - deb_seuil_boucl);
		            double B = (deb_pointe_charge - A * deb_seuil_cascade + (deb_seuil - A * deb_seuil_boucl))/2;
                    //debit sortie module FWM pour chaque module
		            double deb_FWM_unitaire = A * deb_besoin_unitaire + B;
			        //debit sortie cascade
		            deb_FWM = deb_FWM_unitaire * Nb_modFWM_fonct;

                    //Calcul des consommations auxiliaires du module FWM

                    //Consommation auxiliaire charge
			        double W_aux_charge_eletro = Math.Pow(deb_FWM_unitaire / deb_pointe_charge, 0.66667) * Pp_charge_FWM;
                    // Charge consumption is worked out for one module's flow and multiplied by the
                    // running count.
                    W_aux_charge_cascade = W_aux_charge_eletro * Nb_modFWM_fonct;
			        W_aux_charge = W_aux_charge_cascade;

			        //Consommation auxiliaire bouclage
			        if (type_res_inter_gr_ecs == E_type_res_inter_gr_ecs.Reseau_intergroupe_ecs_boucle)
			        {
					    // Circulation power scales each module's share against the cascade
					    // threshold, then multiplies by the running count.
					    double W_aux_bouclage_eletro = Math.Pow(deb_besoin_unitaire / deb_seuil_cascade, 0.66667) * Pp_bouclage;
                        W_aux_bouclage_cascade = W_aux_bouclage_eletro * Nb_modFWM_fonct;
					    W_aux_bouclage = W_aux_bouclage_cascade;
			        }
			        else
                    {
					    W_aux_bouclage = 0;
			        }


                    W_aux_FWM = W_aux_bouclage + W_aux_charge;
                    //calcul de l'efficacite
                    double Cmin = cw * Math.Min(deb_besoin, deb_FWM);
                    // Effectiveness compares the total need with the total cascade flow, not a
                    // single module.
                    double Cmax = cw * Math.Max(deb_besoin, deb_FWM);
                    double Cratio = Cmin / Cmax;
                    double NTU = UA_FWM / Cmin;
                    epsilon_FWM = (1 - Math.Exp(-NTU * (1 - Cratio))) / (1 - Cratio * Math.Exp(-NTU * (1 - Cratio)));
              
                }
                else
                {
                    // Zero demand leaves the cascade with no flow, consumption or effectiveness.
                    deb_FWM = 0;
                    W_aux_FWM = 0;
                    epsilon_FWM = 0;

                }  
          
          }
        }

}
