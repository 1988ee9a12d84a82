using System;
using System.ComponentModel.Composition;
using System.Collections.Generic;
using RE2020.Extensions;
using System.IO;

namespace RE2020.Entree.Gen
{
    // Le ballon d'échange possède 2 noeuds : un en haut (H) et un en bas (B)
    internal class T5_Ballon_EC
    {
        /// <summary>
        /// Comment for T5_Ballon_EC: a two-node tank. V_z is the filled volume, always split
        /// equally between the top (H) and bottom (B) nodes.
        /// </summary>
        internal int nbh_Tcons = 0;
        internal const double c_w = 1.163;
        internal const double rho_w = 1;
        internal const double thetac_base = 55;

        #region Propriétés
        internal double V_tot { get; set; }
        internal double UA_s { get; set; }
        internal double T_entrant { get; set; }
        internal double U_z { get; set; }
        internal double V_z { get; set; }
        internal double V_z_H { get; set; }
        internal double V_z_B { get; set; }
        internal double UA_s_util { get; set; }
        internal double Pe_z_H { get; set; }
        internal double Pe_z_B { get; set; }
        internal double T_z_B { get; set; }
        internal double T_z_H { get; set; }
        internal double Pe { get; set; }
        /// <summary>
        /// Removes the drawn volume Vp_i, then re-halves V_z. The bottom node takes half the draw
        /// from the top node's water. Example: V_z 200, Vp_i 20 gives halves of 90 and T_z_B =
        /// (80·T_z_B + 10·T_z_H) / 90.
        /// </summary>
        internal void iteration(int Nbiter_vp, double Vp_i)
        {
            V_z -= Vp_i;
            V_z_H = V_z / 2;
            V_z_B = V_z / 2;

            //Cas d'un puisage par l'ECS
            if (V_z_H == 0)
            {
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }

            else
            {
                T_z_B = ((V_z_B - (Vp_i / 2)) * T_z_B + (Vp_i / 2) * T_z_H) / V_z_B;
                // Whenever V_z_H is non-zero this expression equals T_z_H, so the top temperature
                // is unchanged by a draw.
                T_z_H = V_z_H * T_z_H / V_z_H;
            }

            // A negative bottom temperature is treated as an undersized tank and stops the run.
            if (T_z_B < 0)
            {
                throw new ArgumentException("Le ballon d'eau chaude est sous-dimensionné, Veuillez augmenter le volume de stockage", "V_tot de l'objet EC");
            }
        }

        /// <summary>
        /// V_z_H and V_z_B must still hold the halves from before the refill while mixing, so they
        /// are only re-halved after both temperatures are computed.
        /// </summary>
        internal void iteration_finale(double Vc, double theta_entrant)
        {
            V_z += Vc;

            //Cas d'un puisage par l'ECS
            if (V_z_H + Vc == 0)
            {
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }

            else
            {
                // The top node receives Vc/2. That water comes first from the bottom node and,
                // beyond V_z_B, from inlet water at theta_entrant.
                T_z_H = (V_z_H * T_z_H + Math.Min(V_z_B, Vc / 2) * T_z_B + Math.Max(Vc / 2 - V_z_B, 0) * theta_entrant) / (V_z_H + Vc / 2);
                T_z_B = (Math.Max(0, V_z_B - (Vc / 2)) * T_z_B + Math.Min(Vc, V_z_B + (Vc / 2)) * theta_entrant) / (V_z_B + Vc / 2);
            }

            V_z_H = V_z / 2;
            V_z_B = V_z / 2;

        }

        internal void Init_OnNewHour(double theta_ambiant2)
        {
            Pe = 0;
            // Loss coefficient scaled by the filled fraction. Example: UA_s_util 2, V_z 100, V_tot
            // 200 gives U_z 1 W/K, applied to each node.
            U_z = UA_s_util * V_z / V_tot;

            //puissances émise par les 2 noeuds
            Pe_z_H = U_z * (T_z_H - theta_ambiant2);
            Pe_z_B = U_z * (T_z_B - theta_ambiant2);

            Pe = Pe_z_H + Pe_z_B;

            //Cas d'un puisage par l'ECS
            if (V_z_H == 0)
            {
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }

            else
            {
                // Pe is in W and c_w in Wh/(kg·K), so this is a one-hour drop. Example: 11.63 W on
                // 50 L lowers the node by 0.2 K.
                T_z_H -= Pe_z_H / (V_z_H * rho_w * c_w);
                T_z_B -= Pe_z_B / (V_z_B * rho_w * c_w);
            }
        }
        #endregion
    }

    ///<summary>
    ///Classe représentant une cuve de récupération de chaleur sur eaux grises (ERS)
    ///connectée à un générateur thermodynamique via un ballon amont
    /// </summary>
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_SELRAREL_ERS_Data")]
    class T5_SELRAREL_ERS : IMoteur_Source_Amont_Extension
    {

        #region Objets d'extensions
        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
        T5_SELRAREL_ERS_Data _Data = null;
        #endregion

        #region variable data


        internal double Vers;        // volume de puisage horaire ecs (L)
        internal double Tcuve_e;     // Température d'eau froide au robinet pour l'ECS (C°)
        internal double T_amont;     // consigne distibué par le l'appoint ; utilisatation pour ration du fonctionnement avec le generateur soliare/appoint pour l'ECS  
        internal double U_ech;       // Déperdition totale au travers de la surface de l'échangeur (W/K)
        internal double Q_prelev;    // Quantité de chaleur liée à l'utilisation de l'ECS (Wh)
        internal double P_e_dec;     // Puissance émise par le ballon permettant le déconcentrateur (W)
        internal double P_e_ech;     // Puissance émise par le ballon de l'échangeur (W)
        internal double theta_dec;   // Température du ballon de déconcentration (C°)
        internal double theta_ech;   // Température du ballon de l'échangeur (C°)
        internal double theta_dec_old; // Température du ballon de déconcentration au pas de temps précédent (C°)
        internal double theta_ech_old; // Température du ballon de l'échangeur au pas de temps précédent (C°)
        internal double T_charge;    // Taux de charge du génrateur thermo (%)
        internal double Q_fou;  // Quantité de chaleur fournie par le génrateur thermo (Wh)
        internal int Rdim;
        internal StreamWriter sw;
        internal StreamWriter sw_EG;
        internal double UA_ech; //Rendement total de l'échangeur (W/K)
        internal double V_PR; // Volume de départ prévisionnel (L)
        internal double V_PS; // Volume de chaud prévisionnel (L)
        internal double V_NR; //  Volume de départ effectif (L)
        internal double V_NS; // Volume de chaud effectif (L) 
        internal double V_NS_old; // volume de chaud effectif de la simulation précédente (L)
        internal double R; // Ratio entre le volume de puisage ecs et le volume de l'échangeur
        internal double Ctherm_PR; // Répartition thermique du volume d'eau situé en haut de cuve
        internal double Ctherm_PS; // Répartition thermique du volume d'eau situé en bas de cuve 
        internal double Ctherm_NR; // Répartition thermique du volume d'eau situé en haut du déconcentreur (prend en compte le circuit de chauffage) 
        internal double Ctherm_NS; // Répartition thermique du volume d'eau situé en bas du déconcentreur (prend en compte l'ECS) 
        internal double theta_PR; // Température de l'eau en partie circuit primaire et haute
        internal double theta_PS; // Température de l'eau en partie circuit primaire et basse
        internal double theta_NR; // Température de l'eau en partie circuit secondaire et haute
        internal double theta_NS; // Température de l'eau en partie circuit secondaire et basse
        internal double theta_PR_old;
        internal double theta_PS_old;
        internal double theta_NR_old;
        internal double theta_NS_old;
        internal double theta_EG_restant; // Température de l'eau en partie EG résiduelle
        internal double theta_amont_PAC_cuve; // Température de consigne à l'amont de la PAC pour les besoins de l'échangeur (C°)
        internal double theta_amont_ballon_PAC; // Température de consigne à l'amont de la PAC (C°)
        internal double P_cuve_max_echange; // Puissance maximale transférable au ballon PAC selon les possiblités de l'échangeur a contre-courant (W)
        internal double P_cuve_max_pot; // Puissance maximale transférable au ballon PAC selon les possiblités restantes du volume ERS (W)
        internal double P_cuve_max; // Puissance maximale transférable au ballon PAC (W)
        internal double P_cuve_max_stockable; // Puissance maximale stockable dans le ballon amont de la PAC (10 sec) (W)
        internal double P_cuve; // Puissance transférable au ballon PAC par l'ERS (W)
        internal double P_cuve_brut; // puissance de l'echangeur entre le volume ERS et le ballon PAC sans prise en compte du déstockage ni du fonctionnement de la PAC (W)
        #endregion

        #region Chiffres caractéristiques
        internal const double Delta_amont_PAC = 5; //Différence entre la température de consigne de l'EG et la cuve à l'amont de laPAC (°C)
        internal const double cp = 1.163;         // Chaleur massique de l'eau (Wh/K)
        internal const double rho_w = 1;          // Masse volumique de l'eau (kg/L)
        internal const double UA_pertes_surface_ech = 1.6;    // façon approximative de prendre en compte les pertes thermiques supplémentaires par la surface du bloc d'échange  (W/m2.K)
        internal const double UA_surface = 170;  // Coefficient de pertes par le serpentin d'échange (W/m2.K)
        internal const double U_dec = 8.5; // Pertes thermiques du déconcentrateur (W/K)
        #endregion

        #region Propriétés d'extension
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Du_Jour)]
        public ISortieMoteur<int> heure { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Mois)]
        public ISortieMoteur<RT_Mois> mois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Du_Mois)]
        public ISortieMoteur<RT_Jour> jour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Annee)]
        public ISortieMoteur<int> jour_annee { get; set; }


        [RT_SortieClimat(RT_Types_SortiesClimat.Temperature_Eau_Froide_Reseau)]
        public ISortieMoteur<double> theta_cw { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Simulation)]
        public ISortieMoteur<int> tsimulation { get; set; }

        private double compte_test = 0;
        #endregion


        internal int o = 1;
       


        #region Constructeurs
        public T5_SELRAREL_ERS()
        {
            Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            // The default maximum-power delegate returns the P_cuve_max left by the last
            // Run_Temp_Amont, so that method must run first.
            m_Calcul_Puissance_Fournie_Maximale = Calcul_Puissance_Fournie_Maximale_Infinie;
        }

        ~T5_SELRAREL_ERS()
        {
        }
        #endregion

        #region Fonctions d'extensions
        private double Calcul_Puissance_Fournie_Maximale_Infinie(double aRdim, double aRatioCop,
            RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Instantannee)
        {
            compte_test = Math.Max(0, _Data.V_ech * cp * (theta_ech - 8)) / Generateurs_Thermodynamiques_connectes[0].Data.Rdim;
            // Requires at least one connected generator. Negative values are clamped to zero
            // before dividing by that generator's Rdim.
            return Math.Max(0, P_cuve_max) / Generateurs_Thermodynamiques_connectes[0].Data.Rdim;
        }

        /// <summary>
        /// Méthode de calcul de la puissance maximale fournie sur un clock (intervalle entre 2 pas de temps)
        /// </summary>
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return m_Calcul_Puissance_Fournie_Maximale; }
        }
        #endregion
        #region IMoteur_Source_Amont_Extension

        public NORBEMEX_Data_Source_Amont Data
        {
            get
            {
                return _Data;
            }
            set
            {
                // Any other data type throws InvalidCastException here.
                _Data = (T5_SELRAREL_ERS_Data)value;
            }
        }
        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
        public int Index {get {return _Data.Index;} }
        public int Id_DF_SF_Extraction { get { return 0; } }
        public int Id_Et { get { return 0; } }
        public int Id_Fl_Amont { get { return 1; } }

        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get { return _Data.Source_Amont_Air; }
        }
        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get { return _Data.Source_Amont_Eau; }
        }

        public double Ppompes_Tour
        {
            get { return 0; }
        }

        public double Pvent_Gaine
        {
            get { return 0; }
        }

        public double Pvent_Tour
        {
            get { return 0; }
        }

        public double Qv_nom_tour
        {
            get { return 0; }
        }

        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
            // Read after the generator has run. These values are consumed by the next
            // Run_Temp_Amont, not the current one.
            T_charge = Generateurs_Thermodynamiques_connectes[0].Taux_Charge;
            // Rejected power times Rdim, with its sign flipped. It is subtracted from the buffer
            // at the start of Run_Temp_Amont.
            Q_prelev = -Generateurs_Thermodynamiques_connectes[0].Phi_Rejet * Generateurs_Thermodynamiques_connectes[0].Data.Rdim;
            Q_fou = Generateurs_Thermodynamiques_connectes[0].Q_fou;
        }

        public void Run_Temp_Amont()                 
        {
            #region Prise en compte reste EG
            // Previous-hour temperatures must be saved before anything below overwrites them.
            theta_dec_old = theta_dec;
            theta_ech_old = theta_ech;
            theta_NR_old = theta_NR;
            theta_NS_old = theta_NS;
            theta_PR_old = theta_PR;
            theta_PS_old = theta_PS;
            
            // Example: Q_prelev 1163 Wh on a 100 L buffer lowers it by 10 K.
            theta_amont_ballon_PAC -= Q_prelev / (cp * _Data.V_ballon_amont);
            
            // Prise en compte de l'eau chaude résiduelle éventuelle de la cuve EG
            if (_Data.V_dec == 0)
                theta_dec = Tcuve_e;
            else
                theta_dec = (theta_dec_old * _Data.V_dec + Tcuve_e * Vers) / (_Data.V_dec + Vers);
            
            
            theta_NR = theta_dec;
            theta_NS = theta_dec;

            double Delta_max = 0.0;
            double TS;
            // The secondary bottom temperature is only meaningful if that volume was non-empty
            // last hour. Otherwise the primary bottom value is used.
            if (V_NS_old == 0)
            {
                TS = theta_PS_old;
            }
            else
            {
                TS = theta_NS_old;
            }

            // Both volumes are positive only when 0 < Vers < V_ech. Otherwise Delta_max stays 0
            // and both primary temperatures equal theta_EG_restant.
            if (V_PR > 0 && V_PS > 0)
            {
                // Si l'on veut éviter les fluctuation de température dans l'entrée de l'échangeur, on peut prendre la plus petite des 2 valeurs (température dans la cuve et température de chaud) 
                Delta_max = Math.Min(theta_EG_restant - TS, theta_dec - theta_EG_restant);
                 
            }
            
            // Prise en compte de l'egde entre les 2 serpentins
            theta_PR = theta_EG_restant + Delta_max * (1 - V_PR / _Data.V_ech);
            // Example: V_ech 200, V_PR 150, V_PS 50, Delta_max 4 gives theta_PR = rest + 1 and
            // theta_PS = rest + 3.
            theta_PS = theta_EG_restant + Delta_max * (1 - V_PS / _Data.V_ech);

            #endregion

            //Variables intermédiaires utilisées pour plusieurs formules

            // Calcul de la température émoyenne de chauffe, afin de calculer l'utilisation échangeur
            theta_ech = theta_NR * Ctherm_NR + theta_NS * Ctherm_NS + theta_PS * Ctherm_PS + theta_PR * Ctherm_PR;

            P_cuve_max_echange = UA_ech * (theta_ech - _Data.Theta_amont_min);
            // Possibilité de soutirer de la puissance aux ballons de stockage EG
            P_cuve_max_pot = cp * V_NR * (theta_NR - _Data.Theta_EG_min);
            P_cuve_max_pot += cp * V_PR * (theta_PR - _Data.Theta_EG_min);
            P_cuve_max_pot += cp * V_NS * (theta_NS - _Data.Theta_EG_min);
            P_cuve_max_pot += cp * V_PS * (theta_PS - _Data.Theta_EG_min);

            // Heat needed to bring the buffer up to theta_ech, plus the generator's Pmax.
            P_cuve_max_stockable = cp * _Data.V_ballon_amont * Math.Max(0, theta_ech - theta_amont_ballon_PAC) + Generateurs_Thermodynamiques_connectes[0].Pmax;
            // Puissance transférable au ballon PAC dans le pas de temps à venir optimisé via fonctionnement variable
            P_cuve_max = Math.Min(P_cuve_max_pot, Math.Min(P_cuve_max_echange, P_cuve_max_stockable));

            // T_amont de la var PAC considéree comme 5°C en dessous de la cuve ou directement la température de l'eau de la cuve ECS
            theta_amont_PAC_cuve = theta_amont_ballon_PAC - Delta_amont_PAC * T_charge; 
            // The setpoint is lowered by 5 K times the load ratio. Example: T_charge 0.6 gives 3 K
            // below the buffer.
            P_cuve_brut = UA_ech * (theta_ech - theta_amont_PAC_cuve);

            // Clamped to the range 0 to P_cuve_max, so the exchanger never takes heat back from
            // the buffer.
            P_cuve = Math.Max(0, Math.Min(P_cuve_max, P_cuve_brut));


            theta_amont_ballon_PAC += P_cuve / (cp * _Data.V_ballon_amont);
            // Puissance maximale qui peut etre stockée dans le ballon PAC
            P_cuve_max = cp * _Data.V_ballon_amont * Math.Max(0, theta_amont_ballon_PAC - _Data.Theta_amont_min);


            // The generator sees the buffer temperature after this hour's transfer.
            Generateurs_Thermodynamiques_connectes[0].Theta_amont = theta_amont_ballon_PAC;

            #region Décréments des étages
            // Refaire une passe pour prendre les valeurs de theta_EG après éventuelle purge       
            double theta_PS_ = (V_PS == 0) ? _Data.Theta_EG_min : Math.Max(theta_PS - P_cuve / (cp * V_PS), _Data.Theta_EG_min);
            // P_cuve is taken from the stages in the order PS, PR, NS, NR. Each stage is floored
            // at Theta_EG_min and passes the rest on; anything left after NR is dropped. Example:
            // P_cuve 500 Wh, V_PS 50 L at 30 °C, floor 10 °C: PS falls 8.6 K, and nothing passes
            // on.
            double Puissance_restante_PS = Math.Max(P_cuve - cp * V_PS * (theta_PS - theta_PS_), 0);
            double theta_PR_ = (V_PR == 0) ? _Data.Theta_EG_min : Math.Max(theta_PR - Puissance_restante_PS / (cp * V_PR), _Data.Theta_EG_min);
            double Puissance_restante_PR = Math.Max(Puissance_restante_PS - cp * V_PR * (theta_PR - theta_PR_), 0);
            double theta_NS_ = (V_NS == 0) ? _Data.Theta_EG_min : Math.Max(theta_NS - Puissance_restante_PR / (cp * V_NS), _Data.Theta_EG_min);
            double Puissance_restante_NS = Math.Max(Puissance_restante_PR - cp * V_NS * (theta_NS - theta_NS_), 0);
            double theta_NR_ = (V_NR == 0) ? _Data.Theta_EG_min : Math.Max(theta_NR - Puissance_restante_NS / (cp * V_NR), _Data.Theta_EG_min);

            #endregion

            // Assigned only after the whole cascade, because each stage's remainder uses the
            // temperatures from before the transfer.
            theta_PS = theta_PS_;
            theta_PR = theta_PR_;
            theta_NS = theta_NS_;
            theta_NR = theta_NR_;

            #region sorties
            // Prise en compte des pertes thermique du déconcentrateur et de l'eau de reste EG
            if (_Data.V_dec != 0)
            {
                // Skipped when V_dec is 0, which also avoids dividing by zero in the next line.
                P_e_dec = U_dec * (theta_dec - Generateurs_Thermodynamiques_connectes[0].Theta_amb);
                theta_dec -= P_e_dec / (cp * _Data.V_dec);
            }

            // Calcul des pertes de l'échangeur
            double Td = (V_NR * theta_NR + V_PR * theta_PR) / _Data.V_ech;           // Calcul de la température de soutirage ecs
            P_e_ech = U_ech * (Td - Generateurs_Thermodynamiques_connectes[0].Theta_amb);
            // Carried into the next hour as the residual grey-water temperature.
            theta_EG_restant = Td - P_e_ech / (cp * _Data.V_ech);

            // A buffer at or below 0 °C is treated as a sizing error.
            if (theta_amont_ballon_PAC <= 0)
            {
                throw new ArgumentException("La cuve ERS est largement surdimensionnée (resp. sousdimensionnée). Il faut réduire (resp. augmenter) le nombre d'élément dans la cuve.", "nb_element");
            }
            o++;



            #endregion
        }

        public double Theta_Amont_Gnr
        {
            get { return theta_amont_ballon_PAC; }
        }

        public double Theta_Es_Tour_Consigne
        {
            get { return 0; }
        }

        public double Theta_be
        {
            get { return 0; }
        }

        #endregion

        #region VMC
        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction
        {
            get;
            set;
        }

        #endregion

        #region Evènementiels

        int s = 0;
        int m = 1;
        int jour_m = 0;
        int jour_s = 0;
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            int toto = 0;

            // The hour at which the day counter advances is 2 for simulation hours 1895 to 7029,
            // and 1 otherwise.
            if (tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)
            {
                toto = 2;
            }
            else
            {
                toto = 1;
            }
            if (heure.Valeur % 24 == toto)
            {
                jour_m += 1;
                jour_s = (int)jour.Valeur;
            }



            if (tsimulation.Valeur == 0)
            {
                jour_m += 1;
                jour_s = (int)jour.Valeur;
            }
            // Réinitialisation des SEL et MEL

            if (jour_s == 1 && heure.Valeur == toto)
            {
                // m advances after s reaches 4 for the listed months and 5 for the others. s
                // restarts at 1, and m wraps from 13 to 1.
                if ((m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12) && s == 4) // Au bout de 28/29/30/31 jours
                {
                    s = 0;
                    m += 1;
                    jour_m = 1;
                    jour_s = 1;
                }
                if (s == 5)
                {
                    s = 0;
                    m += 1;
                    jour_m = 1;
                    jour_s = 1;
                }


                s += 1;

                if (m == 13)
                {
                    m = 1;
                    s = 1;
                    jour_m = 1;
                    jour_s = 1;
                }


            }
            // The hourly draw depends on the hour, the day and the m/s counters above.
            Vers = _Data.ecs.calcul_ECS((int)heure.Valeur, (int)jour.Valeur, (int)m, (int)s);
            Tcuve_e = _Data.ecs.T_hor;
            // Example with V_ech 200: Vers 50 gives V_PR 150, V_PS 50, V_NR 50, V_NS 0. Vers 300
            // gives V_PR 0, V_PS 200, V_NR 200, V_NS 100.
            V_PR = Math.Max(0, _Data.V_ech - Vers);
            V_PS = Math.Min(_Data.V_ech, Vers);
            V_NR = V_PS;
            // Saved before overwrite, because Run_Temp_Amont reads the previous hour's value.
            V_NS_old = V_NS;
            V_NS = Math.Max(0, Vers - _Data.V_ech);
            R = Vers / _Data.V_ech;
            Ctherm_PR = Math.Max(1 - R, 0);

            if (R == 0)
            {
                Ctherm_PS = 0;
            }
            else
            {
                // Example weights PR/PS/NR/NS: R 0.5 gives 0.5/0.25/0.25/0, and R 2 gives
                // 0/0.25/0.25/0.5. Each set sums to 1.
                Ctherm_PS = 0.5 * Math.Min(R, 1) / Math.Max(R, 1);
            }

            Ctherm_NR = Ctherm_PS;

            if (R <= 1)
            {
                Ctherm_NS = 0;
            }
            else
            {
                // Example: R 1.5 gives 0.5 · (0.5 + |0.5 − 1/3|) ≈ 0.333, matching PS and NR at
                // 0.333.
                Ctherm_NS = Math.Min(R - 1, 1) * (0.5 + Math.Abs(0.5 - 1 / (1 + 1 / (R - 1))));
            }

        }
        #endregion


        #region Méthodes de l'interface
        /// <summary>
        /// Méthode loggée de l'interface graphique de l'extension : elle sera appelée 
        /// avant le lancement de toutes les simulations. Les propriétés 
        /// implémentées spécifiques au traitement de l'interface graphique (point 3)
        /// sont accessibles depuis cette méthode.
        /// </summary>
        public void Initialise()
        {
            // Starting state before the first hour. The buffer starts 2 K above the tank.
            theta_dec = 30;
            theta_ech = 30;
            theta_PR = 30;
            theta_PS = 30;
            theta_EG_restant = 30;
            theta_amont_ballon_PAC = 32;

            // Example: S_ech 2 m² gives UA_ech 340 W/K and U_ech 3.2 W/K.
            UA_ech = UA_surface * _Data.S_ech;
            U_ech = UA_pertes_surface_ech * _Data.S_ech;

        }


        /// <summary>
        /// Méthode de l'interface appellée à la fin du traitement de toutes 
        /// les simulations.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {

        }
        #endregion
        public double Theta_ET { get; set; }
        public double B2nd { get; set; }
    }
}
