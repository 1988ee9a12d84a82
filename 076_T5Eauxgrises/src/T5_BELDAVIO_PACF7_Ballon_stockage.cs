using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.IO;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.EspaceTampon;


namespace T5_Eaux_grises
{
    /// <summary>
    /// Exported through MEF as a production-storage engine; the DataType metadata names the data
    /// class the host casts into _Data.
    /// </summary>
    [Export(typeof(IMoteur_Production_Stockage_Extension))]
    [ExportMetadata("DataType", "T5_Eaux_grises.T5_BELDAVIO_PACF7_Ballon_stockage_Data")]

    class T5_BELDAVIO_PACF7_Ballon_stockage : IMoteur_Production_Stockage_Extension
    {
        internal T5_BELDAVIO_PACF7_Ballon_stockage_Data _Data;

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> mode { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }

        internal StreamWriter sw_PACF7;

        /// <summary>
        /// rho_w * c_w gives 1.16 Wh per litre per °C, used to turn delivered energy into a volume
        /// of water heated to 55 °C.
        /// </summary>
        internal const double rho_w = 1.0;   // densité de l'eau en kg/L
        internal const double c_w = 1.16;       // chaleur massique de l'eau en Wh/kg/°C  
        internal const double theta_amb = 20; // en °C
        internal const double theta_uw = 40;  // en °C


        /// <summary>
        /// Data du générateur (!= data du coupleur)
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            // The setter casts without checking, so any other data type throws
            // InvalidCastException.
            get { return _Data; }
            set { _Data = (T5_BELDAVIO_PACF7_Ballon_stockage_Data)value; }
        }

        /// <summary>
        /// Liste des connexions Amont
        /// </summary>
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

        /// <summary>
        /// Type de l'énergie consommée par la production de base et qui ne dépend pas des dimensions
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get; set; }

        /// <summary>
        /// Fonctionnement de la production de base (pour savoir si on dimensionne sur chaud ou froid)
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return _Data.Id_Fou_Gen;
            }
        }

        /// <summary>
        /// Disponibilité / prise en compte des besoins
        /// </summary>
        public double Phi_vc { get; set; }

        /// <summary>
        /// Puissance maximale délivrée par la production de base (dépend des dimensions (Pnom*Rdim*Rat_puiDispo)
        /// </summary>
        public double Pmax { get; set; }

        /// <summary>
        /// Energie produite par la production de base (obtenu par l'appel des pertes à la charge) (dépend des dimensions (Pnom*Rdim*Rat_puiDispo)
        /// </summary>
        public double Q_cons { get; set; }

        /// <summary>
        /// Energie fournie à l'organe aval par la production de base (dépend des dimensions : Pnom*Rdim*Rat_puiDispo) 
        /// </summary>
        public double Q_fou { get; set; }

        /// <summary>
        /// Acumulation des besoins sur plus d'un pas de temps
        /// </summary>
        public double Qprelec { get; set; }

        /// <summary>
        /// Besoin non couvert par la production de base
        /// </summary>
        public double Qrest { get; set; }

        /// <summary>
        /// Taux de charge de la production de base
        /// </summary>
        public double Taux_Charge { get; set; }


        /// <summary>
        /// Puissance nominale del'équipement (sans dimensionnement)
        /// </summary>
        public double Pn_Gen_Ch { get; set; }

        /// <summary>
        /// Besoin auxiliaire d'énergie 
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        /// <summary>
        /// Température de l'air environnant chaude (température du local sans production, sinon température de l'air extérieur)
        /// </summary>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Puissance de charge moyenne des auxiliaires
        /// </summary>
        public double Waux_Pro { get; set; }

        /// <summary>
        /// Identifiant de l'émetteur ECS dédié à l'équipement. Ne peut etre associé à un emetteur ECS système.
        /// </summary>
        public Int32 IdEcs_Seul { get; set; }

        /// <summary>
        /// Puissance nominale de l'équipement (sans dimensionnement)
        /// </summary>
        public double Pn_Gen_Ecs { get; set; }

        /// <summary>
        /// Besoin auxiliaire d'énergie
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }

        /// <summary>
        /// Fraction de temps de fonctionnement du système vis a vis du puisage total
        /// </summary>
        public double R_fonctecs { get; set; }

        /// <summary>
        /// résolution de la production pour l'ECS
        /// </summary>
        /// <param name="aQreq">Besoin non couvert par la production instantanée</param>
        /// <param name="aTheta_aval">Niveau de température en aval de la production de base (puisage ou encore anode sacrificielle)</param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public Double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Space heating is not produced by this module; it always reports zero.
            return 0.0;
        }


        /// <summary>
        /// température d'entrée au condenseur
        /// </summary>
        public double T_e_cond { get; set; }
        /// <summary>
        /// température de sortie du condenseur
        /// </summary>
        public double T_s_cond { get; set; }

        /// <summary>
        /// température de l'evaporateur
        /// </summary>
        public double T_e_evap { get; set; }

        /// <summary>
        /// Theta_2nd has no public setter, so only this class can write it.
        /// </summary>
        internal double deltaT { get; set;}

        public double Theta_2nd { get; private set; }

        internal ballon_EC ballon_sto { get; set; }


        /// <summary>
        /// Initialisation globale du moteur
        /// </summary>
        public void Initialise()
        {
            // The tank volume must be set before UA and the zone volumes, since both are derived
            // from it.
            ballon_sto.V_tot = _Data.V_tot;
            if (_Data.Statut_UA_s == T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // Default loss coefficient from volume, e.g. V_tot = 200 L gives 0.189 * 200^0.55,
                // about 3.48 W/K.
                double UA_s_mesure = 0.189*Math.Pow(_Data.V_tot,0.55); //en W/K
                // Multiplies by 3.6e6 and divides by 3888000, i.e. a factor of about 0.926; 3.48
                // W/K becomes about 3.22.
                ballon_sto.UA_s_util = 3.6e6*UA_s_mesure/3888000;  // puissance en Wh/h/K
            }
            else if (_Data.Statut_UA_s == T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Declaree_Ballon)
            {
                // A declared value gets a 20 % penalty, e.g. 2.0 becomes 2.4; the remaining status
                // (certified) uses UA_s as given.
                ballon_sto.UA_s_util = _Data.UA_s * 1.2;
            }
            else
            {
                ballon_sto.UA_s_util = _Data.UA_s ;
            }
            
            // Both layers start at 55 °C, the same set temperature later passed to
            // iteration_finale.
            ballon_sto.T_z_B= 55;
            ballon_sto.T_z_H = 55;
            // The working zone is a third of the tank, split equally into upper and lower halves,
            // e.g. 300 L gives V_z = 100 and 50 L per half.
            ballon_sto.V_z = ballon_sto.V_tot/3;
            ballon_sto.V_z_H = ballon_sto.V_z / 2;
            ballon_sto.V_z_B= ballon_sto.V_z / 2;

            // Relative path, so the CSV lands in the process working directory; a second instance
            // would open the same file.
            sw_PACF7 = new StreamWriter("texte_PACF7_prod_sto.csv");
            // Columns match the line written in Run_Ecs_ballon_base_appoint_separe: day, hour,
            // volume before, volume after, then T_z_B and T_z_H.
            sw_PACF7.WriteLine("Jour;Heure;Volume après puisage;Volume après remplissage PAC;T_z_H;T_z_B;");
        }


        /// <summary>
        /// Surcharge de la résolution de la production pour l'ECS
        /// </summary>
        /// <param name="aQreq">Besoin non couvert par la production instantanée</param>
        /// <param name="aTheta_aval">Niveau de température en aval de la production de base (puisage ou encore anode sacrificielle)</param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public Double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

            // Consumptions are cleared each call so energy from the previous hour is not carried
            // over.
            Q_Cef_Ecs.Clear();
            // The request is scaled down to one base unit; every generator result is multiplied
            // back by Rdim below, e.g. Rdim = 2 halves aQreq and doubles Q_cons.
            aQreq = aQreq / _Data.Rdim;
            //on execute la production
            if (_Data.Type_prod_stockage == T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_type_prod.ballon_base_plus_appoint_separe_instantane)
            {
                //on calcule les caractéristiques de charge du ballon
                Run_Ecs_ballon_base_appoint_separe(aQreq, aTheta_aval, aRat_puiDispo);
                // le Phi_Vc est pris du ballon
                Phi_vc = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc * _Data.Rdim +ballon_sto.Pe*_Data.Rdim;
            }
            // les consommations sont prises du générateur


            Waux_Pro = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro * _Data.Rdim;
            // Auxiliary power is booked under the generator's energy type, added to its scaled
            // consumption.
            Q_Cef_Ecs[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim + this.Waux_Pro;
            Q_cons = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;
            Q_fou = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou * _Data.Rdim;
            // No demand is carried to the next step by this module; any shortfall goes out through
            // Qrest instead.
            Qprelec = 0.0;
            Taux_Charge = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;

            // Qrest is only updated inside the separate-backup branch; with any other production
            // type the previous value is returned.
            return Qrest;
        }

        /// <summary>
        /// Gestion par défaut de la production au ballon
        /// </summary>
        /// <param name="aQreq"></param>
        public void Run_Ecs_ballon_base_appoint_separe(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // The tank demand must be computed first: Qreq_sto_base and Qw_sto_unit_report are
            // read just after.
            _Data.gestion_base.Run_ballon_appoint_separe(ballon_sto, aQreq, this.theta_cw.Valeur, aTheta_aval);
            double V_z_ini;

            // The greywater heat pump is called directly so its own Run_Ecs and Qrest are used;
            // any other generator goes through the assembly.
            if (this.Generateur_Ballon[0].Generateur_Pour_Stockage is T5_Generateur_Thermodynamique_Elec_Eaux_grises)
            {
                // pc_moyen is the volume the generator can heat from cold water to 55 °C; e.g.
                // Q_fou = 2320 Wh with theta_cw = 15 gives 2320 / (40 * 1.16) = 50 L.
                double pc_moyen;
                // récupération de la puissance thermodynamique calculée pour le besoin
                (this.Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Run_Ecs(_Data.gestion_base.Qreq_sto_base, (55+this.theta_cw.Valeur)/2, 1);
                //on prend le coefficient de performance de la PAC en appelant la fonction de Run_Ecs du générateur (la température de l'ECS rejetée est de 55°C ainsi que la température de l'eau froide)
                pc_moyen = (this.Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Q_fou / ((55 - this.theta_cw.Valeur) * rho_w * c_w);

                // Volume before recharge, kept for the CSV line.
                V_z_ini = ballon_sto.V_z;
                ballon_sto.iteration_finale(pc_moyen, 55);
                // incorporation du Qrest
                (this.Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Qrest = 0;
                // The unserved tank energy is scaled back to full size, then reset so it is not
                // reported again next hour.
                Qrest = _Data.gestion_base.Qw_sto_unit_report * _Data.Rdim;

                _Data.gestion_base.Qw_sto_unit_report=0;
            }
            else
            {
                // récupération de la puissance électrique
                this.Generateur_Ballon[0].Run_Ecs(_Data.gestion_base.Qreq_sto_base, (55 + this.theta_cw.Valeur) / 2, 1);
                // Same conversion as the heat-pump branch, with the mean of 55 °C and cold-water
                // temperature as the downstream level.
                double pc_moyen;
                pc_moyen = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou / ((55 - this.theta_cw.Valeur) * rho_w * c_w);

                V_z_ini = ballon_sto.V_z;
                ballon_sto.iteration_finale(pc_moyen, 55);
                Qrest = _Data.gestion_base.Qw_sto_unit_report * _Data.Rdim;
                _Data.gestion_base.Qw_sto_unit_report=0;
            }
            // moteur ecs à priori pas de phi_vc disponible
            sw_PACF7.WriteLine(jour_annee.Valeur + ";" + heure.Valeur + ";" + V_z_ini + ";" + ballon_sto.V_z + ";" + ballon_sto.T_z_B + ";" + ballon_sto.T_z_H);
        }

        /// <summary>
        /// Liste des actions à exécuter à chaque nouvelle heure ; Ici on initialise le ballon énergétique pour avoir une température uniforme.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Resets the tank state at each hour with the fixed 20 °C ambient, not the Theta_amb
            // property.
            ballon_sto.Init_OnNewHour(theta_amb);
      
        }

        /// <summary>
        /// Fermeture du fichier d'ecriture des résultats
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        {
            // Termine is the normal close; the finalizer below only covers a writer left open.
            sw_PACF7.Close();
        }

        /// <summary>
        /// Closing a StreamWriter from a finalizer can fail if the stream was already finalized;
        /// Termine should run first.
        /// </summary>
        ~T5_BELDAVIO_PACF7_Ballon_stockage()
        {
            if (sw_PACF7 != null)
            {
                sw_PACF7.Close();
                sw_PACF7.Dispose();
            }
        }

        public T5_BELDAVIO_PACF7_Ballon_stockage()
        {
            // Both objects are built here because Initialise and Run_Ecs use them without null
            // checks.
            Q_Cef_Ecs = new RT_Consommations_Energies();
            ballon_sto = new ballon_EC();
        }
    }
}
