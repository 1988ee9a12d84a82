/*
 * Models, hour by hour, a set of identical main storage tanks and an optional separate backup
 * tank. Each tank is split into four stacked zones, ordered so that zone 4 must be the warmest,
 * and the code tracks their temperatures through hot water (ECS) draws, heating draws, solar gain,
 * standing losses and backup heating. Initialise must run first: it configures the owned
 * solar-loop object from the public inputs and builds the per-zone volume and loss arrays that
 * every other method reads. Each step takes zone temperatures as arguments and publishes its
 * results through read-only properties whose names match the next step's parameters
 * (T*_i_Nbiter_ecs, then T*_isol_Nbitersol, then T1..T4); the class never chains the steps itself.
 * After any temperature change, Calcul_melange_zone or its backup-tank twin restores stable
 * stratification, and unmet hot water energy is carried from one draw call to the next.
 */
using System;
using System.Linq;

using static T5_BralaVio_Production_Stockage_Talvevel.T5_BralaVio_Production_Stockage_Talvevel_Data;

namespace T5_BralaVio_Production_Stockage_Talvevel
{
    public class Ballon_hors_pression
    {
        /// <summary>
        /// At 1 kg per litre, the volumes computed below (Q_prim, Vz, Vz_prim) serve directly as
        /// water masses in the cw * mass * ΔT energy terms.
        /// </summary>
        const double rhow = 1.0;//masse volumique de l'eau (en kg/litres) ;
        /// <summary>
        /// With cw in Wh/kg/K, an energy term cw * volume * ΔT comes out in Wh; for example 50 L
        /// warmed by 10 K needs 1.163 * 50 * 10 = 581.5 Wh, and dividing an energy by cw * volume
        /// gives the matching temperature change.
        /// </summary>
        const double cw = 1.163;// chaleur specifique de l'eau(Wh/Kg/K)

        /// <summary>
        /// Water volume of one zone of a main tank, excluding the hot water exchanger, in litres.
        /// Every zone array in this class has length 5 and is indexed 1 to 4 by zone, with index 0
        /// left unused. Filled by Initialise.
        /// </summary>
        private double[] Vz;
        /// <summary>
        /// Loss coefficient of each main-tank zone; multiplied by the zone-to-ambient temperature
        /// difference it gives that zone's standing loss.
        /// </summary>
        private double[] Uz;
        /// <summary>
        /// Per-zone standing losses of the main tank, rebuilt on each call of the two
        /// solar-and-loss methods.
        /// </summary>
        private double[] Pez;
        /// <summary>
        /// Volume of the hot water exchanger lying in each zone; the draw methods move water
        /// through these slices and then blend each slice with the surrounding Vz water of the same
        /// zone.
        /// </summary>
        private double[] Vz_prim;

        /// <summary>
        /// Solar loop model owned by this tank: Initialise copies the collector and pipe settings
        /// into it, Donnees_meteo_BS copies the hour's weather and calendar, and
        /// Calcul_solaire_pertes runs it and reads back flow, inlet temperature, running flag,
        /// auxiliaries and pipe losses.
        /// </summary>
        private Boucle_solaire m_Boucle_solaire;

        /// <summary>
        /// Zone volumes of the separate backup tank; it has no exchanger, so its draw moves whole
        /// zone volumes.
        /// </summary>
        private double[] Vz_app;
        /// <summary>
        /// Loss coefficient of each backup-tank zone, used the same way as Uz.
        /// </summary>
        private double[] Uz_app;
        /// <summary>
        /// Per-zone standing losses of the backup tank, rebuilt by Calcul_demande_appoint_stockage.
        /// </summary>
        private double[] Pez_app;
        #region Accesseurs communs à CJC

        /// <summary>
        /// V_tot_ens: Volume total des ballons (litres) ;0 si aucun ballon n'est installé
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double V_tot_ens { get; set; }

        /// <summary>
        /// Type_systeme: Type du système ;1 si ballon_base_seule; 2 si  ballon_thermo_appoint_elec;  3 si chau_appoint_couple-ballon_stockage
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_type_systeme Type_systeme{get;set;}

        /// <summary>
        /// Nb_ballons: Nombre de ballons;0 si aucun ballon n'est installé
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Nb_ballons { get; set; }

        #endregion


        #region Accesseurs propres à CJC

        /// <summary>
        /// V_tot: Volume du ballon hors échangeur ECS (litres)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double V_tot { get; set; }

        /// <summary>
        /// statut_donnee_UA: Statut de la valeur annuelle de UA fournie par le fabriquant_ ballon;1 pour valeur forfaitaire;2 pour valeur justifiée fournie par le fabriquant du ballon;3 pour valeur justifiée fournie par le fabriquant du système
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_statut_donnee_UA statut_donnee_UA { get; set; }

        /// <summary>
        /// UA_s: UA annuel fourni par le fabriquant_ ballon (en kW/K)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double UA_s { get; set; }

        /// <summary>
        /// theta_b_max: Température max du ballon;temperature pour securite_max (sonde sup); 105 en °C
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_b_max { get; set; }

        /// <summary>
        /// theta_depart_ecs: Température de départ pour l'ecs;Valeur par défaut = 45°C(en °C)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_depart_ecs { get; set; }

        /// <summary>
        /// Vtot_hx_ECS: Volume total de l'échangeur ECS
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Vtot_hx_ecs { get; set; }

        /// <summary>
        /// Z_haut_ECS: Zone haute pour l?écs
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_haut_ecs { get; set; }

        /// <summary>
        /// Z_bas_ECS: Zone basse pour l?écs
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_bas_ecs { get; set; }

        /// <summary>
        /// theta_depart_ch: Température de départ pour le chauffage;Valeur par défaut = 45°C(en °C)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_depart_ch { get; set; }

        /// <summary>
        /// Uahx_ch: UA de l'échangeur chauffage
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double UA_hx_ch { get; set; }

        /// <summary>
        /// Z_haut_ch: Zone haute pour la charge;dans le cas d'un ballon simple ou thermo appoint elec, il n'y a pas de chauffage donc ce sont toutes les 4/4 zones du ballon qui servent pour l'ECS.Dans le cas de dualétant couplé aux stockage multimodules, il est précisé par l'utilisateur de combien de zones le chauffage dispose;par défaut, il dispose de 3 zones (dans le cas du Combi)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_haut_ch { get; set; }

        /// <summary>
        /// Z_bas_ch: Zone basse pour la charge;dans le cas d'un ballon simple ou thermo appoint elec, il n?y a pas de chauffage donc ce sont toutes les 4/4 zones du ballon qui servent pour l'ECS.Dans le cas de dualétant couplé aux stockage multimodules, il est précisé par l'utilisateur de combien de zones le chauffage dispose;par défaut, il dispose de 3 zones (dans le cas du Combi)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_bas_ch { get; set; }

        /// <summary>
        /// Type_gestion_appoint: Type de gestion de l'appoint;1 si tout le temps; 2 si chauffage de nuit
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_Type_gestion_appoint Type_gestion_appoint { get; set; }

        /// <summary>
        /// theta_c_ballon: Température pour consigne de production;Valeur par défaut = 65°C (en °C)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_c_ballon { get; set; }

        /// <summary>
        /// delta_theta_c_ap: Différence de temperature pour la mesure d'appoint;Valeur par défaut = 5K (en K)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double delta_theta_c_ap { get; set; }

        /// <summary>
        /// Z_haut_charge: Zone haute pour la charge;dans le cas d'un ballon simple ou thermo appoint elec, c'est la zone supérieure (pour hh partie dans la norme) qui sert à récupérer l'ECS;Dans le cas de dual associé à un stockage multimodules, c'est la zone numéro 3 (pour la partie stockage)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_haut_charge { get; set; }

        /// <summary>
        /// Z_bas_charge: Zone basse pour la charge;dans le cas d'un ballon simple ou thermo appoint elec, c?est la zone inférieure (pour hh partie dans la norme) qui sert à récupérer l'ECS;Dans le cas de dual associé à un stockage multimodules, c?est la zone numéro 1 (pour la partie stockage)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_bas_charge { get; set; }

        /// <summary>
        /// T_confort_ECS: Température de confort ECS;Valeur par défaut = 40°C (en °C)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double T_confort_ecs { get; set; }

        /// <summary>
        /// Alpha
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Alpha { get; set; }

        /// <summary>
        /// Beta
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Beta { get; set; }

        /// <summary>
        /// Pp_solaire_max: Puissance de la pompe solaire;Valeur par défaut = 30 W (en W)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Pp_solaire_max { get; set; }

        /// <summary>
        /// Pp_solaire_min: Puissance mini de la pompe solaire en W (si vitesse variable);Valeur par défaut = 5 W (en W)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Pp_solaire_min { get; set; }

        /// <summary>
        /// S_capteur: Surface des capteurs solaires
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double S_capteur { get; set; }

        /// <summary>
        /// Rendement optique des capteurs solaires n0 (en -)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double n_0 { get; set; }

        /// <summary>
        /// a1_solaire: Coefficient de déperdition des capteurs solaires - Premier ordre
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double a1 { get; set; }

        /// <summary>
        /// a2_solaire: Coefficient de déperdition des capteurs solaires - Second ordre
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double a2 { get; set; }

        /// <summary>
        /// Ue_CR: Coefficient de déperdition de la tuyauterie d'aller et de retour du ballon extérieur (en W/(m.K))
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Ue { get; set; }

        /// <summary>
        /// Ui_CR: Coefficient de déperdition de la tuyauterie d'aller et de retour du ballon intérieur (en W/(m.K))
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Ui { get; set; }

        /// <summary>
        /// Le_aller_CR: Longueur de tuyauterie placée en extérieur pour l'aller solaire (en m)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Le_aller { get; set; }

        /// <summary>
        /// Le_retour_CR: Longueur de tuyauterie placée en extérieur pour le retour solaire (en m)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Le_retour { get; set; }

        /// <summary>
        /// Li_aller_CR: Longueur de tuyauterie placée en intérieur pour l'aller solaire (en m)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Li_aller { get; set; }

        /// <summary>
        /// Li_retour_CR: Longueur de tuyauterie placée en intérieur pour le retour solaire (en m)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Li_retour { get; set; }

        /// <summary>
        /// Theta_max_capteurs
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_max_capteurs { get; set; }

        /// <summary>
        /// theta_regul_solaire
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_regul_solaire { get; set; }

        /// <summary>
        /// Theta_relance_pompe
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_relance_pompe { get; set; }

        /// <summary>
        /// t_mise_en_service
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double t_mise_en_service { get; set; }

        /// <summary>
        /// theta_stop_boucle
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_stop_boucle { get; set; }

        /// <summary>
        /// deb_sol_nom: Debit solaire nominal (kg/m2.h)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double deb_sol_nom { get; set; }

        /// <summary>
        /// K_theta: Coefficient de l'angle d'incidence (en -)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double K_theta { get; set; }

        /// <summary>
        /// V_tot_app: Volume total ballon appoint;Défaut tableau volume exploité ballon appoint (en Litres)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double V_tot_app { get; set; }

        /// <summary>
        /// statut_donnee_UA_app: Statut de la valeur annuelle de UA fournie par le fabriquant_ballon appoint;1 pour valeur forfaitaire;2 pour valeur justifiée fournie par le fabriquant du ballon;3 pour valeur justifiée fournie par le fabriquant du système
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_statut_donnee_UA statut_donnee_UA_app { get; set; }

        /// <summary>
        /// UA_s_app: Mesure de pertes du ballon d'appoint selon NF EN16147 (en kW/K);Valeur justifiée fournie par le fabriquant du ballon (W/K)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double UA_s_app { get; set; }

        /// <summary>
        /// theta_b_max_app: Température max du ballon;temperature pour securite_max (sonde sup); 100 en °C)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_b_max_app { get; set; }

        /// <summary>
        /// Theta_c_app: Température pour consigne de production d'appoint;Valeur par défaut = 60°C (en °C)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_c_app { get; set; }

        /// <summary>
        /// Z_app: Zone pour le capteur d'appoint;Valeur par défaut = zone basse du ballon d?appoint
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double z_app { get; set; }

        /// <summary>
        /// Donnée météo: Text: T ext de calcul moyenne horaire annuelle (en °C);valeur stockée en tableau[8760]
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Text { get; set; }

        /// <summary>
        /// Theta_CW: T du sanitaire de l'eau froide (en °C);valeur stockée en tableau par type climatique[23] ou [52]
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_cw { get; set; }

        /// <summary>
        /// Heure_Legal
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int Heure_legal { get; set; }

        /// <summary>
        /// Hauteur_soleil_az: Hauteur angulaire du soleil déplacée de 12° par rapport à Hauteur_soleil standard;tableau de 8760 (de 0 à 90°)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double hauteur_soleil { get; set; }

        /// <summary>
        /// Azimut_soleil
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double azimut_soleil { get; set; }

        /// <summary>
        /// NumMois
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT2012.Extensions.RT_Mois NumMois { get; set; }

        /// <summary>
        /// NumJour
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int NumJour { get; set; }

        /// <summary>
        /// Pastemps=1h
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int Pastemps { get; set; }

        /// <summary>
        /// Qw_sto_unit_report: energie résiduelle non utilisée pour l'Ecs dans la zone haute de la partie ECS
        /// </summary>
        public double Qw_sto_unit_report
        {
            // Hot water energy asked for but not delivered by the last draw. The next draw adds it
            // to that hour's demand, so an unmet need rolls forward until the tank can serve it;
            // only Initialise resets it to zero.
            get;
            private set;
        }

        /// <summary>
        /// Nbh_report_e
        /// </summary>
        public double Nbh_report_e
        {
            // Counts hours ending with more than 0.001 Wh of unserved hot water. Calcul_puis_ecs
            // only ever adds to it, while Calcul_puis_ecs_ter also sets it back to zero after a
            // fully served hour.
            get;
            private set;
        }

        /// <summary>
        /// T1_i_Nbiter_ECS
        /// </summary>
        public double T1_i_Nbiter_ecs
        {
            // Main-tank zone temperatures after the hot water draw and its zone mixing; their
            // names match the temperature parameters of Calcul_puis_ch.
            get;
            private set;
        }

        /// <summary>
        /// T2_i_Nbiter_ECS
        /// </summary>
        public double T2_i_Nbiter_ecs
        {
            get;
            private set;
        }

        /// <summary>
        /// T3_i_Nbiter_ECS
        /// </summary>
        public double T3_i_Nbiter_ecs
        {
            get;
            private set;
        }

        /// <summary>
        /// T4_i_Nbiter_ECS
        /// </summary>
        public double T4_i_Nbiter_ecs
        {
            get;
            private set;
        }

        /// <summary>
        /// Qpuis_ch: Puissance nécessaire pour le chauffage en W
        /// </summary>
        public double Qpuis_ch
        {
            get;
            private set;
        }

        /// <summary>
        /// Qrest_ch: Besoin résiduel de chauffage; ce besoin sera comblé par des fonctions propres aux chaudières
        /// </summary>
        public double Qrest_ch
        {
            // Heating need left after the tank's share: the full request when the request is zero
            // or negative, otherwise the request minus Qpuis_ch.
            get;
            private set;
        }

        /// <summary>
        /// T1_i_Nbiter_ch: Température zone 1 après consommation du chauffage en °C
        /// </summary>
        public double T1_i_Nbiter_ch
        {
            get;
            private set;
        }

        /// <summary>
        /// T2_i_Nbiter_ch: Température zone 2 après consommation du chauffage en °C
        /// </summary>
        public double T2_i_Nbiter_ch
        {
            get;
            private set;
        }

        /// <summary>
        /// T3_i_Nbiter_ch: Température zone 3 après consommation du chauffage en °C
        /// </summary>
        public double T3_i_Nbiter_ch
        {
            get;
            private set;
        }

        /// <summary>
        /// T4_i_Nbiter_ch: Température zone 4 après consommation du chauffage en °C
        /// </summary>
        public double T4_i_Nbiter_ch
        {
            get;
            private set;
        }

        /// <summary>
        /// T1_Nbiter_app: Température zone 1 après consommation de l'appoint en °C
        /// </summary>
        public double T1_Nbiter_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T2_Nbiter_app: Température zone 2 après consommation de l'appoint en °C
        /// </summary>
        public double T2_Nbiter_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T3_Nbiter_app: Température zone 3 après consommation de l'appoint en °C
        /// </summary>
        public double T3_Nbiter_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T4_Nbiter_app: Température zone 4 après consommation de l'appoint en °C
        /// </summary>
        public double T4_Nbiter_app
        {
            get;
            private set;
        }

        /// <summary>
        /// Qsol: Puissance solaire en W
        /// </summary>
        public double Qsol
        {
            // Solar energy injected into one tank in the last Calcul_solaire_pertes call, that is
            // the loop total already divided by Nb_ballons; zero when the loop is not running.
            get;
            private set;
        }

        /// <summary>
        /// Pertes_ballon: Pertes totales du ballon multimodules(Somme des pertes par zones) en W
        /// </summary>
        public double Pertes_ballon
        {
            get;
            private set;
        }

        /// <summary>
        /// W_aux_boucle_solaire: Auxiliaires du système solaire (pompes, régulation) Watt
        /// </summary>
        public double W_aux_boucle_solaire
        {
            get;
            private set;
        }

        /// <summary>
        /// phi_vc_boucle_solaire: Pertes des canalisations solaires [Watt]
        /// </summary>
        public double phi_vc_boucle_solaire
        {
            get;
            private set;
        }

        /// <summary>
        /// T1_isol_Nbitersol: Température zone 1 en °C (juste avant appoint, juste en sortie solaire)
        /// </summary>
        public double T1_isol_Nbitersol
        {
            // Main-tank zone temperatures after solar gain and standing losses, mixed for
            // stratification; their names match the parameters of the backup demand and
            // end-of-hour methods.
            get;
            private set;
        }

        /// <summary>
        /// T2_isol_Nbitersol: Température zone 2 en °C (juste avant appoint, juste en sortie solaire)
        /// </summary>
        public double T2_isol_Nbitersol
        {
            get;
            private set;
        }

        /// <summary>
        /// T3_isol_Nbitersol: Température zone 3 en °C (juste avant appoint, juste en sortie solaire)
        /// </summary>
        public double T3_isol_Nbitersol
        {
            get;
            private set;
        }

        /// <summary>
        /// T4_isol_Nbitersol: Température zone 4 en °C (juste avant appoint, juste en sortie solaire)
        /// </summary>
        public double T4_isol_Nbitersol
        {
            get;
            private set;
        }

        /// <summary>
        /// T_moy_ech_charge
        /// </summary>
        public double T_moy_ech_charge
        {
            // Mean of the charge zone's previous-hour and post-loss temperatures; set only when
            // z_haut_charge is 3 or 4, otherwise it keeps the value it held before.
            get;
            private set;
        }

        /// <summary>
        /// Qreq_sto_app
        /// </summary>
        public double Qreq_sto_app
        {
            // Backup energy requested this hour; written by both Calcul_demande_appoint and
            // Calcul_demande_appoint_stockage, so it holds the result of whichever ran last.
            get;
            private set;
        }

        /// <summary>
        /// Pe_app
        /// </summary>
        public double Pe_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T1_pe_app
        /// </summary>
        public double T1_pe_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T2_pe_app
        /// </summary>
        public double T2_pe_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T3_pe_app
        /// </summary>
        public double T3_pe_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T4_pe_app
        /// </summary>
        public double T4_pe_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T_moy_bal_app
        /// </summary>
        public double T_moy_bal_app
        {
            // Mean of the backup tank's previous-hour and post-loss temperatures in the sensor
            // zone z_app; left unchanged when z_app is not 1 to 4.
            get;
            private set;
        }

        /// <summary>
        /// T1
        /// </summary>
        public double T1
        {
            // End-of-hour main-tank zone temperatures, written by Calcul_temp_fin or
            // Calcul_temp_fin_appoint.
            get;
            private set;
        }

        /// <summary>
        /// T2
        /// </summary>
        public double T2
        {
            get;
            private set;
        }

        /// <summary>
        /// T3
        /// </summary>
        public double T3
        {
            get;
            private set;
        }

        /// <summary>
        /// T4
        /// </summary>
        public double T4
        {
            get;
            private set;
        }

        /// <summary>
        /// T1_app
        /// </summary>
        public double T1_app
        {
            // End-of-hour backup-tank zone temperatures, written only by Calcul_temp_fin_appoint;
            // Calcul_puis_ecs_ter uses locals with the same names and publishes through
            // T*_Nbiter_app instead.
            get;
            private set;
        }

        /// <summary>
        /// T2_app
        /// </summary>
        public double T2_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T3_app
        /// </summary>
        public double T3_app
        {
            get;
            private set;
        }

        /// <summary>
        /// T4_app
        /// </summary>
        public double T4_app
        {
            get;
            private set;
        }
        #endregion
        #region "Initialisation"

        /// <summary>
        /// Constructor
        /// </summary>
        public Ballon_hors_pression()
        {
            // The solar loop object exists from construction, but it receives none of this tank's
            // settings until Initialise copies them in.
            m_Boucle_solaire = new Boucle_solaire();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~Ballon_hors_pression()
        {
            m_Boucle_solaire = null;
        }

        /// <summary>
        /// Initialisation numérique des variables de calcul
        /// </summary>
        public void Initialise()
        {
            #region "Paramètres de la boucle solaire"
            // The loop's own initialisation runs before the settings are copied in. Values are
            // copied once here, so later changes to these properties reach the loop only when
            // Initialise is called again.
            m_Boucle_solaire.Initialise();
            m_Boucle_solaire.Pp_solaire_max = Pp_solaire_max;
            m_Boucle_solaire.Pp_solaire_min = Pp_solaire_min;
            m_Boucle_solaire.S_capteur = S_capteur;
            m_Boucle_solaire.n_0 = n_0;
            m_Boucle_solaire.a1 = a1;
            m_Boucle_solaire.a2 = a2;
            m_Boucle_solaire.Ue = Ue;
            m_Boucle_solaire.Ui = Ui;
            m_Boucle_solaire.Le_aller = Le_aller;
            m_Boucle_solaire.Le_retour = Le_retour;
            m_Boucle_solaire.Li_aller = Li_aller;
            m_Boucle_solaire.Li_retour = Li_retour;
            m_Boucle_solaire.theta_b_max = theta_b_max;
            m_Boucle_solaire.theta_max_capteurs = theta_max_capteurs;
            m_Boucle_solaire.theta_regul_solaire = theta_regul_solaire;
            m_Boucle_solaire.theta_relance_pompe = theta_relance_pompe;
            m_Boucle_solaire.t_mise_en_service = t_mise_en_service;
            m_Boucle_solaire.theta_stop_boucle = theta_stop_boucle;
            m_Boucle_solaire.deb_sol_nom = deb_sol_nom;
            m_Boucle_solaire.K_theta = K_theta;
            #endregion

            #region "Calcul de Vz et Uz"
            // V_tot_ens includes the exchanger volume; subtracting it leaves the water around the
            // exchanger, e.g. 300 L total with a 20 L exchanger gives V_tot = 280 L.
            V_tot = V_tot_ens - Vtot_hx_ecs;
            Vz = new double[5];
            // The four zones are equal quarters: with V_tot = 280 L each zone holds 70 L, and with
            // Vtot_hx_ecs = 20 L each exchanger slice below holds 5 L. A zero Vtot_hx_ecs makes
            // the slices zero, and the draw methods later divide by them.
            Vz[4] = Vz[3] = Vz[2] = Vz[1] = V_tot / 4.0;
            Vz_prim = new double[5];
            Vz_prim[4] = Vz_prim[3] = Vz_prim[2] = Vz_prim[1] = Vtot_hx_ecs / 4.0;
            double UA_b_na;
            // A certified status uses UA_s as given. A tank-maker value is raised by 10 %. Any
            // other status replaces UA_s with a formula based on total volume.
            if (statut_donnee_UA == E_statut_donnee_UA.Valeur_certifiee_ballon)
            {
                UA_b_na = UA_s;
            }
            else if (statut_donnee_UA == E_statut_donnee_UA.Valeur_justifiee_ballon)
            {
                // Majoration 
                UA_b_na = 1.1 * UA_s;
            }
            else
            {
                //  Calcul forfaitaire
                double U_forfaitaire = 0.16 * System.Math.Pow(V_tot_ens, 0.5);
                // Example: V_tot_ens = 300 L gives 0.16 * sqrt(300) ≈ 0.16 * 17.32 ≈ 2.77.
                UA_b_na = U_forfaitaire;
            }
            Uz = new double[5];
            for (int z = 1; z <= 4; z++)//Pour chaque zone i
            {//T01_170
                // Since Vz[z] + Vz_prim[z] = (V_tot + Vtot_hx_ecs) / 4 = V_tot_ens / 4, each zone
                // gets exactly a quarter of the tank's UA; with UA_b_na = 2.77 every Uz is about
                // 0.69. A zero V_tot_ens turns every Uz into NaN.
                Uz[z] = UA_b_na * (Vz[z] + Vz_prim[z]) / V_tot_ens;
            }
            Vz_app = new double[5];
            // Backup tank zones are equal quarters of V_tot_app, e.g. 200 L gives four 50 L zones.
            Vz_app[4] = Vz_app[3] = Vz_app[2] = Vz_app[1] = V_tot_app / 4.0;
            double UA_b_app;
            // Same status rules as the main tank, applied to the backup tank's own UA and status;
            // only the volume formula in the default branch differs.
            if (statut_donnee_UA_app == E_statut_donnee_UA.Valeur_certifiee_ballon)
            {
                UA_b_app = UA_s_app;
            }
            else if (statut_donnee_UA_app == E_statut_donnee_UA.Valeur_justifiee_ballon)
            {
                //10% de majoration ajoutées
                UA_b_app = 1.1 * UA_s_app;
            }
            else
            {
                //  Calcul forfaitaire
                double U_forfaitaire = 0.189 * System.Math.Pow(V_tot_app, 0.55);
                //Mettre systématiquement les pertes en kW/K
                UA_b_app = U_forfaitaire * 1000.0 / 1080.0;//(T01_112)
            }
            // Example of the default branch above: V_tot_app = 200 L gives 0.189 * 200^0.55 ≈
            // 0.189 * 18.43 ≈ 3.48, then 3.48 * 1000 / 1080 ≈ 3.23.
            Uz_app = new double[5];
            for (int z = 1; z <= 4; z++)//Pour chaque zone i
            {
                // Equal zones make each Uz_app a quarter of UA_b_app, about 0.81 in the example
                // above; a zero V_tot_app yields NaN here.
                Uz_app[z] = UA_b_app * Vz_app[z] / V_tot_app;
            }
            #endregion

            // Clears the carried-over unmet hot water energy and the hour counter, so a new run
            // starts with no backlog.
            Qw_sto_unit_report = 0.0;
            Nbh_report_e = 0.0;
        }


        /// <summary>
        /// Appelée en début d'heure ("OnNewHour")
        /// </summary>
        public void Init_OnNewHour_bis()
        {

        }
        #endregion

        /// <summary>
        /// T>=max(T)=>T=max(T)
        /// </summary>
        /// <param name="Tz">Zone Température Ballon</param>
        /// <returns>Tz</returns>
        private double[] Calcul_melange_zone(double[] Tz)
        {
            // Restores a stable stack in which no zone is warmer than the one above (T1 ≤ T2 ≤ T3
            // ≤ T4). Scanning from zone 1, the first inverted pair is replaced by its
            // volume-weighted mean; if that mean is warmer than the next zone up, that zone joins
            // the mix, and again for the zone after. The array is changed in place and also
            // returned.
            int i = 1;
            // When i has moved past 1, every pair below it was found ordered while some pair above
            // is inverted, so the && chain stops at that inverted pair before it would read past
            // index 4; the loop can only end from i = 1 with the whole stack ordered.
            while (!(Tz[i] <= Tz[i + 1] && Tz[i + 1] <= Tz[i + 2] && Tz[i + 2] <= Tz[i + 3]))
            {
                // Example with equal zone volumes: (70, 40, 45, 60) mixes zones 1 and 2 to 55; 55
                // exceeds zone 3's 45, so zones 1 to 3 become (70 + 40 + 45) / 3 ≈ 51.7, which is
                // below 60, giving (51.7, 51.7, 51.7, 60).
                if (i + 1 <= 4 && Tz[i] > Tz[i + 1])
                {
                    double sum1 = 0.0;
                    double sum2 = 0.0;
                    for (int j = i; j <= i + 1; j++)
                    {
                        sum1 = sum1 + Vz[j] * Tz[j];
                        sum2 = sum2 + Vz[j];
                    }
                    // The i + 2 <= 4 and i + 3 <= 4 guards keep the widening mix inside zones 1 to
                    // 4; an inversion between zones 3 and 4 mixes only that pair.
                    if (i + 2 <= 4 && sum1 / sum2 > Tz[i + 2])
                    {
                        sum1 = 0.0;
                        sum2 = 0.0;
                        for (int j = i; j <= i + 2; j++)
                        {
                            sum1 = sum1 + Vz[j] * Tz[j];
                            sum2 = sum2 + Vz[j];
                        }
                        if (i + 3 <= 4 && sum1 / sum2 > Tz[i + 3])
                        {
                            sum1 = 0.0;
                            sum2 = 0.0;
                            for (int j = i; j <= i + 3; j++)
                            {
                                sum1 = sum1 + Vz[j] * Tz[j];
                                sum2 = sum2 + Vz[j];
                            }
                            Tz[i] = Tz[i + 1] = Tz[i + 2] = Tz[i + 3] = sum1 / sum2;
                            // The scan restarts at zone 1 because a mixed group, now cooler than
                            // its warmest member, can end up below the zone underneath it.
                            i = 1;
                        }
                        else
                        {
                            Tz[i] = Tz[i + 1] = Tz[i + 2] = (sum1) / sum2;
                            i = 1;
                        }
                    }
                    else
                    {
                        Tz[i] = Tz[i + 1] = (sum1) / sum2;
                        i = 1;
                    }
                }
                else i = i + 1;
            }
            // Each zone is capped at theta_b_max after mixing; the cap cannot break the ordering,
            // since any capped zone was at least as warm as those below it.
            Tz[1] = System.Math.Min(Tz[1], this.theta_b_max);
            Tz[2] = System.Math.Min(Tz[2], this.theta_b_max);
            Tz[3] = System.Math.Min(Tz[3], this.theta_b_max);
            Tz[4] = System.Math.Min(Tz[4], this.theta_b_max);
            return Tz;
        }

        /// <summary>
        /// T>=max(T)=>T=max(T)
        /// </summary>
        /// <param name="Tz">Zone Température Ballon</param>
        /// <returns>Tz</returns>
        private double[] Calcul_melange_zone_app(double[] Tz)
        {
            // Same stratification and capping as Calcul_melange_zone, but weighted by the backup
            // tank's zone volumes Vz_app.
            int i = 1;
            while (!(Tz[i] <= Tz[i + 1] && Tz[i + 1] <= Tz[i + 2] && Tz[i + 2] <= Tz[i + 3]))
            {
                if (i + 1 <= 4 && Tz[i] > Tz[i + 1])
                {
                    double sum1 = 0.0;
                    double sum2 = 0.0;
                    for (int j = i; j <= i + 1; j++)
                    {
                        sum1 = sum1 + Vz_app[j] * Tz[j];
                        sum2 = sum2 + Vz_app[j];
                    }
                    if (i + 2 <= 4 && (sum1 / sum2) > Tz[i + 2])
                    {
                        sum1 = 0.0;
                        sum2 = 0.0;
                        for (int j = i; j <= i + 2; j++)
                        {
                            sum1 = sum1 + Vz_app[j] * Tz[j];
                            sum2 = sum2 + Vz_app[j];
                        }
                        if (i + 3 <= 4 && (sum1 / sum2) > Tz[i + 3])
                        {
                            sum1 = 0.0;
                            sum2 = 0.0;
                            for (int j = i; j <= i + 3; j++)
                            {
                                sum1 = sum1 + Vz_app[j] * Tz[j];
                                sum2 = sum2 + Vz_app[j];
                            }
                            Tz[i] = Tz[i + 1] = Tz[i + 2] = Tz[i + 3] = sum1 / sum2;
                            i = 1;
                        }
                        else
                        {
                            Tz[i] = Tz[i + 1] = Tz[i + 2] = (sum1) / sum2;
                            i = 1;
                        }
                    }
                    else
                    {
                        Tz[i] = Tz[i + 1] = (sum1) / sum2;
                        i = 1;
                    }
                }
                else i = i + 1;
            }
            // The cap here is the backup tank's own limit theta_b_max_app.
            Tz[1] = System.Math.Min(Tz[1], this.theta_b_max_app);
            Tz[2] = System.Math.Min(Tz[2], this.theta_b_max_app);
            Tz[3] = System.Math.Min(Tz[3], this.theta_b_max_app);
            Tz[4] = System.Math.Min(Tz[4], this.theta_b_max_app);
            return Tz;
        }
        /// <summary>
        /// Copies the current hour's sun position, outdoor temperature, month, day and time step
        /// into the solar loop. This class forwards these values only here, so the loop sees the
        /// current hour only if this runs before Calcul_solaire_pertes.
        /// </summary>
        public void Donnees_meteo_BS()
        {
            m_Boucle_solaire.azimut_soleil = azimut_soleil;
            m_Boucle_solaire.hauteur_soleil = hauteur_soleil;
            m_Boucle_solaire.Text = this.Text;
            m_Boucle_solaire.NumMois = NumMois;
            m_Boucle_solaire.NumJour = NumJour;
            m_Boucle_solaire.Pastemps = this.Pastemps;
        }

        /// <summary>
        /// Calcul de la puissance ECS puisée dans le ballon par l'échangeur ECS
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="T1_hmoins1"></param>
        /// <param name="T2_hmoins1"></param>
        /// <param name="T3_hmoins1"></param>
        /// <param name="T4_hmoins1"></param>
        public void Calcul_puis_ecs(double aQreq, double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        {
            //Variables d'entrées
            double i; //zone haute
            double Qreq;//Besoin ECS augmenté de l'énergie reportée de l'heure précédente
            double Qw_st_n;//energie résiduelle non fournie après consommation

            //Variables internes
            double Qpuis;
            double Q_prim;
            double Q_prim_n;
            double T4_h;
            double T3_h;
            double T2_h;
            double T1_h;
            double T4_n;
            double T3_n;
            double T2_n;
            double T1_n;
            double T4_i;
            double T3_i;
            double T2_i;
            double T1_i;
            double T4_melang;
            double T3_melang;
            double T2_melang;
            double T1_melang;

            double Puis_ECS_voiezero;
            double[] Tz;

            #region "Initialisations"
            // The previous hour's unmet energy is picked up here and added to this hour's demand a
            // few lines below.
            Qw_st_n = Qw_sto_unit_report;

            // Number of zones crossed by the exchanger, e.g. z_haut_ecs = 4 and z_bas_ecs = 1
            // gives 4. Only the value 4 is handled separately below; any other count moves water
            // through slices 2 to 4 only.
            i = this.z_haut_ecs - this.z_bas_ecs + 1;//FADN_UNITY_ECS

            //Initialisation : liste instruction et ajout de formule
            Qreq = aQreq + Qw_st_n;	// T01_103_Qw_st_n
            T4_h = T4_hmoins1;
            T3_h = T3_hmoins1;
            T2_h = T2_hmoins1;
            T1_h = T1_hmoins1;	// T01_175_T1_h 
            #endregion
            #region "Boucle de puissance sur la première itération"
            // T01_177_Qprim
            if (T4_h >= theta_depart_ecs)
            {
                // Volume of exchanger water pulled from the top slice, capped at that slice.
                // Example: Qreq = 2000 Wh, T4_h = 55 °C, theta_cw = 15 °C gives 2000 / (1.163 *
                // 40) ≈ 43 L; with Vz_prim[4] = 25 L only 25 L flow, delivering 25 * 1.163 * 40 =
                // 1163 Wh and leaving 837 Wh for the next pass.
                Q_prim = System.Math.Min(Qreq / (cw * (T4_h - theta_cw)), Vz_prim[4]);
                Qw_st_n = Qreq - Q_prim * rhow * cw * (T4_h - theta_cw);
                Puis_ECS_voiezero = Q_prim * rhow * cw * (T4_h - theta_cw);
            }
            else
            {
                // Top slice below theta_depart_ecs: nothing is drawn in this pass and the whole
                // request stays pending.
                Q_prim = 0.0;
                Qw_st_n = Qreq;
                Puis_ECS_voiezero = 0.0;
            }

            Q_prim_n = Q_prim;
            Qpuis = Puis_ECS_voiezero;

            // T01_178_Qw_stock_final
            #region "Mélange en zones"
            // T01_180_L'ensemble des instructions suivantes constituent la formule : If i = 4
            if (i == 4.0)
            {
                // Plug flow up the exchanger: each slice loses Q_prim of its own water and
                // receives the same volume from the slice below, weighted by volume. Q_prim never
                // exceeds a slice volume, because all slices are equal and Q_prim is capped at
                // Vz_prim[4].
                T4_i = ((Vz_prim[4] - Q_prim) * T4_h + Q_prim * T3_h) / Vz_prim[4];
                T3_i = ((Vz_prim[3] - Q_prim) * T3_h + Q_prim * T2_h) / Vz_prim[3];
                T2_i = ((Vz_prim[2] - Q_prim) * T2_h + Q_prim * T1_h) / Vz_prim[2];
                // The bottom slice is refilled with cold water at theta_cw, which carries the
                // cooling up through the stack over successive passes.
                T1_i = ((Vz_prim[1] - Q_prim) * T1_h + theta_cw * Q_prim) / Vz_prim[1];

                // Each zone's new temperature is the volume-weighted blend of the tank water
                // around the exchanger, still at its previous-hour temperature, and the exchanger
                // slice just computed. Example: 70 L at 50 °C and 5 L at 30 °C give (70 * 50 + 5 *
                // 30) / 75 ≈ 48.7 °C.
                T4_n = (Vz[4] * T4_hmoins1 + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                T3_n = (Vz[3] * T3_hmoins1 + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                T2_n = (Vz[2] * T2_hmoins1 + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                T1_n = (Vz[1] * T1_hmoins1 + (Vz_prim[1] * T1_i)) / (Vz[1] + Vz_prim[1]);
            }
            else
            {
                // Fewer than four exchanger zones: cold water enters at slice 2, and zone 1
                // together with its slice is left as it was.
                T4_i = ((Vz_prim[4] - Q_prim) * T4_h + Q_prim * T3_h) / Vz_prim[4];
                T3_i = ((Vz_prim[3] - Q_prim) * T3_h + Q_prim * T2_h) / Vz_prim[3];
                T2_i = ((Vz_prim[2] - Q_prim) * T2_h + theta_cw * Q_prim) / Vz_prim[2];
                T1_i = T1_h;

                T4_n = (Vz[4] * T4_hmoins1 + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                T3_n = (Vz[3] * T3_hmoins1 + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                T2_n = (Vz[2] * T2_hmoins1 + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                T1_n = T1_hmoins1;
            }
            // T01_180_Boucle de mélange des zones (méthode du T01)
            Tz = new double[5];
            Tz[1] = T1_n;
            Tz[2] = T2_n;
            Tz[3] = T3_n;
            Tz[4] = T4_n;
            // The blend can leave a lower zone warmer than an upper one; mixing restores the order
            // before the next pass reads T4.
            Tz = Calcul_melange_zone(Tz);
            T1_n = Tz[1];
            T2_n = Tz[2];
            T3_n = Tz[3];
            T4_n = Tz[4];

            // Kept separately because later passes blend with these mixed values instead of the
            // previous-hour temperatures.
            T4_melang = T4_n;
            T3_melang = T3_n;
            T2_melang = T2_n;
            T1_melang = T1_n;
            #endregion

            T4_h = T4_n;
            T3_h = T3_n;
            T2_h = T2_n;
            T1_h = T1_n;
            #endregion
            #region "Boucle sur les itérations suivantes"
            // T01_040 Plage de boucle si nécessaire
            double Nbiter = System.Math.Floor(i * V_tot / Vtot_hx_ecs); // T01_041_Nombre d'itérations

            // Nbiter bounds the number of passes by how many exchanger volumes fit in the hot
            // water zones, e.g. i = 4, V_tot = 280 L, Vtot_hx_ecs = 20 L gives floor(56) = 56. j
            // starts at 2 because the first pass is already done.
            int j = 2;

            // The body runs at least once, even if the first pass already met the demand or Nbiter
            // is 1 or less; it then stops once j reaches Nbiter + 1 or nothing remains to deliver.
            // With Nbiter = 56 that allows at most 55 further passes.
            do// T01_177_ECS_itérations suivantes
            {
                // Each later pass asks only for what the previous pass left undelivered.
                Qreq = Qw_st_n;

                if (T4_h >= theta_depart_ecs)
                {
                    Q_prim = System.Math.Min(Qreq / (cw * (T4_h - theta_cw)), Vz_prim[4]);
                    Qw_st_n = Qreq - Q_prim * rhow * cw * (T4_h - theta_cw);
                    Puis_ECS_voiezero = Q_prim * rhow * cw * (T4_h - theta_cw);
                }
                else
                {
                    Q_prim = 0.0;
                    Qw_st_n = Qreq;
                    Puis_ECS_voiezero = 0.0;
                }
                // T01_177_Q_prim
                Q_prim_n = Q_prim_n + Q_prim;

                // T01_178_Qw_stock_final
                // T01_180_L'ensemble des instructions suivantes constituent la formule : If i = 4
                if (i == 4.0)
                {
                    T4_i = ((Vz_prim[4] - Q_prim) * T4_h + Q_prim * T3_h) / Vz_prim[4];
                    T3_i = ((Vz_prim[3] - Q_prim) * T3_h + Q_prim * T2_h) / Vz_prim[3];
                    T2_i = ((Vz_prim[2] - Q_prim) * T2_h + Q_prim * T1_h) / Vz_prim[2];
                    T1_i = ((Vz_prim[1] - Q_prim) * T1_h + theta_cw * Q_prim) / Vz_prim[1];

                    // Unlike the first pass, the tank side here uses the mixed temperatures from
                    // the previous pass, so the surrounding water reflects heat already drawn in
                    // earlier passes.
                    T4_n = (Vz[4] * T4_melang + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                    T3_n = (Vz[3] * T3_melang + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                    T2_n = (Vz[2] * T2_melang + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                    T1_n = (Vz[1] * T1_melang + (Vz_prim[1] * T1_i)) / (Vz[1] + Vz_prim[1]);
                }
                else
                {
                    T4_i = ((Vz_prim[4] - Q_prim) * T4_h + Q_prim * T3_h) / Vz_prim[4];
                    T3_i = ((Vz_prim[3] - Q_prim) * T3_h + Q_prim * T2_h) / Vz_prim[3];
                    T2_i = ((Vz_prim[2] - Q_prim) * T2_h + theta_cw * Q_prim) / Vz_prim[2];
                    T1_i = T1_h;

                    T4_n = (Vz[4] * T4_melang + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                    T3_n = (Vz[3] * T3_melang + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                    T2_n = (Vz[2] * T2_melang + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                    T1_n = T1_h;
                }
                // T01_180_Boucle de mélange des zones (méthode du T01)
                Tz = new double[5];
                Tz[1] = T1_n;
                Tz[2] = T2_n;
                Tz[3] = T3_n;
                Tz[4] = T4_n;
                Tz = Calcul_melange_zone(Tz);
                T1_n = Tz[1];
                T2_n = Tz[2];
                T3_n = Tz[3];
                T4_n = Tz[4];

                T4_melang = T4_n;
                T3_melang = T3_n;
                T2_melang = T2_n;
                T1_melang = T1_n;

                T4_h = T4_n;
                T3_h = T3_n;
                T2_h = T2_n;
                T1_h = T1_n;

                Qpuis = Qpuis + Puis_ECS_voiezero;

                j = j + 1;
            }
            while (!(j >= Nbiter + 1 || Qw_st_n <= 0.0));
            #endregion
            #region "Sauvegardes des variables pour les variables issues du cycle"
            // Whatever is still undelivered after the last pass is carried into the next hour's
            // draw.
            Qw_sto_unit_report = Qw_st_n;

            // The last mixed temperatures become this hour's post-draw state.
            T1_i_Nbiter_ecs = T1_melang;
            T2_i_Nbiter_ecs = T2_melang;
            T3_i_Nbiter_ecs = T3_melang;
            T4_i_Nbiter_ecs = T4_melang;

            //Si l'énergie disponible dans le ballon n'est pas suffisante, une heure de report de plus
            if (Qw_sto_unit_report > 0.001)
            {
                // Hours with a backlog above 0.001 Wh add one; this method never lowers the
                // counter.
                Nbh_report_e = Nbh_report_e + 1;
            }
            #endregion
        }

        /// <summary>
        /// T01_110_CJC_ECS_Calcul_puis_ch
        /// </summary>
        /// <param name="aQreq">Puissance de chauffage</param>
        /// <param name="T1_i_Nbiter_ecs"></param>
        /// <param name="T2_i_Nbiter_ecs"></param>
        /// <param name="T3_i_Nbiter_ecs"></param>
        /// <param name="T4_i_Nbiter_ecs"></param>
        public void Calcul_puis_ch(double aQreq, double T1_i_Nbiter_ecs, double T2_i_Nbiter_ecs, double T3_i_Nbiter_ecs, double T4_i_Nbiter_ecs)
        {
            // Number of zones the heating exchanger spans. The T*_i_Nbiter_ecs parameters hide the
            // properties of the same names, so every read of them in this method refers to the
            // arguments.
            double i = this.z_haut_ch - this.z_bas_ch + 1.0;
            // Lowest zone temperature at which the heating exchanger can pass aQreq: the heating
            // flow temperature plus the difference aQreq / UA_hx_ch. Example: theta_depart_ch = 35
            // °C, aQreq = 1000, UA_hx_ch = 100 gives 45 °C.
            double T_mini_ch_li = this.theta_depart_ch + aQreq / this.UA_hx_ch;
            double Tmax;

            double charge;
            double consommation_charge;
            double T4_a;
            double T3_a;
            double T2_a;
            double T1_a;

            // Heat is taken only down to the higher of that limit and the hot water comfort
            // temperature, e.g. max(45, 40) = 45.
            Tmax = System.Math.Max(T_mini_ch_li, T_confort_ecs);

            // The decision rests on zone 3 alone: unless it is above both limits, no heating
            // energy is drawn from any zone.
            if (T3_i_Nbiter_ecs > T_mini_ch_li && T3_i_Nbiter_ecs > T_confort_ecs)
            {
                if (i == 4.0)
                {
                    // Available energy is the heat above Tmax summed over the zones the exchanger
                    // spans, with zones below Tmax counting zero; the delivered share is the
                    // lesser of that and the request.
                    charge = cw * (Vz[4] * System.Math.Max(T4_i_Nbiter_ecs - Tmax, 0.0) + Vz[3] * System.Math.Max(T3_i_Nbiter_ecs - Tmax, 0.0)
                        + Vz[2] * System.Math.Max(T2_i_Nbiter_ecs - Tmax, 0.0) + Vz[1] * System.Math.Max(T1_i_Nbiter_ecs - Tmax, 0.0));
                    consommation_charge = System.Math.Min(aQreq, charge);
                }
                else if (i == 3.0)
                {
                    // With three zones the span is set by its top zone, 4 down to 2 or 3 down to
                    // 1; any other top zone draws nothing.
                    if (z_haut_ch == 4.0)
                    {
                        charge = cw * (Vz[4] * System.Math.Max(T4_i_Nbiter_ecs - Tmax, 0.0) + Vz[3] * System.Math.Max(T3_i_Nbiter_ecs - Tmax, 0.0)
                            + Vz[2] * System.Math.Max(T2_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else if (z_haut_ch == 3.0)
                    {
                        charge = cw * (Vz[3] * System.Math.Max(T3_i_Nbiter_ecs - Tmax, 0.0) + Vz[2] * System.Math.Max(T2_i_Nbiter_ecs - Tmax, 0.0)
                            + Vz[1] * System.Math.Max(T1_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else
                    {
                        consommation_charge = 0.0;
                    }
                }
                else if (i == 2.0)
                {
                    if (z_haut_ch == 4.0)
                    {
                        charge = cw * (Vz[4] * System.Math.Max(T4_i_Nbiter_ecs - Tmax, 0.0) + Vz[3] * System.Math.Max(T3_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else if (z_haut_ch == 3.0)
                    {
                        charge = cw * (Vz[3] * System.Math.Max(T3_i_Nbiter_ecs - Tmax, 0.0) + Vz[2] * System.Math.Max(T2_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else if (z_haut_ch == 2.0)
                    {
                        charge = cw * (Vz[2] * System.Math.Max(T2_i_Nbiter_ecs - Tmax, 0.0) + Vz[1] * System.Math.Max(T1_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else
                    {
                        consommation_charge = 0.0;
                    }
                }
                else if (i == 1.0)
                {
                    if (z_haut_ch == 4.0)
                    {
                        charge = cw * (Vz[4] * System.Math.Max(T4_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else if (z_haut_ch == 3.0)
                    {
                        // Example: z_haut_ch = 3, Vz[3] = 70 L, T3 = 55 °C, Tmax = 45 °C gives
                        // 1.163 * 70 * 10 = 814.1, so a request of 1000 yields 814.1 delivered and
                        // 185.9 left over.
                        charge = cw * (Vz[3] * System.Math.Max(T3_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else if (z_haut_ch == 2.0)
                    {
                        charge = cw * (Vz[2] * System.Math.Max(T2_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else if (z_haut_ch == 1.0)
                    {
                        charge = cw * (Vz[1] * System.Math.Max(T1_i_Nbiter_ecs - Tmax, 0.0));
                        consommation_charge = System.Math.Min(aQreq, charge);
                    }
                    else
                    {
                        consommation_charge = 0.0;
                    }
                }
                else
                {
                    // A span count other than 1 to 4 draws nothing.
                    consommation_charge = 0.0;
                }
            }
            else
            {
                consommation_charge = 0.0;
            }

            // A zero or negative request draws nothing and is passed through unchanged as the
            // remainder.
            if (aQreq > 0.0)
            {
                Qpuis_ch = consommation_charge;
                Qrest_ch = aQreq - Qpuis_ch;
            }
            else
            {
                Qpuis_ch = 0.0;
                Qrest_ch = aQreq;
            }

            // All delivered heat is removed from the top heating zone alone, even when the
            // available energy was counted over several zones; continuing the example, 814.1 /
            // (1.163 * 70) = 10 K takes zone 3 from 55 to 45 °C. Only Vz is used here, not the
            // exchanger slices.
            if (this.z_haut_ch == 4.0)
            {
                T4_a = T4_i_Nbiter_ecs - Qpuis_ch / (cw * Vz[4]);
                T3_a = T3_i_Nbiter_ecs;
                T2_a = T2_i_Nbiter_ecs;
                T1_a = T1_i_Nbiter_ecs;
            }
            else if (this.z_haut_ch == 3.0)
            {
                T4_a = T4_i_Nbiter_ecs;
                T3_a = T3_i_Nbiter_ecs - Qpuis_ch / (cw * Vz[3]);
                T2_a = T2_i_Nbiter_ecs;
                T1_a = T1_i_Nbiter_ecs;
            }
            else if (this.z_haut_ch == 2.0)
            {
                T4_a = T4_i_Nbiter_ecs;
                T3_a = T3_i_Nbiter_ecs;
                T2_a = T2_i_Nbiter_ecs - Qpuis_ch / (cw * Vz[2]);
                T1_a = T1_i_Nbiter_ecs;
            }
            else if (this.z_haut_ch == 1.0)
            {
                T4_a = T4_i_Nbiter_ecs;
                T3_a = T3_i_Nbiter_ecs;
                T2_a = T2_i_Nbiter_ecs;
                T1_a = T1_i_Nbiter_ecs - Qpuis_ch / (cw * Vz[1]);
            }
            else
            {
                T4_a = T4_i_Nbiter_ecs;
                T3_a = T3_i_Nbiter_ecs;
                T2_a = T2_i_Nbiter_ecs;
                T1_a = T1_i_Nbiter_ecs;
            }

            double[] Tz = new double[5];
            Tz[1] = T1_a;
            Tz[2] = T2_a;
            Tz[3] = T3_a;
            Tz[4] = T4_a;
            // Cooling the top heating zone can put it below a zone underneath; mixing restores the
            // order, and the results go to the T*_i_Nbiter_ch properties while the arguments stay
            // unchanged.
            Tz = Calcul_melange_zone(Tz);
            T1_i_Nbiter_ch = Tz[1];
            T2_i_Nbiter_ch = Tz[2];
            T3_i_Nbiter_ch = Tz[3];
            T4_i_Nbiter_ch = Tz[4];
        }
        /// <summary>
        /// Hot water draw through the main tanks and a backup tank in series: the backup tank
        /// delivers the water, and its bottom zone is refilled from the main tanks' top while they
        /// are warmer than cold water, otherwise straight from the cold supply. It keeps the pass
        /// structure of Calcul_puis_ecs, with a second zone stack for the backup tank. Locals
        /// T1_app..T4_app hide the properties of the same names.
        /// </summary>
        public void Calcul_puis_ecs_ter(double aQreq, double T1_app_hmoins1, double T2_app_hmoins1, double T3_app_hmoins1, double T4_app_hmoins1, double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        {
            //Variables d'entrées
            double i;//Nombre de zones pour l'ECS
            double n;//Nombre d'itérations
            double Qreq;
            double Qw_st_n;

            //variables internes
            double j;
            double Q_prim;
            double Q_appoint;
            double Q_prim_n;
            double Q_appoint_n;
            double Qw_sto_unit_temp;
            double Qw_sto_unit_iter;

            double T1_app_h;
            double T2_app_h;
            double T3_app_h;
            double T4_app_h;
            double T1_app;
            double T2_app;
            double T3_app;
            double T4_app;
            double T1_h;
            double T2_h;
            double T3_h;
            double T4_h;
            double T1_i;
            double T2_i;
            double T3_i;
            double T4_i;
            double T1_n;
            double T2_n;
            double T3_n;
            double T4_n;
            double T4_melang;
            double T3_melang;
            double T2_melang;
            double T1_melang;
            double[] Tz;
            double[] Tz_app;

            // The previous hour's unmet energy is added to this hour's demand, as in
            // Calcul_puis_ecs.
            Qw_st_n = Qw_sto_unit_report;//FADH_NBCOL_SSS

            i = z_haut_ecs - z_bas_ecs + 1.0;
            Qreq = aQreq + Qw_st_n;

            T1_app_h = T1_app_hmoins1;
            T2_app_h = T2_app_hmoins1;
            T3_app_h = T3_app_hmoins1;
            T4_app_h = T4_app_hmoins1;

            T1_h = T1_hmoins1;
            T2_h = T2_hmoins1;
            T3_h = T3_hmoins1;
            T4_h = T4_hmoins1;

            // Avec boucle appoint
            if (T4_app_h >= theta_depart_ecs - 1.0)
            {
                // Delivery is judged on the backup tank's top zone, with 1 K of tolerance below
                // theta_depart_ecs. The drawn volume is capped by the combined top exchanger
                // slices of all main tanks when they feed the backup tank, or by the backup tank's
                // top zone when they are bypassed.
                if (T4_h > theta_cw)
                {
                    // Example: Qreq = 3000 Wh, T4_app_h = 60 °C, theta_cw = 15 °C needs 3000 /
                    // (1.163 * 45) ≈ 57.3 L; with two tanks of 5 L slices the cap is 10 L,
                    // delivering 10 * 1.163 * 45 ≈ 523.4 Wh.
                    Q_prim = System.Math.Min(Qreq / (cw * (T4_app_h - theta_cw)), Vz_prim[4] * Nb_ballons);
                }
                else
                {
                    Q_prim = System.Math.Min(Qreq / (cw * (T4_app_h - theta_cw)), Vz_app[4]);
                }

                Qw_st_n = Qreq - Q_prim * rhow * cw * (T4_app_h - theta_cw);
                Qw_sto_unit_temp = Q_prim * rhow * cw * (T4_app_h - theta_cw);
                // The drawn volume splits evenly over the Nb_ballons main tanks, e.g. 10 L over 2
                // tanks moves 5 L through each exchanger; Nb_ballons must be non-zero.
                Q_appoint = Q_prim / Nb_ballons;
            }
            else
            {
                Q_prim = 0.0;
                Qw_st_n = Qreq;
                Q_appoint = 0.0;
                Qw_sto_unit_temp = 0.0;
            }

            Q_prim_n = Q_prim;
            Q_appoint_n = Q_appoint;
            // Plug flow up the backup tank: each zone loses Q_prim of its water and gains as much
            // from the zone below, weighted by zone volume.
            T4_app = (T4_app_h * (Vz_app[4] - Q_prim) + T3_app_h * Q_prim) / Vz_app[4];
            T3_app = (T3_app_h * (Vz_app[3] - Q_prim) + T2_app_h * Q_prim) / Vz_app[3];
            T2_app = (T2_app_h * (Vz_app[2] - Q_prim) + T1_app_h * Q_prim) / Vz_app[2];
            if (T4_h > theta_cw)
            {
                // Water entering the bottom backup zone comes from the main tanks' top zone at
                // T4_h.
                T1_app = (T1_app_h * (Vz_app[1] - Q_prim) + T4_h * Q_prim) / Vz_app[1];
            }
            else
            {
                // Main tanks no warmer than the cold supply are bypassed, and the backup tank is
                // fed with cold water instead.
                T1_app = (T1_app_h * (Vz_app[1] - Q_prim) + theta_cw * Q_prim) / Vz_app[1];
            }

            // The main tanks change only while they are in the flow path; each receives Q_appoint,
            // its share of the draw, through the same plug flow and blending as in
            // Calcul_puis_ecs.
            if (T4_h > theta_cw)
            {
                if (i == 4.0)
                {
                    T4_i = (T4_h * (Vz_prim[4] - Q_appoint) + T3_h * Q_appoint) / Vz_prim[4];
                    T3_i = (T3_h * (Vz_prim[3] - Q_appoint) + T2_h * Q_appoint) / Vz_prim[3];
                    T2_i = (T2_h * (Vz_prim[2] - Q_appoint) + T1_h * Q_appoint) / Vz_prim[2];
                    T1_i = (T1_h * (Vz_prim[1] - Q_appoint) + theta_cw * Q_appoint) / Vz_prim[1];

                    T4_n = (Vz[4] * T4_hmoins1 + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                    T3_n = (Vz[3] * T3_hmoins1 + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                    T2_n = (Vz[2] * T2_hmoins1 + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                    T1_n = (Vz[1] * T1_hmoins1 + (Vz_prim[1] * T1_i)) / (Vz[1] + Vz_prim[1]);

                }
                else
                {
                    T4_i = (T4_h * (Vz_prim[4] - Q_appoint) + T3_h * Q_appoint) / Vz_prim[4];
                    T3_i = (T3_h * (Vz_prim[3] - Q_appoint) + T2_h * Q_appoint) / Vz_prim[3];
                    T2_i = (T2_h * (Vz_prim[2] - Q_appoint) + theta_cw * Q_appoint) / Vz_prim[2];
                    T1_i = T1_h;

                    T4_n = (Vz[4] * T4_hmoins1 + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                    T3_n = (Vz[3] * T3_hmoins1 + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                    T2_n = (Vz[2] * T2_hmoins1 + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                    T1_n = T1_h;

                }
                Tz = new double[5];
                Tz[1] = T1_n;
                Tz[2] = T2_n;
                Tz[3] = T3_n;
                Tz[4] = T4_n;
                Tz = Calcul_melange_zone(Tz);
                T1_n = Tz[1];
                T2_n = Tz[2];
                T3_n = Tz[3];
                T4_n = Tz[4];

                T4_melang = T4_n;
                T3_melang = T3_n;
                T2_melang = T2_n;
                T1_melang = T1_n;

                T4_h = T4_n;
                T3_h = T3_n;
                T2_h = T2_n;
                T1_h = T1_n;
            }
            else
            {
                // Bypassed main tanks keep their temperatures for this pass.
                T4_melang = T4_h;
                T3_melang = T3_h;
                T2_melang = T2_h;
                T1_melang = T1_h;
            }

            Tz_app = new double[5];
            Tz_app[1] = T1_app;
            Tz_app[2] = T2_app;
            Tz_app[3] = T3_app;
            Tz_app[4] = T4_app;
            // The backup tank is mixed on its own volumes and capped at theta_b_max_app.
            Tz_app = Calcul_melange_zone_app(Tz_app);
            T1_app = Tz_app[1];
            T2_app = Tz_app[2];
            T3_app = Tz_app[3];
            T4_app = Tz_app[4];

            T1_app_h = T1_app;
            T2_app_h = T2_app;
            T3_app_h = T3_app;
            T4_app_h = T4_app;

            // Pass count from how many exchanger volumes fit in the backup tank's share, e.g. i =
            // 4, V_tot_app = 200 L, Vtot_hx_ecs = 20 L gives floor(40) = 40; with the main tanks
            // bypassed it is fixed at 4. The test reads T4_h as updated by the first pass.
            if (T4_h > theta_cw)
            {
                n = System.Math.Floor(i * V_tot_app / Vtot_hx_ecs);
            }
            else
            {
                n = 4.0;
            }

            j = 2.0;
            // At least one further pass always runs; passes stop once j reaches n + 1 or the
            // demand is met, so n = 40 allows up to 39 more.
            do
            {
                Qreq = Qw_st_n;

                // The supply test, cap and bypass choice are re-evaluated each pass, so the main
                // tanks drop out of the flow part-way through the hour once their top zone cools
                // to the cold water temperature.
                if (T4_app_h >= theta_depart_ecs - 1.0)
                {
                    if (T4_h > theta_cw)
                    {
                        Q_prim = System.Math.Min(Qreq / (cw * (T4_app_h - theta_cw)), Vz_prim[4] * Nb_ballons);
                    }
                    else
                    {
                        Q_prim = System.Math.Min(Qreq / (cw * (T4_app_h - theta_cw)), Vz_app[4]);
                    }

                    Qw_st_n = Qreq - Q_prim * rhow * cw * (T4_app_h - theta_cw);
                    Qw_sto_unit_iter = Q_prim * rhow * cw * (T4_app_h - theta_cw);
                    Q_appoint = Q_prim / Nb_ballons;
                }
                else
                {
                    Q_prim = 0.0;
                    Qw_st_n = Qreq;
                    Q_appoint = 0.0;
                    Qw_sto_unit_iter = 0.0;
                }

                Q_prim_n = Q_prim_n + Q_prim;
                Q_appoint_n = Q_appoint_n + Q_appoint;

                T4_app = (T4_app_h * (Vz_app[4] - Q_prim) + T3_app_h * Q_prim) / Vz_app[4];
                T3_app = (T3_app_h * (Vz_app[3] - Q_prim) + T2_app_h * Q_prim) / Vz_app[3];
                T2_app = (T2_app_h * (Vz_app[2] - Q_prim) + T1_app_h * Q_prim) / Vz_app[2];
                if (T4_h > theta_cw)
                {
                    T1_app = (T1_app_h * (Vz_app[1] - Q_prim) + T4_h * Q_prim) / Vz_app[1];
                }
                else
                {
                    T1_app = (T1_app_h * (Vz_app[1] - Q_prim) + theta_cw * Q_prim) / Vz_app[1];
                }

                if (T4_h > theta_cw)
                {
                    if (i == 4.0)
                    {
                        T4_i = (T4_h * (Vz_prim[4] - Q_appoint) + T3_h * Q_appoint) / Vz_prim[4];
                        T3_i = (T3_h * (Vz_prim[3] - Q_appoint) + T2_h * Q_appoint) / Vz_prim[3];
                        T2_i = (T2_h * (Vz_prim[2] - Q_appoint) + T1_h * Q_appoint) / Vz_prim[2];
                        T1_i = (T1_h * (Vz_prim[1] - Q_appoint) + theta_cw * Q_appoint) / Vz_prim[1];

                        T4_n = (Vz[4] * T4_melang + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                        T3_n = (Vz[3] * T3_melang + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                        T2_n = (Vz[2] * T2_melang + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                        T1_n = (Vz[1] * T1_melang + (Vz_prim[1] * T1_i)) / (Vz[1] + Vz_prim[1]);
                    }
                    else
                    {
                        T4_i = (T4_h * (Vz_prim[4] - Q_appoint) + T3_h * Q_appoint) / Vz_prim[4];
                        T3_i = (T3_h * (Vz_prim[3] - Q_appoint) + T2_h * Q_appoint) / Vz_prim[3];
                        T2_i = (T2_h * (Vz_prim[2] - Q_appoint) + theta_cw * Q_appoint) / Vz_prim[2];
                        T1_i = T1_h;

                        T4_n = (Vz[4] * T4_melang + (Vz_prim[4] * T4_i)) / (Vz[4] + Vz_prim[4]);
                        T3_n = (Vz[3] * T3_melang + (Vz_prim[3] * T3_i)) / (Vz[3] + Vz_prim[3]);
                        T2_n = (Vz[2] * T2_melang + (Vz_prim[2] * T2_i)) / (Vz[2] + Vz_prim[2]);
                        T1_n = T1_h;

                    }
                    Tz = new double[5];
                    Tz[1] = T1_n;
                    Tz[2] = T2_n;
                    Tz[3] = T3_n;
                    Tz[4] = T4_n;
                    Tz = Calcul_melange_zone(Tz);
                    T1_n = Tz[1];
                    T2_n = Tz[2];
                    T3_n = Tz[3];
                    T4_n = Tz[4];

                    T4_melang = T4_n;
                    T3_melang = T3_n;
                    T2_melang = T2_n;
                    T1_melang = T1_n;

                    T4_h = T4_n;
                    T3_h = T3_n;
                    T2_h = T2_n;
                    T1_h = T1_n;
                }
                else
                {
                    T4_melang = T4_h;
                    T3_melang = T3_h;
                    T2_melang = T2_h;
                    T1_melang = T1_h;
                }

                Tz_app = new double[5];
                Tz_app[1] = T1_app;
                Tz_app[2] = T2_app;
                Tz_app[3] = T3_app;
                Tz_app[4] = T4_app;
                Tz_app = Calcul_melange_zone_app(Tz_app);
                T1_app = Tz_app[1];
                T2_app = Tz_app[2];
                T3_app = Tz_app[3];
                T4_app = Tz_app[4];

                T1_app_h = T1_app;
                T2_app_h = T2_app;
                T3_app_h = T3_app;
                T4_app_h = T4_app;

                Qw_sto_unit_temp = Qw_sto_unit_temp + Qw_sto_unit_iter;

                j = j + 1.0;
            } while (!(j >= n + 1.0 || Qw_st_n <= 0.0));

            // The remaining demand rolls into the next hour, as in Calcul_puis_ecs.
            Qw_sto_unit_report = Qw_st_n;

            T1_i_Nbiter_ecs = T1_melang;
            T2_i_Nbiter_ecs = T2_melang;
            T3_i_Nbiter_ecs = T3_melang;
            T4_i_Nbiter_ecs = T4_melang;

            // Backup tank state after the draw, published under T*_Nbiter_app because the T*_app
            // names in this method are locals.
            T1_Nbiter_app = T1_app;
            T2_Nbiter_app = T2_app;
            T3_Nbiter_app = T3_app;
            T4_Nbiter_app = T4_app;

            // Unlike Calcul_puis_ecs, this counter restarts: an hour with a backlog over 0.001 Wh
            // adds one, both branches giving the previous count plus one, and a fully served hour
            // resets it to zero, so it counts consecutive short hours.
            if (Qw_sto_unit_report > 0.001)
            {
                if (Nbh_report_e != 0.0)
                {
                    Nbh_report_e = Nbh_report_e + 1.0;
                }
                else
                {
                    Nbh_report_e = 1.0;
                }
            }
            else
            {
                Nbh_report_e = 0.0;
            }
        }

        /// <summary>
        /// Calcul_solaire_pertes
        /// </summary>
        /// <param name="Theta_amb"></param>
        /// <param name="Isr_star"></param>
        /// <param name="T1_i_Nbiter"></param>
        /// <param name="T2_i_Nbiter"></param>
        /// <param name="T3_i_Nbiter"></param>
        /// <param name="T4_i_Nbiter"></param>
        /// <param name="T1_hmoins1"></param>
        /// <param name="T2_hmoins1"></param>
        /// <param name="T3_hmoins1"></param>
        /// <param name="T4_hmoins1"></param>
        public void Calcul_solaire_pertes(double Theta_amb, double Isr_star, double T1_i_Nbiter, double T2_i_Nbiter, double T3_i_Nbiter, double T4_i_Nbiter, double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        {
            // Applies one hour of solar gain and standing losses to the main tanks. The solar loop
            // gives flow, return temperature and a running flag, the resulting heat goes into one
            // zone chosen by that temperature, and losses computed from the previous-hour
            // temperatures are then taken off zone by zone.
            double Qsol_tot;
            double Qsol_tot_ballon;
            double deb_sol;
            double T_e;
            double marche_sol;
            double Qsol_temp;
            double T4_p = 0.0;
            double T3_p = 0.0;
            double T2_p = 0.0;
            double T1_p = 0.0;

            // The four published outputs start at zero on each call; Qsol stays zero unless the
            // loop runs.
            Qsol = 0.0;
            Pertes_ballon = 0.0;
            W_aux_boucle_solaire = 0.0;
            phi_vc_boucle_solaire = 0.0;
            // Alpha and Beta are handed to the loop on every call, just before it runs, so changes
            // made to them between hours reach the loop.
            m_Boucle_solaire.Alpha = Alpha;
            m_Boucle_solaire.Beta = Beta;
            // The loop is given the post-draw bottom and zone 3 temperatures; its outputs are read
            // back right after.
            m_Boucle_solaire.Calcul_boucle_solaire(Isr_star, T1_i_Nbiter, T3_i_Nbiter);
            deb_sol = m_Boucle_solaire.deb_sol;
            T_e = m_Boucle_solaire.T_e;
            marche_sol = m_Boucle_solaire.marche_sol;
            this.W_aux_boucle_solaire = m_Boucle_solaire.W_aux_boucle_solaire;
            this.phi_vc_boucle_solaire = m_Boucle_solaire.phi_vc_BS;

            // Heat brought to the tank by the loop flow returning at T_e and leaving at the
            // bottom-zone temperature. Example: deb_sol = 100, T_e = 50 °C, T1 = 30 °C gives 1.163
            // * 100 * 20 = 2326; a T_e below T1 makes this negative.
            Qsol_tot = cw * deb_sol * (T_e - T1_i_Nbiter);//Puissance solaire au niveau du ballon
            // Split evenly over the Nb_ballons identical tanks; Nb_ballons must be non-zero.
            Qsol_tot_ballon = Qsol_tot / Nb_ballons;

            #region "Variables temporaires"
            // Heat is applied only when marche_sol equals exactly 1.
            if (marche_sol == 1.0)
            {
                Qsol_temp = Qsol_tot_ballon;
                // The receiving zone follows T_e: below 30 °C zone 1, from 30 up to 70 °C zone 2,
                // from 70 °C zone 3; zone 4 never receives solar heat directly. Continuing the
                // example, T_e = 50 °C sends 2326 Wh to zone 2, which with 70 L + 5 L rises by
                // 2326 / (1.163 * 75) ≈ 26.7 K.
                if (T_e < 30.0)
                {

                    T4_p = T4_i_Nbiter;
                    T3_p = T3_i_Nbiter;
                    T2_p = T2_i_Nbiter;
                    T1_p = T1_i_Nbiter + Qsol_temp / (cw * (Vz[1] + Vz_prim[1]));
                }
                if (T_e >= 30.0 && T_e < 70.0)
                {

                    T4_p = T4_i_Nbiter;
                    T3_p = T3_i_Nbiter;
                    T2_p = T2_i_Nbiter + Qsol_temp / (cw * (Vz[2] + Vz_prim[2]));
                    T1_p = T1_i_Nbiter;
                }
                if (T_e >= 70.0)
                {
                    T4_p = T4_i_Nbiter;
                    T3_p = T3_i_Nbiter + Qsol_temp / (cw * (Vz[3] + Vz_prim[3]));
                    T2_p = T2_i_Nbiter;
                    T1_p = T1_i_Nbiter;

                }

                double[] Tz = new double[5];
                Tz[1] = T1_p;
                Tz[2] = T2_p;
                Tz[3] = T3_p;
                Tz[4] = T4_p;
                // The heated zone may now be warmer than those above it; mixing carries the gain
                // upward and caps at theta_b_max.
                Tz = this.Calcul_melange_zone(Tz);
                T1_p = Tz[1];
                T2_p = Tz[2];
                T3_p = Tz[3];
                T4_p = Tz[4];
            }
            else
            {
                // Loop stopped: no gain, and the post-draw temperatures carry through.
                Qsol_temp = 0.0;
                T1_p = T1_i_Nbiter;
                T2_p = T2_i_Nbiter;
                T3_p = T3_i_Nbiter;
                T4_p = T4_i_Nbiter;
            }
            #endregion

            #region "Calcul des pertes"
            Qsol = Qsol_temp;

            Pez = new double[5];
            // Losses use the previous hour's zone temperatures, not those after this hour's draw
            // and solar gain. Example: Uz = 0.69, T4 = 60 °C, Theta_amb = 20 °C gives 27.6.
            Pez[1] = Uz[1] * (T1_hmoins1 - Theta_amb);
            Pez[2] = Uz[2] * (T2_hmoins1 - Theta_amb);
            Pez[3] = Uz[3] * (T3_hmoins1 - Theta_amb);
            Pez[4] = Uz[4] * (T4_hmoins1 - Theta_amb);
            Pertes_ballon = Pez[1] + Pez[2] + Pez[3] + Pez[4];
            // Each zone's loss is taken from its whole volume, water plus exchanger slice: 27.6 /
            // (1.163 * 75) ≈ 0.32 K.
            T1_isol_Nbitersol = T1_p - Pez[1] / (cw * (Vz[1] + Vz_prim[1]));
            T2_isol_Nbitersol = T2_p - Pez[2] / (cw * (Vz[2] + Vz_prim[2]));
            T3_isol_Nbitersol = T3_p - Pez[3] / (cw * (Vz[3] + Vz_prim[3]));
            T4_isol_Nbitersol = T4_p - Pez[4] / (cw * (Vz[4] + Vz_prim[4]));

            double[] Tz_isol = new double[5];
            Tz_isol[1] = this.T1_isol_Nbitersol;
            Tz_isol[2] = this.T2_isol_Nbitersol;
            Tz_isol[3] = this.T3_isol_Nbitersol;
            Tz_isol[4] = this.T4_isol_Nbitersol;
            // Mixed again because unequal zone losses can reverse the order.
            Tz_isol = this.Calcul_melange_zone(Tz_isol);
            T1_isol_Nbitersol = Tz_isol[1];
            T2_isol_Nbitersol = Tz_isol[2];
            T3_isol_Nbitersol = Tz_isol[3];
            T4_isol_Nbitersol = Tz_isol[4];

            // Hourly mean of the charge zone's temperature; z_haut_charge values other than 3 or 4
            // leave the property untouched.
            if (z_haut_charge == 4.0)
            {
                T_moy_ech_charge = (T4_hmoins1 + T4_isol_Nbitersol) / 2.0;
            }
            else if (z_haut_charge == 3.0)
            {
                T_moy_ech_charge = (T3_hmoins1 + T3_isol_Nbitersol) / 2.0;
            }
            #endregion
        }

        /// <summary>
        /// Variant of Calcul_solaire_pertes where the solar energy arrives as an argument instead
        /// of from the owned loop: the per-tank share always goes into zone 1, then the same
        /// previous-hour losses are applied. It writes neither Qsol nor the loop auxiliaries and
        /// pipe losses, which keep their earlier values.
        /// </summary>
        public void Calcul_solaire_pertes_moteur(double Theta_amb, double Qfou_solaire_moteur, double T1_i_Nbiter, double T2_i_Nbiter, double T3_i_Nbiter, double T4_i_Nbiter, double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        {
            double T4_p_moteur;	// T01_106_moteur_T01_104
            double T3_p_moteur;
            double T2_p_moteur;
            double T1_p_moteur;
            double Qsol_moteur_voiezero;

            // Per-tank share of the supplied solar energy; Nb_ballons must be non-zero. Example:
            // 1163 into one tank with 70 L + 5 L in zone 1 raises that zone by 1163 / (1.163 * 75)
            // ≈ 13.3 K.
            Qsol_moteur_voiezero = Qfou_solaire_moteur / Nb_ballons;
            T4_p_moteur = T4_i_Nbiter;
            T3_p_moteur = T3_i_Nbiter;
            T2_p_moteur = T2_i_Nbiter;
            T1_p_moteur = T1_i_Nbiter + Qsol_moteur_voiezero / (cw * (Vz[1] + Vz_prim[1]));

            double[] Tz_isol = new double[5];
            Tz_isol[1] = T1_p_moteur;
            Tz_isol[2] = T2_p_moteur;
            Tz_isol[3] = T3_p_moteur;
            Tz_isol[4] = T4_p_moteur;
            // Spreads the bottom-zone gain upward before losses are applied.
            Tz_isol = Calcul_melange_zone(Tz_isol);
            T1_p_moteur = Tz_isol[1];
            T2_p_moteur = Tz_isol[2];
            T3_p_moteur = Tz_isol[3];
            T4_p_moteur = Tz_isol[4];

            // Losses and the post-loss mix follow Calcul_solaire_pertes exactly, starting from the
            // previous hour's temperatures.
            Pez = new double[5];
            Pez[1] = Uz[1] * (T1_hmoins1 - Theta_amb);
            Pez[2] = Uz[2] * (T2_hmoins1 - Theta_amb);
            Pez[3] = Uz[3] * (T3_hmoins1 - Theta_amb);
            Pez[4] = Uz[4] * (T4_hmoins1 - Theta_amb);

            Pertes_ballon = Pez[1] + Pez[2] + Pez[3] + Pez[4];
            T1_isol_Nbitersol = T1_p_moteur - Pez[1] / (cw * (Vz[1] + Vz_prim[1]));
            T2_isol_Nbitersol = T2_p_moteur - Pez[2] / (cw * (Vz[2] + Vz_prim[2]));
            T3_isol_Nbitersol = T3_p_moteur - Pez[3] / (cw * (Vz[3] + Vz_prim[3]));
            T4_isol_Nbitersol = T4_p_moteur - Pez[4] / (cw * (Vz[4] + Vz_prim[4]));

            double[] Tz_isol2 = new double[5];
            Tz_isol2[1] = T1_isol_Nbitersol;
            Tz_isol2[2] = T2_isol_Nbitersol;
            Tz_isol2[3] = T3_isol_Nbitersol;
            Tz_isol2[4] = T4_isol_Nbitersol;
            Tz_isol2 = Calcul_melange_zone(Tz_isol2);
            T1_isol_Nbitersol = Tz_isol2[1];
            T2_isol_Nbitersol = Tz_isol2[2];
            T3_isol_Nbitersol = Tz_isol2[3];
            T4_isol_Nbitersol = Tz_isol2[4];


            // Same rule as in Calcul_solaire_pertes: only charge zones 3 and 4 update
            // T_moy_ech_charge.
            if (z_haut_charge == 4.0)
            {
                T_moy_ech_charge = (T4_hmoins1 + T4_isol_Nbitersol) / 2.0;
            }
            else if (z_haut_charge == 3.0)
            {
                T_moy_ech_charge = (T3_hmoins1 + T3_isol_Nbitersol) / 2.0;
            }
        }

        /// <summary>
        /// Works out the energy requested from the backup heater in the main tanks, from the
        /// post-loss zone temperatures, and stores it in Qreq_sto_app. The isol parameters hide the
        /// properties of the same names, so the arguments are used; T2_isol_Nbitersoldouble carries
        /// the zone 2 value.
        /// </summary>
        public void Calcul_demande_appoint(double T1_isol_Nbitersol, double T2_isol_Nbitersoldouble, double T3_isol_Nbitersol, double T4_isol_Nbitersol, double T3_hmoins1, double T3_hmoins2, double T1_hmoins1, double T1_hmoins2)
        {
            double heure_occ; //T01_187_heure_occ
            double Q_req_app_zone4_direct;
            double Q_req_app_zone3_direct;
            double Q_req_app_zone2_direct;
            double Q_req_app_zone1_direct;

            // Both are cleared so a demand is reported only when this call computes one.
            heure_occ = 0;
            Qreq_sto_app = 0.0;

            if (Type_gestion_appoint == E_Type_gestion_appoint.Chauffage_nuit)
            {
                // Night mode allows heating only when Heure_legal is above 23 or below 5, which is
                // hours 0 to 4 on a 0 to 23 clock; any other mode allows every hour.
                if (Heure_legal > 23 || Heure_legal < 5)
                {
                    heure_occ = 1;
                }
                else
                {
                    heure_occ = 0;
                }
            }
            else
            {
                heure_occ = 1;
            }
            #region "Calcul Q_req_appoint_sto"
            if (heure_occ == 0)
            {
                Qreq_sto_app = 0.0;
            }
            else
            {
                // Energy to bring each zone, water plus exchanger slice, up to theta_c_ballon,
                // never negative. Example: 75 L at 58 °C with theta_c_ballon = 65 °C needs 1.163 *
                // 75 * 7 ≈ 610.6.
                Q_req_app_zone4_direct = System.Math.Max(cw * (Vz[4] + Vz_prim[4]) * (theta_c_ballon - T4_isol_Nbitersol), 0.0);
                Q_req_app_zone3_direct = System.Math.Max(cw * (Vz[3] + Vz_prim[3]) * (theta_c_ballon - T3_isol_Nbitersol), 0.0);
                Q_req_app_zone2_direct = System.Math.Max(cw * (Vz[2] + Vz_prim[2]) * (theta_c_ballon - T2_isol_Nbitersoldouble), 0.0);
                Q_req_app_zone1_direct = System.Math.Max(cw * (Vz[1] + Vz_prim[1]) * (theta_c_ballon - T1_isol_Nbitersol), 0.0);

                // For a base tank alone or an electrically backed tank, the demand covers all four
                // zones.
                if (Type_systeme == E_type_systeme.Ballon_base_seule || Type_systeme == E_type_systeme.Ballon_thermo_appoint_elec)
                {
                    // Heating starts when zone 3 has fallen below the setpoint minus
                    // delta_theta_c_ap, or continues while zone 1 was last hour inside the band
                    // just under the setpoint and rising. Example with setpoint 65 and delta 5: T3
                    // = 58 °C triggers; T3 = 62 °C with T1 at 62 last hour and 61 the hour before
                    // also triggers.
                    if (T3_isol_Nbitersol < theta_c_ballon - delta_theta_c_ap ||
                        (theta_c_ballon - delta_theta_c_ap <= T1_hmoins1 && T1_hmoins1 < theta_c_ballon && T1_hmoins2 < T1_hmoins1))
                    {
                        Qreq_sto_app = Q_req_app_zone3_direct + Q_req_app_zone4_direct + Q_req_app_zone1_direct + Q_req_app_zone2_direct;
                    }
                    else
                    {
                        Qreq_sto_app = 0.0;
                    }
                }
                else
                {
                    // Other systems heat only the top two zones and take both the start test and
                    // the rising-band test from zone 3.
                    if (T3_isol_Nbitersol < theta_c_ballon - delta_theta_c_ap ||
                        (theta_c_ballon - delta_theta_c_ap <= T3_hmoins1 && T3_hmoins1 < theta_c_ballon && T3_hmoins2 < T3_hmoins1))
                    {
                        Qreq_sto_app = Q_req_app_zone3_direct + Q_req_app_zone4_direct;
                    }
                    else
                    {
                        Qreq_sto_app = 0.0;
                    }
                }
            }
            #endregion
        }

        /// <summary>
        /// Applies standing losses to the backup tank, then works out its heating demand. Losses
        /// come from the previous hour's backup temperatures and are taken off the post-draw
        /// T*_Nbiter_app arguments, which hide the properties of the same names; post-loss values
        /// go to the T*_pe_app properties. Qreq_sto_app is shared with Calcul_demande_appoint.
        /// </summary>
        public void Calcul_demande_appoint_stockage(double Theta_amb, double T1_Nbiter_app, double T2_Nbiter_app, double T3_Nbiter_app, double T4_Nbiter_app, double T1_app_hmoins1, double T2_app_hmoins1, double T3_app_hmoins1, double T4_app_hmoins1, double T1_app_hmoins2, double T2_app_hmoins2, double T3_app_hmoins2, double T4_app_hmoins2)
        {
            double heure_occ;//T01_187_heure_occ
            double Q_req_app_zone4;
            double Q_req_app_zone3;
            double Q_req_app_zone2;
            double Q_req_app_zone1;

            Pez_app = new double[5];
            // Example: Uz_app = 0.81, T4 = 60 °C, Theta_amb = 20 °C gives 32.4, which over a 50 L
            // zone lowers it by 32.4 / (1.163 * 50) ≈ 0.56 K.
            Pez_app[1] = Uz_app[1] * (T1_app_hmoins1 - Theta_amb);
            Pez_app[2] = Uz_app[2] * (T2_app_hmoins1 - Theta_amb);
            Pez_app[3] = Uz_app[3] * (T3_app_hmoins1 - Theta_amb);
            Pez_app[4] = Uz_app[4] * (T4_app_hmoins1 - Theta_amb);
            Pe_app = Pez_app[1] + Pez_app[2] + Pez_app[3] + Pez_app[4];

            T1_pe_app = T1_Nbiter_app - Pez_app[1] / (cw * Vz_app[1]);
            T2_pe_app = T2_Nbiter_app - Pez_app[2] / (cw * Vz_app[2]);
            T3_pe_app = T3_Nbiter_app - Pez_app[3] / (cw * Vz_app[3]);
            T4_pe_app = T4_Nbiter_app - Pez_app[4] / (cw * Vz_app[4]);

            double[] Tz_isol = new double[5];
            Tz_isol[1] = T1_pe_app;
            Tz_isol[2] = T2_pe_app;
            Tz_isol[3] = T3_pe_app;
            Tz_isol[4] = T4_pe_app;
            // Restores order after unequal losses and caps at theta_b_max_app.
            Tz_isol = Calcul_melange_zone_app(Tz_isol);
            T1_pe_app = Tz_isol[1];
            T2_pe_app = Tz_isol[2];
            T3_pe_app = Tz_isol[3];
            T4_pe_app = Tz_isol[4];

            // Hourly mean in the sensor zone z_app; other z_app values leave T_moy_bal_app
            // unchanged.
            if (z_app == 4.0)
            {
                T_moy_bal_app = (T4_app_hmoins1 + T4_pe_app) / 2.0;
            }
            else if (z_app == 3.0)
            {
                T_moy_bal_app = (T3_app_hmoins1 + T3_pe_app) / 2.0;
            }
            else if (z_app == 2.0)
            {
                T_moy_bal_app = (T2_app_hmoins1 + T2_pe_app) / 2.0;
            }
            else if (z_app == 1.0)
            {
                T_moy_bal_app = (T1_app_hmoins1 + T1_pe_app) / 2.0;
            }

            #region "Calcul heure occupée"
            heure_occ = 0;
            Qreq_sto_app = 0.0;

            // Same occupancy rule as Calcul_demande_appoint: in night mode only hours above 23 or
            // below 5 allow heating.
            if (Type_gestion_appoint == E_Type_gestion_appoint.Chauffage_nuit)
            {
                if (Heure_legal > 23 || Heure_legal < 5)
                {
                    heure_occ = 1;
                }
                else
                {
                    heure_occ = 0;
                }
            }
            else
            {
                heure_occ = 1;
            }
            #endregion

            #region "Calcul Q_req_appoint_sto"
            if (heure_occ == 0)
            {

                Qreq_sto_app = 0.0;
            }
            else
            {
                // Energy to bring each backup zone up to theta_c_app, never negative.
                Q_req_app_zone4 = System.Math.Max(cw * Vz_app[4] * (theta_c_app - T4_pe_app), 0.0);
                Q_req_app_zone3 = System.Math.Max(cw * Vz_app[3] * (theta_c_app - T3_pe_app), 0.0);
                Q_req_app_zone2 = System.Math.Max(cw * Vz_app[2] * (theta_c_app - T2_pe_app), 0.0);
                Q_req_app_zone1 = System.Math.Max(cw * Vz_app[1] * (theta_c_app - T1_pe_app), 0.0);

                // The sensor zone z_app sets both the test zone and the span: zones from z_app up
                // to 4 are heated. A z_app outside 1 to 4 leaves the demand at zero.
                if (z_app == 1.0)
                {
                    // Start below theta_c_app minus delta_theta_c_ap, or continue while the sensor
                    // zone was last hour inside the band just under theta_c_app and rising.
                    if (T1_pe_app < theta_c_app - delta_theta_c_ap ||
                        (theta_c_app - delta_theta_c_ap <= T1_app_hmoins1 && T1_app_hmoins1 < theta_c_app && T1_app_hmoins2 < T1_app_hmoins1))
                    {
                        Qreq_sto_app = Q_req_app_zone4 + Q_req_app_zone3 + Q_req_app_zone2 + Q_req_app_zone1;
                    }
                    else
                    {
                        Qreq_sto_app = 0.0;
                    }
                }
                else if (z_app == 2.0)
                {
                    // Example: theta_c_app = 60, delta_theta_c_ap = 5: a post-loss zone 2 at 54 °C
                    // is below 55 and triggers, and the demand sums zones 2 to 4.
                    if (T2_pe_app < theta_c_app - delta_theta_c_ap ||
                        (theta_c_app - delta_theta_c_ap <= T2_app_hmoins1 && T2_app_hmoins1 < theta_c_app && T2_app_hmoins2 < T2_app_hmoins1))
                    {
                        Qreq_sto_app = Q_req_app_zone4 + Q_req_app_zone3 + Q_req_app_zone2;
                    }
                    else
                    {
                        Qreq_sto_app = 0.0;
                    }
                }
                else if (z_app == 3.0)
                {
                    if (T3_pe_app < theta_c_app - delta_theta_c_ap ||
                        (theta_c_app - delta_theta_c_ap <= T3_app_hmoins1 && T3_app_hmoins1 < theta_c_app && T3_app_hmoins2 < T3_app_hmoins1))
                    {
                        Qreq_sto_app = Q_req_app_zone4 + Q_req_app_zone3;
                    }
                    else
                    {
                        Qreq_sto_app = 0.0;
                    }
                }
                else if (z_app == 4.0)
                {
                    // T01_188_Q_req_appoint_sto
                    if (T4_pe_app < theta_c_app - delta_theta_c_ap ||
                        (theta_c_app - delta_theta_c_ap <= T4_app_hmoins1 && T4_app_hmoins1 < theta_c_app && T4_app_hmoins2 < T4_app_hmoins1))
                    {
                        Qreq_sto_app = Q_req_app_zone4;
                    }
                    else
                    {
                        Qreq_sto_app = 0.0;
                    }
                }
            }
            #endregion


        }

        /// <summary>
        /// Closes the hour for the main tanks: the backup energy actually supplied is added to one
        /// zone, then the stack is mixed and published as T1..T4. The isol parameters hide the
        /// properties of the same names.
        /// </summary>
        public void Calcul_temp_fin(double Q_fou_sto_app, double T1_isol_Nbitersol, double T2_isol_Nbitersol, double T3_isol_Nbitersol, double T4_isol_Nbitersol)
        {
            if (Q_fou_sto_app > 0.0)
            {
                // Base or electrically backed tanks receive the energy in zone 1, other systems in
                // zone 3.
                if (Type_systeme == E_type_systeme.Ballon_base_seule || Type_systeme == E_type_systeme.Ballon_thermo_appoint_elec)
                {
                    T4 = T4_isol_Nbitersol;
                    T3 = T3_isol_Nbitersol;
                    T2 = T2_isol_Nbitersol;
                    // Example: 581.5 into zone 1 with 70 L + 5 L raises it by 581.5 / (1.163 * 75)
                    // ≈ 6.7 K.
                    T1 = T1_isol_Nbitersol + Q_fou_sto_app / (cw * (Vz[1] + Vz_prim[1]));
                }
                else
                {
                    T4 = T4_isol_Nbitersol;
                    T3 = T3_isol_Nbitersol + Q_fou_sto_app / (cw * (Vz[3] + Vz_prim[3]));
                    T2 = T2_isol_Nbitersol;
                    T1 = T1_isol_Nbitersol;
                }
                double[] Tz_isol = new double[5];
                Tz_isol[1] = T1;
                Tz_isol[2] = T2;
                Tz_isol[3] = T3;
                Tz_isol[4] = T4;
                // The heated zone may now be warmer than those above it; mixing spreads the gain
                // and caps at theta_b_max.
                Tz_isol = Calcul_melange_zone(Tz_isol);
                T1 = Tz_isol[1];
                T2 = Tz_isol[2];
                T3 = Tz_isol[3];
                T4 = Tz_isol[4];
            }
            else
            {
                // Nothing supplied: the post-loss temperatures become the end-of-hour state as
                // they are, with no mixing.
                T4 = T4_isol_Nbitersol;
                T3 = T3_isol_Nbitersol;
                T2 = T2_isol_Nbitersol;
                T1 = T1_isol_Nbitersol;
            }
        }
        /// <summary>
        /// Closes the hour for a backup-tank system: the supplied energy heats the backup tank's
        /// sensor zone z_app, the mixed result goes to T1_app..T4_app, and the main tanks' T1..T4
        /// take their post-loss values with no heating. The pe and isol parameters hide the
        /// properties of the same names.
        /// </summary>
        public void Calcul_temp_fin_appoint(double Q_fou_sto_app, double T1_pe_app, double T2_pe_app, double T3_pe_app, double T4_pe_app, double T1_isol_Nbitersol, double T2_isol_Nbitersol, double T3_isol_Nbitersol, double T4_isol_Nbitersol)
        {
            if (Q_fou_sto_app > 0.0)
            {
                if (z_app == 1.0)
                {
                    T4_app = T4_pe_app;
                    T3_app = T3_pe_app;
                    T2_app = T2_pe_app;
                    // Example: 581.5 into a 50 L zone adds 581.5 / (1.163 * 50) = 10 K.
                    T1_app = T1_pe_app + Q_fou_sto_app / (cw * Vz_app[1]);
                }
                else if (z_app == 2.0)
                {
                    T4_app = T4_pe_app;
                    T3_app = T3_pe_app;
                    T2_app = T2_pe_app + Q_fou_sto_app / (cw * Vz_app[2]);
                    T1_app = T1_pe_app;
                }
                else if (z_app == 3.0)
                {
                    T4_app = T4_pe_app;
                    T3_app = T3_pe_app + Q_fou_sto_app / (cw * Vz_app[3]);
                    T2_app = T2_pe_app;
                    T1_app = T1_pe_app;
                }
                else if (z_app == 4.0)
                {
                    T4_app = T4_pe_app + Q_fou_sto_app / (cw * Vz_app[4]);
                    T3_app = T3_pe_app;
                    T2_app = T2_pe_app;
                    T1_app = T1_pe_app;
                }

                // With z_app outside 1 to 4 no branch above assigns, so this mix runs on the
                // T*_app values left from the previous call.
                double[] Tz_app = new double[5];
                Tz_app[1] = T1_app;
                Tz_app[2] = T2_app;
                Tz_app[3] = T3_app;
                Tz_app[4] = T4_app;
                Tz_app = Calcul_melange_zone_app(Tz_app);
                T1_app = Tz_app[1];
                T2_app = Tz_app[2];
                T3_app = Tz_app[3];
                T4_app = Tz_app[4];
            }
            else
            {
                T4_app = T4_pe_app;
                T3_app = T3_pe_app;
                T2_app = T2_pe_app;
                T1_app = T1_pe_app;
            }

            // In this layout the main tanks take no backup heat; they end the hour at their
            // post-loss temperatures.
            T4 = T4_isol_Nbitersol;
            T3 = T3_isol_Nbitersol;
            T2 = T2_isol_Nbitersol;
            T1 = T1_isol_Nbitersol;
        }
    }
}
