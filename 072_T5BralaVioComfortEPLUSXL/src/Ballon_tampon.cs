/*
 * Models a four-zone stratified storage tank one time step at a time. Zone 1 is the coldest, at
 * the bottom, and zone 4 the warmest, at the top. Initialise sizes the zones and their loss
 * coefficients from V_tot, f_aux and the UA choice, and copies settings into the owned Module_FWM
 * and Boucle_solaire_module_SLM, while Donnees_meteo forwards weather inputs to them. Each step is
 * split into stages: hot-water draw, heating draw, solar charging with standing losses, backup
 * demand and backup delivery. Each stage takes zone temperatures as arguments and publishes new
 * ones in properties, so one stage's outputs can be passed to the next, and each moves slices of
 * water between zones and then calls Calcul_melange_zone. Unserved hot-water energy and the solar
 * temperatures T_s and T_sb stay in properties between calls.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using RT2012.Extensions;
using static T5_BralaVio_Comfort_E_PLUS_XL.T5_BralaVio_Comfort_E_PLUS_XL_Data;
using static T5_BralaVio_Comfort_E_PLUS_XL.T5_BralaVio_Comfort_E_PLUS_XL_Moteur;

namespace T5_BralaVio_Comfort_E_PLUS_XL
{
    /// <summary>
    /// classe du ballon de stockage. Son état est mis à jour à partir des besoins.
    /// </summary>
    public class Ballon_tampon 
    {
        private const double rhow = 1;
        /// <summary>
        /// Every energy in this class is cw times a volume times a temperature difference, so 1
        /// unit of volume at a 10 K difference holds 11.63 Wh.
        /// </summary>
        private const double cw = 1.163; //Wh/kg/K pour eau à 40°C et 1019 kg/m3
        /// <summary>
        /// Density and heat capacity of the glycol side, used only for the solar flow's
        /// heat-capacity rate in the exchanger formula and in the T_s formula.
        /// </summary>
        private const double rhow_gly = 1.024;
        private const double cw_gly = 1.05; //Wh/kg/K pour eau à 40°C et 1019 kg/m3
        /// <summary>
        /// Starting value for T_sb and both of its history entries in Initialise.
        /// </summary>
        private const double T_depart_prim = 55.0;
        /// <summary>
        /// Cap applied to every zone after each mixing, and a threshold in the solar charging
        /// decision.
        /// </summary>
        private const double theta_b_max = 85.0; //T°C fin de charge boucle solaire
        [XmlIgnore]
        public double V_tot { get; set; } //L volume total du ballon de stockage
        [XmlIgnore]
        public double f_aux { get; set; } //sans unité position résistance d'appoint dans ballon
        [XmlIgnore]
        public E_statut_donnee_UA statut_donnee_UA { get; set; } //entier référence
        [XmlIgnore]
        public double UA_s { get; set; } //W/K déperditions thermiques du ballon sans module location                                 avert ok avec ballons comfort il s'agit des pertes globales du ballon combiné
        [XmlIgnore]
        public double lambda_isolant_FWM { get; set; } //W/m/K conductivité du fluide caloporteur du ballon à double fluide de chauffage ou de stockage
        [XmlIgnore]
        public double e_isolant_FWM { get; set; } //m épaisseur d'isolant du ballon double service
        [XmlIgnore]
        public double S_FWM { get; set; } //m2 surface isolée module FWM
        [XmlIgnore]
        public double U_ballon_FWM { get; set; } //V35mini10000-m_capacite-theorique-cuve-fwm
        [XmlIgnore]
        public double L_ballon_FWM { get; set; } //V35mini10000-k_perte-thermique-maximum__-
        [XmlIgnore]
        public double L_FWM_ballon { get; set; } //V35mini10000-k_perte-thermique-minimum_--d15d45
        [XmlIgnore]
        public double theta_c_ap { get; set; } //T°C consigne thermostat of T°C  consigne anti-risque de légionnelle
        [XmlIgnore]
        public double Tretour_ch { get; set; }
        [XmlIgnore]
        public double U_ballon_SLM { get; set; } //V35mini10000-m_capacite-theorique-cuve--
        [XmlIgnore]
        public double L_SLM_ballon { get; set; } //V35mini10000-n_perte-thermique-meandre--solaire_
        [XmlIgnore]
        public double L_ballon_SLM { get; set; } //V35mini10000-o_perte-thermique-hors-meandre--s
        [XmlIgnore]
        public double lambda_isolant_SLM { get; set; } //conductivité isolant du ballon pour module SLM
        [XmlIgnore]
        public double e_isolant_SLM { get; set; } //Ep isolant du ballon pour module SLM
        [XmlIgnore]
        public double S_SLM { get; set; } //surface isolée écihange superficiel ballon
        [XmlIgnore]
        public E_Type_gestion_appoint Type_gestion_appoint { get; set; } //liste
        [XmlIgnore]
        public double delta_theta_c_ap { get; set; } //K ecart consigne-départ appoint of K ecart consigne-départ ch
        [XmlIgnore]
        public double delta_Tchauf_on { get; set; }
        [XmlIgnore]
        public double delta_Tchauf_off { get; set; }
        [XmlIgnore]
        public E_type_res_inter_gr_ecs type_res_inter_gr_ecs { get; set; }
        [XmlIgnore]
        public E_Type_module_FWM Type_module_FWM { get; set; } 
        [XmlIgnore]
        public double Nb_modFWM_boucl { get; set; }  
        [XmlIgnore]
        public double deb_pointe_charge { get; set; } //Charge L/min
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
        public double  Alpha { get; set; }
        [XmlIgnore]
        public double Beta { get; set; }
        [XmlIgnore]
        public double alb { get; set; } //fitre 0/ADSOL-correction-auto-A6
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
        public double a2 { get; set; }//modif 17/07/15 kEbi kdecanal en kebi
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
        [XmlIgnore]
        public double K_theta { get; set; } //%/K
        //Entrees
        [XmlIgnore]
        public double Text { get; set; } //T°C température extérieure
        /// <summary>
        /// Forwarded to the FWM module by Donnees_meteo; Text and the sun and calendar values go to
        /// the solar loop the same way, so they must be set before Donnees_meteo runs.
        /// </summary>
        [XmlIgnore]
        public double theta_cw { get; set; } //composante conditionnelle
        /// <summary>
        /// Under Chauffage_nuit, Calcul_demande_appoint lets the backup run only when this is above
        /// 23 or below 5.
        /// </summary>
        [XmlIgnore]
        public int Heure_legal { get; set; } //h base horaire heure locale
        [XmlIgnore]
        public double hauteur_soleil { get; set; } //Dgre astro variable météo
        [XmlIgnore]
        public double azimut_soleil { get; set; } //Dgre astro variable météo
        [XmlIgnore]
        public RT_Mois NumMois { get; set; }//no base temporelle  [0..11], explicable
        [XmlIgnore]
        public int NumJour { get; set; }//[1..260],annuelle
        [XmlIgnore]
        public int Pastemps { get; set; }//[1,60,600,3600]s pas de temps explicable

        //Parametres de sortie
        public double Pertes_FWM { get; private set; } //W pertes calorifuge mod FWM
        /// <summary>
        /// Copied from the FWM module after each draw calculation, and set to zero when there is no
        /// demand.
        /// </summary>
        public double W_aux_FWM { get; private set; } //W Module FWM
        /// <summary>
        /// Total volume drawn from zone 4 over all hot-water passes of the last Calcul_puis_ecs
        /// call, zero when nothing was drawn; inside that method it first holds each pass's slice.
        /// </summary>
        public double Vp { get; private set; } //Détail interne
        /// <summary>
        /// Hot-water heat that could not be served; the next Calcul_puis_ecs call adds it to its
        /// demand through Besoins_reporte_hmoins1.
        /// </summary>
        public double Besoins_reporte { get; set; }
        public double Besoins_reporte_hmoins1 { get; set; }
        /// <summary>
        /// Counts the calls that ended with more than 0.001 of carried demand; Initialise resets
        /// it.
        /// </summary>
        public double Nbh_report_e { get; private set; }
        /// <summary>
        /// Zone temperatures after the hot-water draw, bottom (1) to top (4).
        /// </summary>
        public double T1_i_Nbiter_ecs { get; private set; } //T°C Module ecs
        public double T2_i_Nbiter_ecs { get; private set; }
        public double T3_i_Nbiter_ecs { get; private set; }
        public double T4_i_Nbiter_ecs { get; private set; }
        /// <summary>
        /// Heating heat left unserved after all heating passes.
        /// </summary>
        public double Q_rest_ch { get; private set; }
        /// <summary>
        /// Zone temperatures after the heating draw.
        /// </summary>
        public double T1_i_Nbiter_ch { get; private set; }
        public double T2_i_Nbiter_ch { get; private set; }
        public double T3_i_Nbiter_ch { get; private set; }
        public double T4_i_Nbiter_ch { get; private set; }
        /// <summary>
        /// Solar loop temperature passed back into the next Calcul_boucle_solaire call; Initialise
        /// sets 20.
        /// </summary>
        public double T_s { get; set; } //T°C Boucle sol
        /// <summary>
        /// T_sb takes the last heated solar slice temperature, never below 0, and its two earlier
        /// values are kept for the loop call.
        /// </summary>
        public double T_sb { get; set; }
        public double T_sb_hmoins1 { get; set; }
        public double T_sb_hmoins2 { get; set; }
        /// <summary>
        /// Sum of the module insulation loss C1 over all solar slices.
        /// </summary>
        public double Pertes_SLM { get; private set; } //W Module SLM
        public double W_aux_boucle_solaire { get; private set; } //W
        public double phi_vc_boucle_solaire { get; private set; } //W Q_BS=qb.cw.(-Te+Tb)restant
        /// <summary>
        /// Total heat the solar exchanger delivers over all slices.
        /// </summary>
        public double Qsol { get; private set; } //W
        /// <summary>
        /// Sum of the four zone standing losses.
        /// </summary>
        public double Pertes_ballon { get; private set; } //W
        /// <summary>
        /// Zone temperatures after solar charging and losses; during the solar passes
        /// T1_isol_Nbitersol briefly holds the temperature of the slice returned to the tank.
        /// </summary>
        public double T1_isol_Nbitersol { get; private set; } //T°C résultats ballon
        public double T2_isol_Nbitersol { get; private set; } //T°C résultats ballon
        public double T3_isol_Nbitersol { get; private set; }
        public double T4_isol_Nbitersol { get; private set; }
        /// <summary>
        /// Averages of the previous and the new temperatures of zones 3 and 1.
        /// </summary>
        public double Tmoy_bal_appoint_zone1 { get; private set; } //T° Calcul appoint
        public double Tmoy_bal_appoint_zone3 { get; private set; }
        /// <summary>
        /// Backup energy requested to bring zones 3 and 4 up to theta_c_ap.
        /// </summary>
        public double Qreq_sto_app { get; private set; }
        /// <summary>
        /// Final zone temperatures after backup delivery.
        /// </summary>
        public double T1 { get; private set; } //T°C Température du ballon apres appoint
        public double T2 { get; private set; } //T°C
        public double T3 { get; private set; } //T°C
        public double T4 { get; private set; } //T°C

        /// <summary>
        /// Creates the two owned modules; Initialise must still run before any calculation method,
        /// since it creates the zone arrays they use.
        /// </summary>
        public Ballon_tampon()
        {
            m_Boucle_solaire = new Boucle_solaire_module_SLM();
            m_Module_FWM = new Module_FWM();
        }

        /// <summary>
        /// Finalizer that only clears the two module references.
        /// </summary>
        ~Ballon_tampon()
        {
            m_Boucle_solaire = null; //modif 08/01
            m_Module_FWM = null; //modif 08/01
        }

        //avert ok avec ballons comfort il s'agit des pertes globales du ballon combiné
        //Instanciés à partir de l'interface utilisateur buffer


        private Module_FWM m_Module_FWM;
        /// <summary>
        /// Both modules belong to this tank: they get their settings in Initialise and
        /// Donnees_meteo, and their results are read back after each of their calculations.
        /// </summary>
        private Boucle_solaire_module_SLM m_Boucle_solaire;

        /// <summary>
        /// Zone volumes at indices 1 to 4, bottom to top; index 0 is never used.
        /// </summary>
        private double[] Vz;
        /// <summary>
        /// Zone loss coefficients in W/K; they add up to the whole-tank coefficient.
        /// </summary>
        private double[] Uz;
        /// <summary>
        /// Per-zone standing loss from the last Calcul_solaire_pertes call.
        /// </summary>
        private double[] Pez;

        /// <summary>
        /// Must run once before the calculation methods: copies settings into both modules, builds
        /// Vz and Uz, and resets the carried state.
        /// </summary>
        public void Initialise()
        {
            //Passage des parametres dans Module_FWM
            m_Module_FWM.type_res_inter_gr_ecs = type_res_inter_gr_ecs;
            // The copy is made only here, so changing these properties after Initialise does not
            // reach the module.
            m_Module_FWM.Type_module_FWM = Type_module_FWM;
            m_Module_FWM.Nb_modFWM_boucl = Nb_modFWM_boucl;
            m_Module_FWM.deb_pointe_charge = deb_pointe_charge;
            m_Module_FWM.deb_pointe_boucl = deb_pointe_boucl;
            m_Module_FWM.deb_seuil_boucl = deb_seuil_boucl;
            m_Module_FWM.Pp_charge_FWM = Pp_charge_FWM;
            m_Module_FWM.Pp_bouclage = Pp_bouclage;
            m_Module_FWM.UA_FWM = UA_FWM;
            //Passage des parametres dans Module_SLM

            m_Boucle_solaire.Initialise();
            m_Boucle_solaire.alb = alb;
            m_Boucle_solaire.S_capteur = S_capteur;
            m_Boucle_solaire.Type_module_SLM = Type_module_SLM;
            m_Boucle_solaire.Ue = Ue;
            m_Boucle_solaire.Le_aller = Le_aller;
            m_Boucle_solaire.Ui = Ui;
            m_Boucle_solaire.Li_aller = Li_aller;
            m_Boucle_solaire.a2 = a2;//modif 17/07/15 kEbi kdecanal en kebi
            m_Boucle_solaire.a1 = a1;
            m_Boucle_solaire.n_0 = n_0;
            m_Boucle_solaire.Li_retour = Li_retour;
            m_Boucle_solaire.Le_retour = Le_retour;
            m_Boucle_solaire.deb_SLM_nom = deb_SLM_nom;
            m_Boucle_solaire.UA_SLM = UA_SLM;
            m_Boucle_solaire.Pp_charge_SLM = Pp_charge_SLM;
            m_Boucle_solaire.Pp_solaire = Pp_solaire;
            m_Boucle_solaire.i_meandre = i_meandre;
            m_Boucle_solaire.K_theta = K_theta;
            m_Boucle_solaire.deb_sol_nom_capteur = deb_sol_nom_capteur;

            //Ballon de stockage
            Vz = new double[5];//m3 volume des zones
            // The upper two zones share f_aux of the volume and the lower two the rest, so the
            // four always sum to V_tot; V_tot = 400 with f_aux = 0.5 gives 100 in each zone.
            Vz[4] = Vz[3] = f_aux * V_tot / 2;
            Vz[1] = Vz[2] = (1 - f_aux) * V_tot / 2;

            double e;
            //conversion U ballon
            if (statut_donnee_UA == E_statut_donnee_UA.Valeur_par_defaut_ballon)
            {
                // Default whole-tank coefficient from the volume: V_tot = 400 gives 0.16 * 20 =
                // 3.2 W/K.
                e = 0.16 * Math.Pow(V_tot, 0.5);
            }
            else
            {
                e = UA_s;
            }

            Uz = new double[5];// W/K caractéristique thermique des zones : Un = e * Vn / V
            for (int n = 1; n < 5; n++)
            {
                // Each zone gets the share of e that matches its share of volume, so 3.2 W/K over
                // four zones of 100 gives 0.8 W/K each.
                Uz[n] = e * Vz[n] / V_tot;
            }

            // Clears the carried hot-water demand and its counter; the loop temperature starts at
            // 20 °C and the T_sb history at T_depart_prim.
            Besoins_reporte_hmoins1 = 0;

            Nbh_report_e = 0;
            T_s = 20.0;
            T_sb = T_depart_prim;
            T_sb_hmoins1 = T_depart_prim;
            T_sb_hmoins2 = T_depart_prim;
        }

        public void Init_OnNewHour_bis()
        {
        }

        //complement math.cs Methode melangeant les zones du réseau.
        private double[] Calcul_melange_zone(double[] Tz)
        {
            // Restores the order zone 1 <= zone 2 <= zone 3 <= zone 4 by mixing. Iz walks up from
            // the bottom. When zone Iz is warmer than Iz+1, both take their volume-weighted mean,
            // and the mix grows to Iz+2 and Iz+3 while that mean still exceeds the next zone; then
            // the scan restarts at zone 1. Volume weighting keeps the sum of Vz * Tz unchanged.
            // With equal volumes and 50, 40, 45, 60, zones 1 and 2 become 45, which does not
            // exceed zone 3, so the loop ends.
            int Iz = 1;
            while (!(Tz[Iz] <= Tz[Iz + 1] && Tz[Iz + 1] <= Tz[Iz + 2] && Tz[Iz + 2] <= Tz[Iz + 3]))
            {
                if (Iz + 1 <= 4)
                {
                    if (Tz[Iz] > Tz[Iz + 1])
                    {
                        double T1 = 0;
                        double T2 = 0;
                        for (int z = Iz; z <= Iz + 1; z++)
                        {
                            T1 = T1 + Vz[z] * Tz[z];
                            T2 = T2 + Vz[z];
                        }
                        if (Iz + 2 <= 4)
                        {
                            // The mix grows upward only while the running mean is still warmer
                            // than the next zone.
                            if (T1 / T2 > Tz[Iz + 2])
                            {
                                T1 = 0;
                                T2 = 0;
                                for (int z = Iz; z <= Iz + 2; z++)
                                {
                                    T1 = T1 + Vz[z] * Tz[z];
                                    T2 = T2 + Vz[z];
                                }
                                if (Iz + 3 <= 4)
                                {
                                    if (T1 / T2 > Tz[Iz + 3])
                                    {
                                        T1 = 0;
                                        T2 = 0;
                                        for (int z = Iz; z <= Iz + 3; z++)
                                        {
                                            T1 = T1 + Vz[z] * Tz[z];
                                            T2 = T2 + Vz[z];
                                        }

                                        Tz[Iz] = Tz[Iz + 1] = Tz[Iz + 2] = Tz[Iz + 3] = T1 / T2;
                                        // After any merge the scan starts again at zone 1, because
                                        // the new mean may now be colder than a zone below it.
                                        Iz = 1;
                                    }
                                    else
                                    {
                                        Tz[Iz] = Tz[Iz + 1] = Tz[Iz + 2] = T1 / T2;
                                        Iz = 1;
                                    }
                                }
                                else
                                {
                                    Tz[Iz] = Tz[Iz + 1] = Tz[Iz + 2] = T1 / T2;
                                    Iz = 1;
                                }
                            }
                            else
                            {
                                Tz[Iz] = Tz[Iz + 1] = T1 / T2;
                                Iz = 1;
                            }
                        }
                        else
                        {
                            Tz[Iz] = Tz[Iz + 1] = T1 / T2;
                            Iz = 1;
                        }
                    }
                    else
                    {
                        // Zones Iz and Iz+1 are already in order, so the scan moves up.
                        Iz = Iz + 1;
                    }
                }
                else
                {
                    Iz = Iz + 1;
                }
            }

            // After mixing, each zone is capped at theta_b_max.
            Tz[1] = Math.Min(Tz[1], theta_b_max);
            Tz[2] = Math.Min(Tz[2], theta_b_max);
            Tz[3] = Math.Min(Tz[3], theta_b_max);
            Tz[4] = Math.Min(Tz[4], theta_b_max);

            return Tz;
            

        }

        /// <summary>
        /// Copies the current weather inputs into both modules; the modules keep their own copies,
        /// so this has to be called again whenever the inputs change.
        /// </summary>
        public void Donnees_meteo()
        {
            //Entree meteo pour FWM
            m_Module_FWM.theta_cw = theta_cw;

            //Entree meteo pour SLM
            m_Boucle_solaire.hauteur_soleil = hauteur_soleil;
            m_Boucle_solaire.azimut_soleil = azimut_soleil;
            m_Boucle_solaire.Text = Text;
            m_Boucle_solaire.NumMois = NumMois;
            m_Boucle_solaire.NumJour = NumJour;
            m_Boucle_solaire.Pastemps = Pastemps;
        }

        /// <summary>
        /// Hot-water draw for one step. The demand aQreq plus the demand carried from the last call
        /// becomes the heat Bi that must leave the tank. Slices taken from zone 4 deliver part of
        /// it and come back cooled into zone 1 or zone 3. A first pass uses the previous-step
        /// temperatures, then more passes, n_meandres in all, work on the updated zones. Heat still
        /// unserved goes to Besoins_reporte for the next call, and the final zone temperatures go
        /// to T1_i_Nbiter_ecs to T4_i_Nbiter_ecs.
        /// </summary>
        public void Calcul_puis_ecs(double Qw_gr, double aQreq, double aTheta_aval, double Theta_amb,
                                    double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        {
            //loi contenue dans le rapport final éityl
            double epsilon_FWM = 0, deb_FWM = 0, Nb_modFWM_fonct = 0, Bi = 0;
            double V2 = 0, Q_partielle = 0, Tfin_zone4 = 0, Tfin_zone3 = 0, Tfin_zone2 = 0, Tfin_zone1 = 0;
            double Q = 0, A = 0, B = 0, C = 0, D = 0, E = 0, F = 0, H = 0, I = 0;
            double n_meandres = 0, T_fond_ballon = 0, V_boucl = 0, T_total = 0;
            double sum_Q_partielle = 0, sum_V = 0, sum_Qpertes = 0;
            // Moves the last call's unserved heat into the carry slot, which is added to this
            // call's demand below.
            Besoins_reporte_hmoins1 = Besoins_reporte;
            Vp = 0;

            // Carried leftovers of 0.001 or less are ignored; without demand the zones pass
            // through unchanged.
            if (aQreq > 0 || Besoins_reporte_hmoins1 > 0.001)
            {
                // The module calculation fills epsilon_FWM, deb_FWM, W_aux_FWM and
                // Nb_modFWM_fonct, which are read back just below; the cascade type uses its own
                // calculation.
                if (Type_module_FWM == E_Type_module_FWM.Aucun_module || Type_module_FWM == E_Type_module_FWM.Module_FWM_225)
                {
                    m_Module_FWM.Calcul_Module_FWM_seule(aTheta_aval, Qw_gr, aQreq);
                }
                if (Type_module_FWM == E_Type_module_FWM.Module_FWM_15i || Type_module_FWM == E_Type_module_FWM.Module_FWM_30i)
                {
                    m_Module_FWM.Calcul_Module_FWM_seule(aTheta_aval, Qw_gr, aQreq);
                }
                if (Type_module_FWM == E_Type_module_FWM.Module_FWM_30i_casc)//11/03/16 mofid 
                {
                    m_Module_FWM.Calcul_Module_FWM_cascade(aTheta_aval, Qw_gr, aQreq);
                }

                epsilon_FWM = m_Module_FWM.epsilon_FWM;
                deb_FWM = m_Module_FWM.deb_FWM;
                W_aux_FWM = m_Module_FWM.W_aux_FWM;
                Nb_modFWM_fonct = m_Module_FWM.Nb_modFWM_fonct;

                if (Type_module_FWM == E_Type_module_FWM.Aucun_module || Type_module_FWM == E_Type_module_FWM.Module_FWM_225)
                {
                    // Module insulation loss is the conductance times the mean of supply and
                    // tank-side temperature minus ambient. The fixed-60 types use 60 as one end,
                    // the others the previous zone 4 temperature, and the cascade type multiplies
                    // by the number of running modules.
                    Pertes_FWM = lambda_isolant_FWM / e_isolant_FWM * S_FWM * ((60 + aTheta_aval) / 2 - Theta_amb);
                }
                if (Type_module_FWM == E_Type_module_FWM.Module_FWM_15i || Type_module_FWM == E_Type_module_FWM.Module_FWM_30i)
                {
                    Pertes_FWM = lambda_isolant_FWM / e_isolant_FWM * S_FWM * ((T4_hmoins1 + aTheta_aval) / 2 - Theta_amb);
                }
                if (Type_module_FWM == E_Type_module_FWM.Module_FWM_30i_casc)
                {
                    Pertes_FWM = lambda_isolant_FWM / e_isolant_FWM * S_FWM * ((T4_hmoins1 + aTheta_aval) / 2 - Theta_amb) * Nb_modFWM_fonct;
                }
                
                // Heat to take from the tank is the demand plus carried demand divided by the
                // module effectiveness, plus the module's own loss; 1000 W demand, no carry,
                // epsilon 0.9 and a 20 W loss give about 1131.
                Bi = (aQreq + Besoins_reporte_hmoins1) / epsilon_FWM + Pertes_FWM;
                
                // In the fixed-60 types, zone 4 is drawn only while it is at least 60, and the
                // module supplies at 60.
                if (Type_module_FWM == E_Type_module_FWM.Aucun_module || Type_module_FWM == E_Type_module_FWM.Module_FWM_225)
                {
                    Q = Bi;
                    if (T4_hmoins1 >= 60)
                    {
                        // Return temperature if the module flow deb_FWM carries all of Q down from
                        // 60: Q = 1163 with deb_FWM = 100 gives 60 - 10 = 50.
                        T_fond_ballon = 60 - Q / (cw * deb_FWM);
                        // A, B and C form a quadratic in the slice volume whose root (-B +
                        // sqrt(D)) / (2A) is E; Vp caps E at the smallest zone volume, so one
                        // slice never exceeds a zone.
                        A = T4_hmoins1 * cw * 1 - T_fond_ballon * cw * 1;
                        B = Theta_amb * U_ballon_FWM * L_ballon_FWM - T4_hmoins1 * U_ballon_FWM * L_ballon_FWM / 2 + deb_FWM * cw * 1 * T_fond_ballon - T_fond_ballon * U_ballon_FWM * L_ballon_FWM / 2 - cw * deb_FWM * 60;
                        C = T_fond_ballon * deb_FWM * U_ballon_FWM * L_ballon_FWM / 2 - deb_FWM * 60 * U_ballon_FWM * L_ballon_FWM / 2;
                        D = B * B - 4 * A * C;
                        E = (-B + Math.Sqrt(D)) / (2 * A);
                        Vp = Math.Min(Math.Min(Math.Min(Math.Min(E, Vz[4]), Vz[3]), Vz[2]), Vz[1]);

                        // F is the slice temperature after losing heat over U_ballon_FWM *
                        // L_ballon_FWM, with the loss taken at the mean of start and end
                        // temperature: Vp = 100, a conductance of 2, zone 4 at 70 and ambient at
                        // 20 give (70 * 115.3 + 40) / 117.3, about 69.15.
                        F = (T4_hmoins1 * (Vp * cw * 1 - U_ballon_FWM * L_ballon_FWM / 2) + U_ballon_FWM * L_ballon_FWM * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_ballon_FWM / 2);
                        // H scales Vp by (60 - F) / (T_fond_ballon - 60) and is counted in the
                        // delivered heat and later subtracted from the remaining module flow; it
                        // is held at 0 when no slice was drawn.
                        if (Vp == 0)
                        {
                            H = 0;
                        }
                        else
                        {
                            H = Vp * (60 - F) / (T_fond_ballon - 60);
                        }
                        // Heat served by this pass; V2 keeps the heat still to serve.
                        Q_partielle = cw * (Vp + H) * (60 - T_fond_ballon);
                        V2 = Q - Q_partielle;
                        I = (T_fond_ballon * (Vp * cw * 1 - U_ballon_FWM * L_FWM_ballon / 2) + U_ballon_FWM * L_FWM_ballon * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_FWM_ballon / 2);
                    }
                    else
                    {
                        Vp = 0;
                        H = 0;
                        V2 = Q;
                        Q_partielle = 0;
                        I = Math.Max(2 * Theta_amb - T4_hmoins1, 0);
                    }
                    if (Vp > 0)
                    {
                        // A return above 35 °C re-enters zone 3: zone 4 takes Vp from zone 3 and
                        // zone 3 takes Vp at I, leaving zones 1 and 2 alone. Otherwise the whole
                        // column moves up by Vp and the return enters zone 1.
                        if (I > 35)
                        {
                            // Each update is a volume-weighted mix: Vz[4] = 100, zone 4 at 65,
                            // zone 3 at 55 and Vp = 20 give (65 * 80 + 55 * 20) / 100 = 63.
                            Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                            Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + I * Vp) / Vz[3];
                            Tfin_zone2 = T2_hmoins1;
                            Tfin_zone1 = T1_hmoins1;
                        }
                        else
                        {
                            Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                            Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + T2_hmoins1 * Vp) / Vz[3];
                            Tfin_zone2 = (T2_hmoins1 * (Vz[2] - Vp) + T1_hmoins1 * Vp) / Vz[2];
                            Tfin_zone1 = (T1_hmoins1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                        }
                    }
                    else
                    {
                        Tfin_zone4 = T4_hmoins1;
                        Tfin_zone3 = T3_hmoins1;
                        Tfin_zone2 = T2_hmoins1;
                        Tfin_zone1 = T1_hmoins1;
                    }

                    // Running totals of drawn volume, served heat and H; the later passes subtract
                    // the volume and H totals from the module flow.
                    sum_V = Vp;
                    sum_Q_partielle = Q_partielle;
                    sum_Qpertes = H;
                    double[] Tz = new double[5];
                    Tz[1] = Tfin_zone1;
                    Tz[2] = Tfin_zone2;//modif math.cs buffer du core pour ecs
                    Tz[3] = Tfin_zone3;
                    Tz[4] = Tfin_zone4;
                    // Mixing after the first pass restores the zone order before the next pass
                    // reads zone 4.
                    Tz = Calcul_melange_zone(Tz);
                    Tfin_zone1 = Tz[1];
                    Tfin_zone2 = Tz[2];
                    Tfin_zone3 = Tz[3];
                    Tfin_zone4 = Tz[4];

                    // The pass count comes from the zone split: f_aux = 0.5 gives floor(2 / 0.5) =
                    // 4, so the do-while runs 3 times after the first pass; f_aux = 0.25 gives 8.
                    n_meandres = Math.Floor(2 / Math.Min(f_aux, 1 - f_aux));
                    int Nbiter_ecs = 2;
                    do
                    {
                        Q = V2;
                        if (Tfin_zone4 >= 60)
                        {
                            // Drawing stops once the module flow left after the volume and H
                            // already used is within 0.1; T_fond_ballon = 60 then makes this pass
                            // serve no heat.
                            if (Math.Abs(deb_FWM - sum_V - sum_Qpertes) <= 0.1)
                            {
                                Vp = 0;
                                H = 0;
                                I = Theta_amb;
                                T_fond_ballon = 60;
                            }
                            else
                            {
                                // Same quadratic as the first pass, with the remaining flow
                                // deb_FWM - sum_V - sum_Qpertes in place of deb_FWM and the
                                // updated zone 4 temperature.
                                T_fond_ballon = 60 - Q / (cw * (deb_FWM - sum_V - sum_Qpertes));
                                A = Tfin_zone4 * cw * 1 - T_fond_ballon * cw * 1;
                                B = Theta_amb * U_ballon_FWM * L_ballon_FWM - Tfin_zone4 * U_ballon_FWM * L_ballon_FWM / 2 + (deb_FWM - sum_V - sum_Qpertes) * cw * 1 * T_fond_ballon - T_fond_ballon * U_ballon_FWM * L_ballon_FWM / 2 - cw * (deb_FWM - sum_V - sum_Qpertes) * 60;
                                C = T_fond_ballon * (deb_FWM - sum_V - sum_Qpertes) * U_ballon_FWM * L_ballon_FWM / 2 - (deb_FWM - sum_V - sum_Qpertes) * 60 * U_ballon_FWM * L_ballon_FWM / 2;
                                D = B * B - 4 * A * C;
                                E = (-B + Math.Sqrt(D)) / (2 * A);
                                Vp = Math.Min(Math.Min(Math.Min(Math.Min(E, Vz[4]), Vz[3]), Vz[2]), Vz[1]);

                                F = (Tfin_zone4 * (Vp * cw * 1 - U_ballon_FWM * L_ballon_FWM / 2) + U_ballon_FWM * L_ballon_FWM * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_ballon_FWM / 2);
                                // Without a slice, the return temperature falls back to ambient.
                                if (Vp == 0)
                                {
                                    H = 0;
                                    I = Theta_amb;
                                }
                                else
                                {
                                    H = Vp * (60 - F) / (T_fond_ballon - 60);
                                    I = (T_fond_ballon * (Vp * cw * 1 - U_ballon_FWM * L_FWM_ballon / 2) + U_ballon_FWM * L_FWM_ballon * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_FWM_ballon / 2);
                                }
                            }
                            Q_partielle = cw * (Vp + H) * (60 - T_fond_ballon);
                            V2 = Q - Q_partielle;
                        }
                        else
                        {
                            // Zone 4 has dropped below 60, so this pass draws nothing and the
                            // remaining heat stays unserved.
                            Vp = 0;
                            V2 = Q;
                            Q_partielle = 0;
                            I = Theta_amb;
                        }
                        if (Vp > 0)
                        {
                            // Later passes shift the updated zone values, top zone first, so each
                            // line reads the zone below before that zone is overwritten.
                            if (I > 35)
                            {
                                Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + I * Vp) / Vz[3];
                            }
                            else
                            {
                                Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + Tfin_zone2 * Vp) / Vz[3];
                                Tfin_zone2 = (Tfin_zone2 * (Vz[2] - Vp) + Tfin_zone1 * Vp) / Vz[2];
                                Tfin_zone1 = (Tfin_zone1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                            }
                        }

                        // The totals grow on every pass, including passes with Vp = 0.
                        sum_V = Vp + sum_V;
                        sum_Q_partielle = sum_Q_partielle + Q_partielle;
                        sum_Qpertes = sum_Qpertes + H;

                        double[] Tz1 = new double[5];
                        Tz1[1] = Tfin_zone1;
                        Tz1[2] = Tfin_zone2;//modif math.cs buffer du core pour ecs
                        Tz1[3] = Tfin_zone3;
                        Tz1[4] = Tfin_zone4;
                        Tz1 = Calcul_melange_zone(Tz1);
                        Tfin_zone1 = Tz1[1];
                        Tfin_zone2 = Tz1[2];
                        Tfin_zone3 = Tz1[3];
                        Tfin_zone4 = Tz1[4];
                        Nbiter_ecs++;
                    } while (Nbiter_ecs < n_meandres + 1);
                }

                // Types that supply at aTheta_aval: zone 4 is usable while it is at least
                // aTheta_aval, and the slice is the module flow capped at the smallest zone.
                if (Type_module_FWM == E_Type_module_FWM.Module_FWM_15i || Type_module_FWM == E_Type_module_FWM.Module_FWM_30i || Type_module_FWM == E_Type_module_FWM.Module_FWM_30i_casc)
                {
                    //lit la sortie du serpentin c'est à dire à l'entrée froide du ballon
                    Q = Bi;
                    if (T4_hmoins1 >= aTheta_aval)
                    {
                        Vp = Math.Min(Math.Min(Math.Min(Math.Min(deb_FWM, Vz[4]), Vz[3]), Vz[2]), Vz[1]);
                        F = (T4_hmoins1 * (Vp * cw * 1 - U_ballon_FWM * L_ballon_FWM / 2) + U_ballon_FWM * L_ballon_FWM * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_ballon_FWM / 2);
                        // The return temperature is chosen so that the slice gives up all of Q:
                        // for Vp > 0, Q_partielle = cw * Vp * (F - T_fond_ballon) equals Q, so V2
                        // is zero up to rounding.
                        T_fond_ballon = F - Q / (cw * Vp);
                        I = (T_fond_ballon * (Vp * cw * 1 - U_ballon_FWM * L_FWM_ballon / 2) + U_ballon_FWM * L_FWM_ballon * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_FWM_ballon / 2);
                        Q_partielle = cw * Vp * (F - T_fond_ballon);
                        V2 = Q - Q_partielle;
                    }
                    else
                    {
                        Vp = 0;
                        V2 = Q;
                        Q_partielle = 0;
                        I = Math.Max(2 * Theta_amb - T4_hmoins1, 0);
                    }
                    if (Vp > 0)
                    {
                        // The 15i and 30i types route the return like the fixed-60 case: above 35
                        // °C into zone 3, otherwise into zone 1.
                        if (Type_module_FWM == E_Type_module_FWM.Module_FWM_15i || Type_module_FWM == E_Type_module_FWM.Module_FWM_30i)
                        {
                            if (I > 35)
                            {
                                Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + I * Vp) / Vz[3];
                                Tfin_zone2 = T2_hmoins1;
                                Tfin_zone1 = T1_hmoins1;
                            }
                            else
                            {
                                Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + T2_hmoins1 * Vp) / Vz[3];
                                Tfin_zone2 = (T2_hmoins1 * (Vz[2] - Vp) + T1_hmoins1 * Vp) / Vz[2];
                                Tfin_zone1 = (T1_hmoins1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                            }
                        }

                        if (Type_module_FWM == E_Type_module_FWM.Module_FWM_30i_casc)
                        {
                            // Cascade on the looped network with positive Qw_gr: if at most 4 -
                            // Nb_modFWM_boucl modules run, the whole return goes to zone 1.
                            if (type_res_inter_gr_ecs == E_type_res_inter_gr_ecs.Reseau_intergroupe_ecs_boucle)
                            {
                                if (Qw_gr > 0)
                                {
                                    if (Nb_modFWM_fonct <= 4 - Nb_modFWM_boucl)
                                    {
                                        Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                        Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + T2_hmoins1 * Vp) / Vz[3];
                                        Tfin_zone2 = (T2_hmoins1 * (Vz[2] - Vp) + T1_hmoins1 * Vp) / Vz[2];
                                        Tfin_zone1 = (T1_hmoins1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                                    }
                                    else
                                    {
                                        // When more modules run, V_boucl is the looped share of
                                        // the slice and T_total the rest: Vp = 30 with 2 looped of
                                        // 3 running gives V_boucl = 20 and T_total = 10.
                                        V_boucl = Vp * Nb_modFWM_boucl / (Nb_modFWM_fonct);
                                        T_total = Math.Max(Vp - V_boucl, 0);
                                        if (I > 35)
                                        {
                                            Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                            Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + I * V_boucl + T2_hmoins1 * T_total) / Vz[3];
                                            Tfin_zone2 = (T2_hmoins1 * (Vz[2] - T_total) + T1_hmoins1 * T_total) / Vz[2];
                                            Tfin_zone1 = (T1_hmoins1 * (Vz[1] - T_total) + I * T_total) / Vz[1];
                                        }
                                        else
                                        {
                                            Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                            Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + T2_hmoins1 * Vp) / Vz[3];
                                            Tfin_zone2 = (T2_hmoins1 * (Vz[2] - Vp) + T1_hmoins1 * Vp) / Vz[2];
                                            Tfin_zone1 = (T1_hmoins1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                                        }
                                    }
                                }
                                else
                                     if (Qw_gr == 0)
                                {
                                    Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                    Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + I * Vp) / Vz[3];
                                    Tfin_zone2 = T2_hmoins1;
                                    Tfin_zone1 = T1_hmoins1;
                                }
                            }
                            else
                            {
                                // Cascade on any other network type: full upward shift, with the
                                // return entering zone 1.
                                Tfin_zone4 = (T4_hmoins1 * (Vz[4] - Vp) + T3_hmoins1 * Vp) / Vz[4];
                                Tfin_zone3 = (T3_hmoins1 * (Vz[3] - Vp) + T2_hmoins1 * Vp) / Vz[3];
                                Tfin_zone2 = (T2_hmoins1 * (Vz[2] - Vp) + T1_hmoins1 * Vp) / Vz[2];
                                Tfin_zone1 = (T1_hmoins1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                            }
                        }
                    }
                    else
                    {
                        // No slice, so the zones keep the previous-step temperatures.
                        Tfin_zone4 = T4_hmoins1;
                        Tfin_zone3 = T3_hmoins1;
                        Tfin_zone2 = T2_hmoins1;
                        Tfin_zone1 = T1_hmoins1;
                    }
                    
                    // This family keeps only volume and heat totals; H plays no part here.
                    sum_V = Vp;
                    sum_Q_partielle = Q_partielle;
                    double[] Tz = new double[5];
                    Tz[1] = Tfin_zone1;
                    Tz[2] = Tfin_zone2;
                    Tz[3] = Tfin_zone3;
                    Tz[4] = Tfin_zone4;
                    Tz = Calcul_melange_zone(Tz);
                    Tfin_zone1 = Tz[1];
                    Tfin_zone2 = Tz[2];
                    Tfin_zone3 = Tz[3];
                    Tfin_zone4 = Tz[4];
                    n_meandres = Math.Floor(2 / Math.Min(f_aux, 1 - f_aux));
                    int Nbiter_ecs = 2;
                    do
                    {
                        Q = V2;
                        if (Tfin_zone4 >= aTheta_aval)
                        {
                            // Drawing stops once the module flow is used up to within 0.1;
                            // T_fond_ballon = F then makes this pass serve nothing.
                            if (Math.Abs(deb_FWM - sum_V) <= 0.1)
                            {
                                Vp = 0;
                                I = Theta_amb;
                                T_fond_ballon = F;
                            }
                            else
                            {
                                // The slice is the module flow still unused, capped at the
                                // smallest zone, and it again serves all the remaining heat.
                                Vp = Math.Min(Math.Min(Math.Min(Math.Min(deb_FWM - sum_V, Vz[4]), Vz[3]), Vz[2]), Vz[1]);
                                F = (Tfin_zone4 * (Vp * cw * 1 - U_ballon_FWM * L_ballon_FWM / 2) + U_ballon_FWM * L_ballon_FWM * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_ballon_FWM / 2);
                                T_fond_ballon = F - Q / (cw * Vp);
                                I = (T_fond_ballon * (Vp * cw * 1 - U_ballon_FWM * L_FWM_ballon / 2) + U_ballon_FWM * L_FWM_ballon * Theta_amb) / (Vp * cw * 1 + U_ballon_FWM * L_FWM_ballon / 2);
                            }

                            Q_partielle = cw * Vp * (F - T_fond_ballon);
                            V2 = Q - Q_partielle;
                        }
                        else
                        {
                            Vp = 0;
                            V2 = Q;
                            Q_partielle = 0;
                            I = Theta_amb;
                        }
                        if (Vp > 0)
                        {
                            // Later passes route the return with the same rules as the first pass,
                            // applied to the updated zone values, top zone first.
                            if (Type_module_FWM == E_Type_module_FWM.Module_FWM_15i || Type_module_FWM == E_Type_module_FWM.Module_FWM_30i)
                            {
                                if (I > 35)
                                {
                                    Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                    Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + I * Vp) / Vz[3];
                                }
                                else
                                {
                                    Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                    Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + Tfin_zone2 * Vp) / Vz[3];
                                    Tfin_zone2 = (Tfin_zone2 * (Vz[2] - Vp) + Tfin_zone1 * Vp) / Vz[2];
                                    Tfin_zone1 = (Tfin_zone1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                                }
                            }
                            if (Type_module_FWM == E_Type_module_FWM.Module_FWM_30i_casc)
                            {
                                if (type_res_inter_gr_ecs == E_type_res_inter_gr_ecs.Reseau_intergroupe_ecs_boucle)
                                {
                                    if (Qw_gr > 0)
                                    {
                                        if (Nb_modFWM_fonct <= 4 - Nb_modFWM_boucl)
                                        {
                                            Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                            Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + Tfin_zone2 * Vp) / Vz[3];
                                            Tfin_zone2 = (Tfin_zone2 * (Vz[2] - Vp) + Tfin_zone1 * Vp) / Vz[2];
                                            Tfin_zone1 = (Tfin_zone1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                                        }
                                        else
                                        {
                                            V_boucl = Vp * Nb_modFWM_boucl / (Nb_modFWM_fonct);
                                            T_total = Math.Max(Vp - V_boucl, 0);
                                            if (I > 35)
                                            {
                                                Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                                Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + I * V_boucl + Tfin_zone2 * T_total) / Vz[3];
                                                Tfin_zone2 = (Tfin_zone2 * (Vz[2] - T_total) + Tfin_zone1 * T_total) / Vz[2];
                                                Tfin_zone1 = (Tfin_zone1 * (Vz[1] - T_total) + I * T_total) / Vz[1];
                                            }
                                            else
                                            {
                                                Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                                Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + Tfin_zone2 * Vp) / Vz[3];
                                                Tfin_zone2 = (Tfin_zone2 * (Vz[2] - Vp) + Tfin_zone1 * Vp) / Vz[2];
                                                Tfin_zone1 = (Tfin_zone1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                                            }
                                        }
                                    }
                                    else
                                         if (Qw_gr == 0)
                                    {
                                        Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                        Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + I * Vp) / Vz[3];
                                    }
                                }
                                else
                                {
                                    Tfin_zone4 = (Tfin_zone4 * (Vz[4] - Vp) + Tfin_zone3 * Vp) / Vz[4];
                                    Tfin_zone3 = (Tfin_zone3 * (Vz[3] - Vp) + Tfin_zone2 * Vp) / Vz[3];
                                    Tfin_zone2 = (Tfin_zone2 * (Vz[2] - Vp) + Tfin_zone1 * Vp) / Vz[2];
                                    Tfin_zone1 = (Tfin_zone1 * (Vz[1] - Vp) + I * Vp) / Vz[1];
                                }
                            }
                        }
                        sum_V = Vp + sum_V;
                        sum_Q_partielle = sum_Q_partielle + Q_partielle;

                        double[] Tz1 = new double[5];   //11/01/16
                        Tz1[1] = Tfin_zone1;
                        Tz1[2] = Tfin_zone2;
                        Tz1[3] = Tfin_zone3;  //modif math.cs loi buffer ecs core
                        Tz1[4] = Tfin_zone4;
                        Tz1 = Calcul_melange_zone(Tz1);
                        Tfin_zone1 = Tz1[1];
                        Tfin_zone2 = Tz1[2];
                        Tfin_zone3 = Tz1[3];
                        Tfin_zone4 = Tz1[4];
                        Nbiter_ecs++;
                    } while (Nbiter_ecs < n_meandres + 1);
                }

                // Publishes the total drawn volume and the unserved heat that the next call adds
                // to its demand.
                Vp = sum_V;
                Besoins_reporte = V2;
                T1_i_Nbiter_ecs = Tfin_zone1;
                T2_i_Nbiter_ecs = Tfin_zone2;
                T3_i_Nbiter_ecs = Tfin_zone3;
                T4_i_Nbiter_ecs = Tfin_zone4;
            }
            else
            {
                // No demand: no module loss or power, nothing drawn or carried, and the zones pass
                // through unchanged.
                Pertes_FWM = 0;
                W_aux_FWM = 0;
                Vp = 0;
                Besoins_reporte = 0;
                sum_Q_partielle = 0;
                T1_i_Nbiter_ecs = T1_hmoins1;
                T2_i_Nbiter_ecs = T2_hmoins1;
                T3_i_Nbiter_ecs = T3_hmoins1;
                T4_i_Nbiter_ecs = T4_hmoins1;
            }

            // Counts the calls that end with unserved heat.
            if (Besoins_reporte > 0.001)
            {
                Nbh_report_e = Nbh_report_e + 1;
            }
        }//Fin procedure Calcul_puis_ecs

        /// <summary>
        /// Heating draw for one step, applied to the zone temperatures after the hot-water draw.
        /// Slices leave zone 3, give up heat down to Tretour_ch and come back into zone 2 or zone
        /// 1, with zone 4 left out. A first pass is followed by more, E2 in all, each serving the
        /// remainder J. The first pass starts only if zone 2 beats Tretour_ch by more than
        /// delta_Tchauf_on, and later passes continue while it beats it by more than
        /// delta_Tchauf_off. Unserved heat goes to Q_rest_ch.
        /// </summary>
        public void Calcul_puis_ch(double aQreq, double T1_i_Nbiter_ecs, double T2_i_Nbiter_ecs, double T3_i_Nbiter_ecs, double T4_i_Nbiter_ecs)
        //loi contenue dans le rapport final éityl
        {
            double f0 = 0;
            double G = 0, I = 0, J = 0;
            double L = 0, M = 0, N = 0, Q = 0;
            Q_rest_ch = 0;

            if (aQreq > 0)
            {
                f0 = aQreq;
                if (T2_i_Nbiter_ecs - Tretour_ch > delta_Tchauf_on)
                {
                    // Volume needed to deliver f0 by cooling zone 3 water to Tretour_ch, capped at
                    // zones 1 to 3: f0 = 2326 with zone 3 at 60 and a return at 40 needs 2326 /
                    // (1.163 * 20) = 100, and J is what the capped slice leaves unserved.
                    I = Math.Min(Math.Min(Math.Min(f0 / (cw * (T3_i_Nbiter_ecs - Tretour_ch)), Vz[3]), Vz[2]), Vz[1]);
                    J = f0 - I * 1 * cw * (T3_i_Nbiter_ecs - Tretour_ch);
                }
                else
                {
                    I = 0;
                    J = f0;
                }
                G = I;
                Q = T4_i_Nbiter_ecs;
                // Zone 3 refills from zone 2. A return warmer than zone 1 enters zone 2 and leaves
                // zone 1 alone; otherwise zone 2 refills from zone 1 and the return enters zone 1.
                N = (T3_i_Nbiter_ecs * (Vz[3] - I) + T2_i_Nbiter_ecs * I) / Vz[3];
                if (Tretour_ch > T1_i_Nbiter_ecs)
                {
                    M = (T2_i_Nbiter_ecs * (Vz[2] - I) + Tretour_ch * I) / Vz[2];
                    L = T1_i_Nbiter_ecs;
                }
                else
                {
                    M = (T2_i_Nbiter_ecs * (Vz[2] - I) + T1_i_Nbiter_ecs * I) / Vz[2];
                    L = (T1_i_Nbiter_ecs * (Vz[1] - I) + Tretour_ch * I) / Vz[1];
                }

                double[] Tz = new double[5];//modif math.cs buffer du core 11/01/15
                Tz[1] = L;
                Tz[2] = M;
                Tz[3] = N;
                Tz[4] = Q;
                Tz = Calcul_melange_zone(Tz);
                L = Tz[1];
                M = Tz[2];
                N = Tz[3];
                Q = Tz[4];
                // Pass count: f_aux = 0.5 gives floor(1.5 / 0.5) = 3, so the loop runs twice after
                // the first pass.
                double E2 = Math.Floor(1.5 / Math.Min(f_aux, 1 - f_aux));
                int Nbiter_ch = 2;
                do
                {
                    f0 = J;
                    // Later passes test the off threshold on the current zone 2.
                    if (M - Tretour_ch > delta_Tchauf_off)
                    {
                        I = Math.Min(Math.Min(Math.Min(f0 / (cw * (N - Tretour_ch)), Vz[3]), Vz[2]), Vz[1]);
                        J = f0 - I * 1 * cw * (N - Tretour_ch);
                    }
                    else
                    {
                        I = 0;
                        J = f0;
                    }
                    // Same zone moves as the first pass; N is updated before M and M before L, so
                    // each reads the old value of the zone below.
                    N = (N * (Vz[3] - I) + M * I) / Vz[3];
                    if (Tretour_ch > L)
                    {
                        M = (M * (Vz[2] - I) + Tretour_ch * I) / Vz[2];
                    }
                    else
                    {
                        M = (M * (Vz[2] - I) + L * I) / Vz[2];
                        L = (L * (Vz[1] - I) + Tretour_ch * I) / Vz[1];
                    }
                    G = G + I;

                    double[] Tz1 = new double[5];
                    Tz1[1] = L;
                    Tz1[2] = M;
                    Tz1[3] = N;
                    Tz1[4] = Q;
                    Tz1 = Calcul_melange_zone(Tz1);
                    L = Tz1[1];
                    M = Tz1[2];
                    N = Tz1[3];
                    Q = Tz1[4];
                    Nbiter_ch++;
                } while (Nbiter_ch < E2 + 1);
                // J after the last pass is the heat the tank could not serve.
                Q_rest_ch = J;
                T1_i_Nbiter_ch = L;
                T2_i_Nbiter_ch = M;
                T3_i_Nbiter_ch = N;
                T4_i_Nbiter_ch = Q;
            }
            else
            {
                // No heating demand: the temperatures pass through and nothing is left unserved.
                T1_i_Nbiter_ch = T1_i_Nbiter_ecs;
                T2_i_Nbiter_ch = T2_i_Nbiter_ecs;
                T3_i_Nbiter_ch = T3_i_Nbiter_ecs;
                T4_i_Nbiter_ch = T4_i_Nbiter_ecs;
                Q_rest_ch = 0;
            }    
        }//Fin procedure Calcul_puis_ch
        
        
        /// <summary>
        /// Solar charging and standing losses for one step. The solar loop is computed first, and
        /// its flow deb_SLM is split into slices of at most one zone. Each slice is taken from zone
        /// 1, heated in the exchanger, and put back at the top or into zone 2 when charging is
        /// allowed. Standing losses from the previous-step temperatures are then subtracted zone by
        /// zone. Results go to Qsol, Pertes_SLM, Pertes_ballon, the T*_isol_Nbitersol temperatures,
        /// and T_s and T_sb, which the next call passes back into the loop.
        /// </summary>
        public void Calcul_solaire_pertes(double Theta_amb, double Isr_star,
            double T1_i_Nbiter, double T2_i_Nbiter, double T3_i_Nbiter, double T4_i_Nbiter,
            double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        //calcule le rendement instantanne du capteur et ses debit et temperature associes
        {
            double n_meandres = 0, epsilon_SLM = 0, deb_sol = 0, deb_SLM = 0, T_e = 0;
            double entr = 0, rendmt = 0;
            double passage = 0, marche_sol = 0, T_b = 0, T_b_hmoins1 = 0;
            int code_action = 0;
            double T1_Nbitersol = T1_i_Nbiter;
            double T2_Nbitersol = T2_i_Nbiter;
            double T3_Nbitersol = T3_i_Nbiter;
            double T4_Nbitersol = T4_i_Nbiter;
            Qsol = 0;
            Pertes_ballon = 0;
            W_aux_boucle_solaire = 0;
            phi_vc_boucle_solaire = 0;
            // The T_sb history shifts before the loop call reads it, so T_sb_hmoins1 and
            // T_sb_hmoins2 are the values from the last two calls.
            T_sb_hmoins2 = T_sb_hmoins1;
            T_sb_hmoins1 = T_sb;
            double C1 = 0, C2 = 0, C3 = 0;
            double Qu = 0, Vsol = 0, sum_Q_partielle = 0;
            double Psolm = 0, Debsolm = 0;

            m_Boucle_solaire.Alpha = Alpha;
            m_Boucle_solaire.Beta = Beta;
            // The loop call fills the values read back below; passage and marche_sol are compared
            // with 1 to decide whether charging and the loop outlet formula apply.
            m_Boucle_solaire.Calcul_boucle_solaire(Isr_star, T1_i_Nbiter, T_s, T_sb_hmoins1, T_sb_hmoins2);
            deb_SLM = m_Boucle_solaire.deb_SLM;
            deb_sol = m_Boucle_solaire.deb_sol;
            epsilon_SLM = m_Boucle_solaire.epsilon_SLM;
            T_e = m_Boucle_solaire.T_e;
            W_aux_boucle_solaire = m_Boucle_solaire.W_aux_boucle_solaire;
            phi_vc_boucle_solaire = m_Boucle_solaire.phi_vc_BS;
            T_b_hmoins1 = m_Boucle_solaire.T_b_hmoins1;
            T_b = m_Boucle_solaire.T_b;
            marche_sol = m_Boucle_solaire.marche_sol;
            passage = m_Boucle_solaire.passage;
            // Slice count: deb_SLM = 150 with the smallest zone at 100 gives trunc(150 / 100 + 1)
            // = 2.
            n_meandres = Math.Truncate(deb_SLM / Math.Min(Math.Min(Math.Min(Vz[4], Vz[3]), Vz[2]), Vz[1]) + 1);
            // The first slice is the loop flow capped at the smallest zone; Debsolm is its share
            // of deb_SLM, and Psolm scales deb_sol by that share.
            Vsol = Math.Min(Math.Min(Math.Min(Math.Min(deb_SLM, Vz[4]), Vz[3]), Vz[2]), Vz[1]);
            Debsolm = Vsol / deb_SLM;
            Psolm = deb_sol * Debsolm;
            // C3 is the zone 1 slice after its loss over U_ballon_SLM * L_ballon_SLM on the way to
            // the exchanger, balanced at the mean temperature as in the hot-water draw.
            C3 = (T1_i_Nbiter * (Vsol * cw * 1 - U_ballon_SLM * L_ballon_SLM / 2) + U_ballon_SLM * L_ballon_SLM * Theta_amb) / (Vsol * cw * 1 + U_ballon_SLM * L_ballon_SLM / 2);
            // C1 is the module insulation loss at the mean of T_e and C3. C2 is epsilon_SLM times
            // the smaller of the two sides' heat-capacity rates times (T_e - C3), minus C1.
            C1 = lambda_isolant_SLM / e_isolant_SLM * S_SLM * ((T_e + C3) / 2 - Theta_amb);
            C2 = epsilon_SLM * Math.Min(cw * Vsol, rhow_gly * cw_gly * Psolm) * (T_e - C3) - C1;
            // Charging is allowed when passage is 1, T_e is at least 3 K above zone 1 and zone 1
            // is at most theta_b_max. With i_meandre at 0 it is also set when T_b reaches 110,
            // when T_b is at least 105 and not rising, or when zone 1 exceeds theta_b_max within
            // 10 K of T_b.
            if ((passage == 1.0 & (T_e >= (T1_i_Nbiter + 3.0)) & (T1_i_Nbiter <= theta_b_max)) || ((T_b >= 110.0) & (i_meandre == 0)) || ((T_b_hmoins1 >= T_b) & (T_b >= 105.0) && (i_meandre == 0)) || ((T1_i_Nbiter > theta_b_max) & ((T1_i_Nbiter - T_b) <= 10.0) && (i_meandre == 0)))
            {
                code_action = 1;
            }
            else
            {
                code_action = 0;
            }

            if (passage == 1)
            {
                // When code_action is 0, the copies of the input temperatures made at the top are
                // kept and Qsol stays 0.
                if (code_action == 1)
                {
                    // A negative C2 counts as no heat; entr is the slice temperature after taking
                    // Qsol, and T1_isol_Nbitersol holds it after the return loss over U_ballon_SLM
                    // * L_SLM_ballon.
                    Qsol = Math.Max(C2, 0);
                    entr = Qsol / (cw * Vsol) + C3;
                    T1_isol_Nbitersol = (entr * (Vsol * cw * 1 - U_ballon_SLM * L_SLM_ballon / 2) + U_ballon_SLM * L_SLM_ballon * Theta_amb) / (Vsol * cw * 1 + U_ballon_SLM * L_SLM_ballon / 2);
                    // Only a slice at least as warm as zone 1 goes back. A slice 3 K above zone 4
                    // enters the top and pushes the column down, each zone taking Vsol from the
                    // one above; otherwise it enters zone 2 and zone 1 refills from zone 2.
                    if (T1_isol_Nbitersol >= T1_i_Nbiter)
                    {
                        if (T1_isol_Nbitersol >= T4_i_Nbiter + 3)
                        {
                            T4_Nbitersol = (T4_i_Nbiter * (Vz[4] - Vsol) + T1_isol_Nbitersol * Vsol) / Vz[4];
                            T3_Nbitersol = (T3_i_Nbiter * (Vz[3] - Vsol) + T4_i_Nbiter * Vsol) / Vz[3];
                            T2_Nbitersol = (T2_i_Nbiter * (Vz[2] - Vsol) + T3_i_Nbiter * Vsol) / Vz[2];
                            T1_Nbitersol =  (T1_i_Nbiter* (Vz[1]-Vsol) +T2_i_Nbiter*Vsol)/Vz[1];
                        }
                        else
                        {
                            T4_Nbitersol = T4_i_Nbiter;
                            T3_Nbitersol = T3_i_Nbiter;
                            T2_Nbitersol = (T2_i_Nbiter * (Vz[2] - Vsol) + T1_isol_Nbitersol * Vsol) / Vz[2];
                            T1_Nbitersol = (T1_i_Nbiter * (Vz[1] - Vsol) + T2_i_Nbiter * Vsol) / Vz[1];
                        }

                        double[] Tz = new double[5];
                        Tz[1] = T1_Nbitersol;
                        Tz[2] = T2_Nbitersol;
                        Tz[3] = T3_Nbitersol;
                        Tz[4] = T4_Nbitersol;
                        Tz = Calcul_melange_zone(Tz);
                        T1_Nbitersol = Tz[1];
                        T2_Nbitersol = Tz[2];
                        T3_Nbitersol = Tz[3];
                        T4_Nbitersol = Tz[4];
                    }
                    else
                    {
                        // A slice colder than zone 1 adds no heat and leaves the zones unchanged.
                        Qsol = 0;
                        T1_Nbitersol = T1_i_Nbiter;
                        T2_Nbitersol = T2_i_Nbiter;
                        T3_Nbitersol = T3_i_Nbiter;
                        T4_Nbitersol = T4_i_Nbiter;
                    }
                }
            }
            else
            {
                Qsol = 0;
                T1_Nbitersol = T1_i_Nbiter;
                T2_Nbitersol = T2_i_Nbiter;
                T3_Nbitersol = T3_i_Nbiter;
                T4_Nbitersol = T4_i_Nbiter;
            }
            
            // Qu and Pertes_SLM start from the first slice and add each later pass.
            Qu = Qsol;
            Pertes_SLM = C1;
            double sum_Vsol = Vsol;
            int Nbiter_solbis = 2;
            do
            {
                // Each pass starts with no heat and no module loss, so a skipped pass adds
                // nothing.
                Qsol = 0;
                C1 = 0;
                // Each later pass takes the loop flow minus the slices already taken, capped at
                // one zone. A result of zero or less skips the pass.
                Vsol = Math.Min(Math.Min(Math.Min(Math.Min(deb_SLM - sum_Vsol, Vz[4]), Vz[3]), Vz[2]), Vz[1]);
                Debsolm = Vsol / deb_SLM;
                Psolm = deb_sol * Debsolm;
                if (Vsol > 0)
                {
                    C3 = (T1_Nbitersol * (Vsol * cw * 1 - U_ballon_SLM * L_ballon_SLM / 2) + U_ballon_SLM * L_ballon_SLM * Theta_amb) / (Vsol * cw * 1 + U_ballon_SLM * L_ballon_SLM / 2);
                    C1 = lambda_isolant_SLM / e_isolant_SLM * S_SLM * ((T_e + C3) / 2 - Theta_amb);
                    C2 = epsilon_SLM * Math.Min(cw * Vsol, rhow_gly * cw_gly * Psolm) * (T_e - C3) - C1;
                    // Same charging rule as the first slice, now applied to the updated zone 1.
                    if ((passage == 1.0 & (T_e >= (T1_Nbitersol + 3.0)) & (T1_Nbitersol <= theta_b_max)) || ((T_b >= 110.0) & (i_meandre == 0)) || ((T_b_hmoins1 >= T_b) & (T_b >= 105.0) && (i_meandre == 0)) || ((T1_Nbitersol > theta_b_max) & ((T1_Nbitersol - T_b) <= 10.0) && (i_meandre == 0)))
                    {
                        code_action = 1;
                    }
                    else
                    {
                        code_action = 0;
                    }

                    if (passage == 1)
                    {
                        if (code_action == 1)
                        {
                            Qsol = Math.Max(C2, 0);
                            entr = Qsol / (cw * Vsol) + C3;
                            T1_isol_Nbitersol = (entr * (Vsol * cw * 1 - U_ballon_SLM * L_SLM_ballon / 2) + U_ballon_SLM * L_SLM_ballon * Theta_amb) / (Vsol * cw * 1 + U_ballon_SLM * L_SLM_ballon / 2);
                            if (T1_isol_Nbitersol >= T1_Nbitersol)
                            {
                                if (T1_isol_Nbitersol >= T4_Nbitersol + 3)
                                {
                                    // Zone 1 is updated first and zone 4 last, so each zone reads
                                    // the zone above before that one changes.
                                    T1_Nbitersol = (T1_Nbitersol * (Vz[1] - Vsol) + T2_Nbitersol * Vsol) / Vz[1];
                                    T2_Nbitersol = (T2_Nbitersol * (Vz[2] - Vsol) + T3_Nbitersol * Vsol) / Vz[2];
                                    T3_Nbitersol = (T3_Nbitersol * (Vz[3] - Vsol) + T4_Nbitersol * Vsol) / Vz[3];
                                    T4_Nbitersol = (T4_Nbitersol * (Vz[4] - Vsol) + T1_isol_Nbitersol * Vsol) / Vz[4];
                                }
                                else
                                {
                                    T1_Nbitersol = (T1_Nbitersol * (Vz[1] - Vsol) + T2_Nbitersol * Vsol) / Vz[1];
                                    T2_Nbitersol = (T2_Nbitersol * (Vz[2] - Vsol) + T1_isol_Nbitersol * Vsol) / Vz[2];
                                }
                                sum_Q_partielle = Vsol + sum_Q_partielle;

                                double[] Tz = new double[5];//modif math.cs avril 2014
                                Tz[1] = T1_Nbitersol;
                                Tz[2] = T2_Nbitersol;
                                Tz[3] = T3_Nbitersol;
                                Tz[4] = T4_Nbitersol;
                                Tz = Calcul_melange_zone(Tz);
                                T1_Nbitersol = Tz[1];
                                T2_Nbitersol = Tz[2];
                                T3_Nbitersol = Tz[3];
                                T4_Nbitersol = Tz[4];
                            }
                            else
                            {
                                // A slice colder than zone 1 adds no heat and leaves the zones as
                                // they are.
                                Qsol = 0;
                            }
                        }
                    }
                    else
                    {
                        Qsol = 0;
                    }
                }
                Qu = Qu + Qsol;
                Pertes_SLM = Pertes_SLM + C1;
                sum_Q_partielle = Vsol + sum_Q_partielle;
                // sum_Vsol grows by each slice, so the flow left for later passes shrinks pass by
                // pass.
                sum_Vsol = sum_Vsol + Vsol;
                Nbiter_solbis++;
            } while (Nbiter_solbis < n_meandres + 1);
            
            // Qsol now holds the total over all slices.
            Qsol = Qu;
            Pez = new double[5];
            // Standing losses use the previous-step temperatures: Uz = 0.8 W/K at 60 °C with 20 °C
            // ambient loses 32 W.
            Pez[1] = Uz[1] * (T1_hmoins1 - Theta_amb);
            Pez[2] = Uz[2] * (T2_hmoins1 - Theta_amb);
            Pez[3] = Uz[3] * (T3_hmoins1 - Theta_amb);
            Pez[4] = Uz[4] * (T4_hmoins1 - Theta_amb);
            Pertes_ballon = Pez[1] + Pez[2] + Pez[3] + Pez[4];
            // Each loss lowers its zone by Pez / (cw * Vz): 32 W on a zone of 100 gives 32 /
            // 116.3, about 0.28 K.
            T1_isol_Nbitersol = T1_Nbitersol - Pez[1] / (cw * Vz[1]);
            T2_isol_Nbitersol = T2_Nbitersol - Pez[2] / (cw * Vz[2]);
            T3_isol_Nbitersol = T3_Nbitersol - Pez[3] / (cw * Vz[3]);
            T4_isol_Nbitersol = T4_Nbitersol - Pez[4] / (cw * Vz[4]);

            double[] Tz1 = new double[5];//modif math.cs avril 2014
            Tz1[1] = T1_isol_Nbitersol;
            Tz1[2] = T2_isol_Nbitersol;
            Tz1[3] = T3_isol_Nbitersol;
            Tz1[4] = T4_isol_Nbitersol;
            // Losses differ by zone and can break the order, so the zones are mixed again.
            Tz1 = Calcul_melange_zone(Tz1);
            T1_isol_Nbitersol = Tz1[1];
            T2_isol_Nbitersol = Tz1[2];
            T3_isol_Nbitersol = Tz1[3];
            T4_isol_Nbitersol = Tz1[4];

            // T_sb takes entr from the last slice that was heated, or 0 if none was, floored at 0.
            rendmt = entr;
            T_sb =  Math.Max(0, rendmt);
            // When the loop runs, T_s is T_e lowered by the total solar heat over the glycol
            // side's heat-capacity rate; otherwise it is ambient.
            if (marche_sol == 1.0)
            {
                T_s = T_e - Qsol / (rhow_gly * cw_gly * deb_sol);
            }
            else
            {
                T_s = Theta_amb;
            }

            // Means of the previous temperatures and the temperatures after losses, for zones 3
            // and 1.
            Tmoy_bal_appoint_zone3 = (T3_hmoins1 + T3_isol_Nbitersol) / 2;
            Tmoy_bal_appoint_zone1 = (T1_hmoins1 + T1_isol_Nbitersol) / 2;

        }//Fin procedure Calcul_solaire_pertes
        
       /// <summary>
       /// Computes the backup request Qreq_sto_app. Under Chauffage_nuit the backup may run only
       /// when Heure_legal is above 23 or below 5, and any other management type always allows it.
       /// When allowed, it asks for heat if hot water was drawn (Vp &gt; 0), if zone 3 is below
       /// theta_c_ap - delta_theta_c_ap, or if last step's zone 3 was inside that band and warmer
       /// than the step before.
       /// </summary>
       public void Calcul_demande_appoint(double Vp,double T3_isol_Nbitersol,
             double T4_isol_Nbitersol, double T3_hmoins1, double T3_hmoins2)
        {
            int marche_appoint = 0;
            Qreq_sto_app = 0;

            if(Type_gestion_appoint == E_Type_gestion_appoint.Chauffage_nuit)
            {
                if(Heure_legal>23 || Heure_legal <5)
                {
                    marche_appoint=1;
                }
                else
                {
                    marche_appoint=0;
                }
            }
            else
            {
                marche_appoint = 1;
            }

            switch (marche_appoint)
            {
                case 0:
                {
                    Qreq_sto_app = 0;
                break;
                }
                case 1:
                {
                    if ((Vp > 0)|| (T3_isol_Nbitersol < theta_c_ap - delta_theta_c_ap) || ((theta_c_ap - delta_theta_c_ap < T3_hmoins1) && (T3_hmoins1 < theta_c_ap) && (T3_hmoins2 < T3_hmoins1)))
                    {
                        // Energy to bring each of zones 4 and 3 to theta_c_ap, each floored at 0:
                        // volumes of 100, a setpoint of 60 and zones at 55 and 50 give 581.5 +
                        // 1163 = 1744.5.
                        double Q0 = Math.Max(cw * Vz[4] * (theta_c_ap - T4_isol_Nbitersol), 0);
                        double Q1 = Math.Max(cw * Vz[3] * (theta_c_ap - T3_isol_Nbitersol),0);
                        Qreq_sto_app = Q0+Q1;
                    }
                    else
                    {
                        Qreq_sto_app = 0;
                    }
    	        break;
                }

            }
        }//fin procedure calcul demande_appoint

        
        /// <summary>
        /// Applies the backup energy actually delivered, all into zone 3: 1163 into a zone of 100
        /// raises it by 1163 / 116.3 = 10 K, and mixing then shares the heat with zone 4 if zone 3
        /// ends up warmer. Zero or negative delivery passes the temperatures through to T1 to T4.
        /// </summary>
        public void Calcul_temp_fin(double Q_fou_sto_app, double T1_isol_Nbitersol,
            double T2_isol_Nbitersol, double T3_isol_Nbitersol, double T4_isol_Nbitersol)
        {
            if (Q_fou_sto_app > 0)
            {
                T4 = T4_isol_Nbitersol;
                T3 = T3_isol_Nbitersol + Q_fou_sto_app / (cw * Vz[3]);
                T2 = T2_isol_Nbitersol;
                T1 = T1_isol_Nbitersol;

                double[] Tz1 = new double[5];//modif math.cs avril 2014
                Tz1[1] = T1;
                Tz1[2] = T2;
                Tz1[3] = T3;
                Tz1[4] = T4;
                Tz1 = Calcul_melange_zone(Tz1);
                T1 = Tz1[1];
                T2 = Tz1[2];
                T3 = Tz1[3];
                T4 = Tz1[4];
            }
            else
            {
                T4 = T4_isol_Nbitersol;
                T3 = T3_isol_Nbitersol;
                T2 = T2_isol_Nbitersol;
                T1 = T1_isol_Nbitersol;
            }
        }//Fin procedure Calcul_temp_fin
    }
}
