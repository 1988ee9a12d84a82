using System;
using System.Xml.Serialization;
using RentaRo;
using T5_Eaux_grises;


namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Greywater heat-recovery loop. It produces the preheated water temperature T_20 and adds up
    /// the pump consumption W_pompeEG for each time step.
    /// </summary>
    public class boucle_EG
    {
        internal boucle_EG()
        {
            // The zone definition is created here, so ecs is never null after construction.
            ecs = new Eauxgrises(); // Assignation d'un objet par défaut à ecs
        }

        // Variables
        internal bool id_EG;
        internal double P_e_ech;		//Déperditions
        internal double theta_ech; //Température de l'échantillon d'eaux grises (°C)
        internal double theta_ech_old; //Température de l'échantillon d'eaux grises ancienne (°C)
        internal double V_eauxgrises;//Volume des eaux grises (*conditions de température au point de soutirage)
        internal double Tcuve_e;	    //Température eaux grises d'entrée de la cuve
        internal double mpoint_eau_grises; //débit d'eau véhiculant la chaleur des EG (Kg/s)
        internal double mpoint_eau_glycolee;//débit d'eau glycolée dans le circuit solaire (Kg/s)


        [XmlIgnore]
        public double P_pompe_EG; //Puissance pompe eaux grises (W)
        [XmlIgnore]
        public double Q_eau_EG;//Volume quotidien d’eaux grises (m³/j) 
        [XmlIgnore]
        public double Ul;
        [XmlIgnore]
        public double Lcanal_hor;
        [XmlIgnore]
        public double UA_EG;

        //Variables externes
        internal double W_pompeEG; //Consommation pompe eau grises (Wh)
        internal double Q_w; //Débit d’eaux grises (m³/h)
        internal double T_20;//Température eaux grises
        internal const double cp = 1.163d;
        internal const double Cp_eau_EG = 4180d;   //Cp de l'eau (J/kg.K) 
        internal const double Cp_air = 1004d;

        internal double Cp_eau;  //CP eau glycolee à -20°C
        internal const double cw = 1.163d;
        internal const double rhow = 1d;

        [XmlIgnore]
        public double UA_cuve { get; set; }      //Coefficient de perte de la cuve EG à calcul selon RT 2012
        [XmlIgnore]
        public double V_cuve { get; set; } //Volume de la cuve à calcul selon RT 2012
        [XmlIgnore]
        public double Eff_nom { get; set; }
        [XmlIgnore]
        public double C_trans { get; set; }

        /// <summary>
        /// This sets the starting temperature of both the tank inlet and the tank contents to 33
        /// °C.
        /// </summary>
        internal void initialize()
        {
            Tcuve_e = 33d;
            theta_ech = 33d;
        }

        [XmlIgnore]
        public T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG Type_recup_EG { get; set; }
        
        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        [XmlIgnore]
        internal Eauxgrises ecs { get; set; }

        internal void Run(double Theta_amb, double T_21, double Vp_EG)
        {


            if (Type_recup_EG == T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Aucune) //Pas de récupération des eaux grises
            {
                return;
            }
            if (Type_recup_EG == T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Recuperation_instantanee) //Récupération instantanée des eaux grises
            {
                // The greywater volume per hour is turned into a flow per second, as kg/s with 1
                // kg per litre.
                mpoint_eau_grises = V_eauxgrises / 3600d;//Respectivement il ya 3600 sec par heure
                mpoint_eau_glycolee = Vp_EG / 3600d;//Respectivement il ya 3600 sec par heure
                // This is the effectiveness ratio Cmin/Cglycol. For example, greywater 0.01 kg/s ×
                // 4180 = 41.8 W/K against glycol 0.02 × 3000 = 60 W/K gives 0.697. It divides by
                // the glycol flow, so Vp_EG = 0 gives NaN or infinity.
                T_20 = Math.Min(mpoint_eau_grises * Cp_eau_EG, mpoint_eau_glycolee * Cp_eau) / (mpoint_eau_glycolee * Cp_eau);//Inversion du rapport dans le cas d'EG définies ici
                // The preheated temperature rises above T_21 by the scaled share of the gap to the
                // tank inlet temperature.
                T_20 = Eff_nom * C_trans * T_20 * (Tcuve_e - T_21) + T_21;
                // P_pompe_EG / 6 is the energy in Wh for a ten-minute step.
                if (id_EG)
                    W_pompeEG += P_pompe_EG / 6;
                return;
            }
            if (Type_recup_EG == T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Recuperation_stockage) //Récupération des eaux grises dans une cuve de préchauffage
            {
                if (id_EG)
                {
                    //Ajout de T21 car l'effet de Tcuve_e à déjà été pris en compte lors du calcul de theta_eg            
                    T_20 = Math.Min(T_21 + UA_EG * (theta_ech - T_21) / (cw * Vp_EG), theta_ech);
                    // The tank cools by the heat taken out: water-side energy divided by the tank
                    // heat capacity. The cw factors cancel, so this equals
                    // Vp_EG·(T_20−T_21)/V_cuve.
                    theta_ech -= (cw * Vp_EG * (T_20 - T_21)) / (cw * V_cuve);
                    W_pompeEG += P_pompe_EG / 6;
                    return;
                }
                else//Pas de fonctionnement de la pompe car aucun eaux grises enregistrées pendant le soutirage
                {
                    // When the pump is off, T_20 is reported as 0, not as T_21. Callers must treat
                    // 0 as "no preheat".
                    T_20 = 0d;
                    W_pompeEG += 0d;
                    return;
                }
            }

        }

        /// <summary>
        /// This updates the stored greywater tank temperature for one step. Call it before Run,
        /// because Run reads theta_ech.
        /// </summary>
        internal void T_cuve(double Theta_amb)
        {

            double Tw = 36d;
            double Pertes_w = Ul * Lcanal_hor * (Tw - Theta_amb);
            if (V_eauxgrises != 0)
            {
                // The inlet temperature falls below 36 °C by the duct losses spread over the
                // hourly volume. When no greywater flows, the previous Tcuve_e is kept.
                Tcuve_e = Tw - Pertes_w * 3600d / (Cp_eau_EG * V_eauxgrises);
            }
            // Tank losses are taken over a ten-minute step, so divide by 6.
            P_e_ech = UA_cuve * (theta_ech - Theta_amb) / 6d;
            theta_ech_old = theta_ech;


            if (V_eauxgrises <= V_cuve)
            {
                // If the incoming volume fits in the tank, it is mixed with the remaining water by
                // volume. If it is larger, the tank is fully replaced by inlet water. Both
                // branches then subtract the losses.
                theta_ech = (theta_ech * (V_cuve - V_eauxgrises) + Tcuve_e * V_eauxgrises) / V_cuve;
                theta_ech -= P_e_ech / (cw * V_cuve);
            }
            else
                theta_ech = Tcuve_e - (P_e_ech) / (cw * V_cuve);
        }

        /// <summary>
        /// This decides whether the pump runs this step by setting id_EG, which Run then uses. In
        /// storage mode it also advances the tank temperature through T_cuve.
        /// </summary>
        internal void conso_pompe(double T_17, double Theta_amb, double T_extrait)
        {
            if (Type_recup_EG == T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Aucune)//Pas de récupération des eaux grises
                id_EG = false;
            else if (Type_recup_EG == T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Recuperation_instantanee)//Récupération instantanée des eaux grises 
            {
                if (V_eauxgrises != 0)
                    id_EG = true;
                else
                    id_EG = false;
            }
            else if (Type_recup_EG == T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Recuperation_stockage)//Récupération des eaux grises dans une cuve de préchauffage 
            {
                T_cuve(Theta_amb);
                // The pump runs only when the tank is at least as warm as T_17, so the loop never
                // cools the water being heated.
                if (T_17 <= theta_ech)
                    id_EG = true;
                else
                    id_EG = false;
            }
        }
    }
}
