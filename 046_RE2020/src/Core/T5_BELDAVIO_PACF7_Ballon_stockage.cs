using System;
using System.Collections.Generic;
using System.IO;

namespace RE2020.Core
{
    /// <summary>
    /// Heat-pump DHW storage tank. Demand is worked per unit (divided by Rdim) and results are
    /// scaled back by Rdim. The first entry of Generateur_Ballon supplies the tank.
    /// </summary>
    class T5_BELDAVIO_PACF7_Ballon_stockage : IMoteur_Production_Stockage_Extension
    {
        #region Attributs
        internal T5_BELDAVIO_PACF7_Ballon_stockage_Data _Data;
        // Paramètres communs aux stockages thermiques
        // Fichiers sorties
        internal StreamWriter sw_PACF7;
        // Constantes
        internal const double rho_w = 1;             //Masse volumique de l'eau (kg/l)
        internal const double c_w = 1.16;            //Chaleur massique de l'eau (Wh/(kg K))
        internal const double theta_amb = 20;        // Température d'air ambiant sur le lieu de stockage supposée mensuelle (°C) (20)
        internal const double theta_uw = 40;         // Théta uw exogène

        #endregion Attributs

        #region Consructeur et destructeur

        public T5_BELDAVIO_PACF7_Ballon_stockage()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
            ballon_sto = new T5_Ballon_EC();
        }
        ~T5_BELDAVIO_PACF7_Ballon_stockage()
        {
        }

        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            set
            {
                // A data object of another type throws InvalidCastException here.
                _Data = (T5_BELDAVIO_PACF7_Ballon_stockage_Data)value;
            }
        }
        #endregion Constructeur et destructeur

        #region Sorties Calendrier
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; } = null;
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; } = null;
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; } = null;
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; } = null;


        #endregion Sorties Calendrier

        /// <summary>
        /// Sorties climat de la simulation
        /// </summary>

        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> mode { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }
        /// <summary>
        /// Sorties calendrier de la simulation construites automatiquement au lancement de la simulation à partir des sorties du moteur de calcul.
        /// Elles peuvent être accédées pour utilisation en interne du moteur avec var.Valeur (où var correspond au nom de la sortie moteur). 
        /// Le nom des sorties pouvant être accédées depuis les autres calculs de la simulation ou les sorties de la simulation pour les traces est défini via les attributs RT_SortieCalendrier().
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }

        /// <summary>
        /// Id identifiant le gnr au sein de l'ecs selon les saisons
        /// </summary>
        public int IdGnr_ecs_saisonnier { get; set; }

        /// <summary>
        /// Saison stockée sur l'equipement : Annuel = tous les equipements ECS annuel, Ete = la 1ere saison sera l été, Hiver = la 1ere saison sera l hiver
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        /// <summary>
        /// Générateurs associés au ballon de stockage
        /// </summary>
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

        #region Déclaration des méthodes

        #region Moteurs

        /// <summary>
        /// Run pour le chauffage
        /// </summary>
        /// <param name="aQreq">Besoin</param>
        /// <param name="aTheta_aval">Température aval</param>
        /// <param name="aRat_puiDispo">Ratio puissance disponible</param>
        /// <returns></returns>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            return 0;
        }
        #endregion Moteurs
        #endregion Déclaration des méthodes

        #region Gestion du cycle de vie
        /// <summary>
        /// Must run before Run_Ecs, because it sets the volume, the loss coefficient and the 55°C
        /// zones the tank model uses.
        /// </summary>
        public void Initialise()
        {
            ballon_sto.V_tot = _Data.V_tot;

            // Statut_UA_s = Valeur par défaut : calcul UAs donné par l'article 4.4 de B1 en tenant compte des 20% de surisolation EC
            // Statut_UA_s = valeur créclarée CSTB : déterminé par une porportionnalité par rapport à une valeur certifiée
            // Statut_UA_s = valeur certifié CSTB : imposé par l'utilisateur 
            if (_Data.Statut_UA_s == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // The default loss coefficient comes from volume and is then multiplied by
                // 3600·1000/3888000 ≈ 0.926. For example, 200 l gives 0.189 × 200^0.55 ≈ 3.48,
                // which becomes about 3.23.
                double ValeurUAs = 0.189 * Math.Pow(_Data.V_tot, 0.55);
                //Déduction de la valeur de UAs : le coefficient permet de passer en Wh
                ballon_sto.UA_s_util = (3600 * 1000) * ValeurUAs / 3888000;
            }
            else if (_Data.Statut_UA_s == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Declaree_Ballon)
            {
                // Declared values get a 20% margin; certified values are used as given.
                ballon_sto.UA_s_util = _Data.UA_s * 1.2;
            }
            else
            {
                ballon_sto.UA_s_util = _Data.UA_s;
            }

            ballon_sto.T_z_B = 55; //on sera toujours a 55 degres en bas du ballon avec ce type d equipement
            ballon_sto.T_z_H = 55;

            // The 55°C zone is a third of the tank, split equally: 300 l gives 100 l, with 50 l
            // upper and 50 l lower.
            ballon_sto.V_z = ballon_sto.V_tot / 3; // zone à 55 degrés constituée de 2 couches
            ballon_sto.V_z_H = ballon_sto.V_z / 2;
            ballon_sto.V_z_B = ballon_sto.V_z / 2;  // 1 seule couche en bas
        }

        /// <summary>
        /// Run pour l'ecs
        /// </summary>
        /// <param name="aQreq">Besoin</param>
        /// <param name="aTheta_aval">Température aval</param>
        /// <param name="aRat_puiDispo">Ratio puissance disponible</param>
        /// <returns></returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ecs.Clear();

            // Rdim must be nonzero. With Rdim 4, a demand of 8000 becomes 2000 per unit, and a
            // unit Q_fou of 1500 is reported as 6000.
            aQreq /= _Data.Rdim;
            switch (_Data.Type_prod_stockage)
            {
                case E_type_prod.ballon_base_plus_appoint_separe_instantane:
                    Run_Ecs_ballon_base_appoint_separe(aQreq, aTheta_aval, aRat_puiDispo);
                    // Generator losses plus tank losses Pe, both per unit and then scaled.
                    Phi_vc = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc * _Data.Rdim + ballon_sto.Pe * _Data.Rdim;
                    break;
            }

            Waux_Pro = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro * _Data.Rdim;
            // The consumption entry adds Waux_Pro to the generator consumption, so it exceeds
            // Q_cons by Waux_Pro. Only this entry remains because the collection is cleared at the
            // start of each call.
            Q_Cef_Ecs[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim + Waux_Pro;

            Q_cons = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;
            Q_fou = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou * _Data.Rdim;
            Qprelec = 0;
            // This is a load ratio, so it is not scaled by Rdim.
            Taux_Charge = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
            // Returns the tank management's carried-over quantity scaled by Rdim, not the
            // generator's remainder.
            return Qrest;
        }

        /// <summary>
        /// Run pour l'ecs dans le cas de l'equipement à EC a base + appoint separé + soutirage mixte
        /// </summary>
        /// <param name="aQreq">Besoin</param>
        /// <param name="aTheta_aval">Température aval</param>
        /// <param name="aRat_puiDispo">Ratio puissance disponible</param>
        /// <returns></returns>
        public void Run_Ecs_ballon_base_appoint_separe(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Production sur le stockage
            _Data.gestion_base.Run_ballon_appoint_separe(ballon_sto, aQreq, theta_cw.Valeur, aTheta_aval);


            // Fonctionnement avec debit max a 55 degres
            //calcul du coefficient de performance a la puissance max
            double COP_max;
            // The generator runs once on the base storage demand, at the mean of 55°C and cold
            // water, with full available power. The grey-water generator is run directly rather
            // than through the assembly, and its Qrest is zeroed afterwards.
            if (Generateur_Ballon[0].Generateur_Pour_Stockage is T5_Generateur_Thermodynamique_Elec_Eaux_grises)
            {
                (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Run_Ecs(_Data.gestion_base.Qreq_sto_base, (55 + theta_cw.Valeur) / 2, 1);
                COP_max = (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Q_fou / ((55 - theta_cw.Valeur) * rho_w * c_w);
                (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Qrest = 0;
            }
            else
            {
                Generateur_Ballon[0].Run_Ecs(_Data.gestion_base.Qreq_sto_base, (55 + theta_cw.Valeur) / 2, 1);
                // COP_max is Q_fou divided by the heat needed to raise one litre from cold to
                // 55°C. For example, 1160 Wh with 10°C water gives 1160 / (45 × 1.16) ≈ 22.2. Cold
                // water must stay below 55°C.
                COP_max = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou / ((55 - theta_cw.Valeur) * rho_w * c_w);
            }

            //Calcul de la modif de la stratif en fonction du COP calcul dans le cas iteratif ou non
            ballon_sto.iteration_finale(COP_max, 55);

            //modif de Qrest a la valeur neg
            Qrest = _Data.gestion_base.Qw_sto_unit_report * _Data.Rdim;
            // Cleared once taken into Qrest so the same carry-over is not counted again on the
            // next call.
            _Data.gestion_base.Qw_sto_unit_report = 0;
        }
        /// <summary>
        /// Run pour le preambule (effectué lors de trhour)
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Tank state is reset each hour with the ambient fixed at 20°C.
            ballon_sto.Init_OnNewHour(theta_amb);
        }
        /// <summary>
        /// Run pour le postambule (effectué lors de trhour)
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }
        #endregion Gestion du cycle de vie
        #region Implémentation IMoteur_Service_Chauffage
        public double Qrest { get; set; }
        public double Waux_Pro { get; set; }
        public double Pmax { get; set; }
        public double Q_fou { get; set; }
        public double Q_cons { get; set; }
        public double Qprelec { get; set; }
        public double Taux_Charge { get; set; }
        public E_Id_En_Gen Id_En_Gen { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Data.Id_Fou_Gen; } }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        public double Phi_vc { get; set; }
        public double Pn_Gen_Ch { get; set; }
        public double Theta_amb { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }

        #endregion Implémentation IMoteur_Service_Chauffage

        #region Implémentation IMoteur_Service_Ecs
        //Nouvelles variables pour Run_Gen_Sat_Group_ECS_Collection
        public int IdEcs_Seul { get; set; }
        public double Pn_Gen_Ecs { get; set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public double R_fonctecs { get; set; }

        /// <summary>
        /// Température de l'eau qui alimente le ballon EC en point froid
        /// </summary>
        public double T_e_cond { get; set; }
        /// <summary>
        /// Température de l'eau chauffée pour la production d'ECS
        /// </summary>
        public double T_s_cond { get; set; }
        public double T_e_evap { get; set; }

        #endregion Implémentation IMoteur_Service_Ecs


        #region Sortie moteur
        internal double deltaT { get; set; }
        /// <summary>
        /// Température basse de mélange etablissement par l'apport du ballon de stockage
        /// Ce n'est pas cette température qui s'applique au moteur PAC car elle est supérieure à 40°C nécessaire au mélange
        /// => c'est merger 40°C (ou 50°C sat) entre cette température et la température eau froide qui s'applique.
        /// </summary>
        public double Theta_2nd { get; private set; }
        #endregion Sortie moteur

        // Instance des services spécialisées constituant ce service d'appoint électrique
        #region Déclaration services spécialisée-Classes Concrètes
        internal T5_Ballon_EC ballon_sto { get; set; }
        #endregion
    }
}
