using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.IO;
using RT2012.Extensions.EspaceTampon;

namespace T5_Eaux_grises
{
    /// <summary>
    /// Exported through MEF as an upstream source for the heat pump: a greywater exchanger tank
    /// with optional settling tank and a buffer tank.
    /// </summary>
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "T5_Eaux_grises.T5_SELRAREL_ERS_Data")]

    class T5_SELRAREL_ERS : IMoteur_Source_Amont_Extension
    {
        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
        T5_SELRAREL_ERS_Data _Data;

        /// <summary>
        /// Vers is the hourly greywater volume in litres, entering at Tcuve_e.
        /// </summary>
        internal double Vers;
        double compte_test = 0;
        internal double Tcuve_e;
        internal double T_amont;
        internal double U_ech;
        internal double Q_prelev;
        internal double P_e_dec;
        internal double P_e_ech;
        /// <summary>
        /// The _old fields hold the previous hour's values so the mixing uses start-of-step
        /// temperatures.
        /// </summary>
        internal double theta_dec, theta_ech, theta_dec_old, theta_ech_old, T_charge, Q_fou;
        internal int Rdim;
        internal int o = 1;
        /// <summary>
        /// m counts months 1-12 and s weeks within the month; jour_m and jour_s track days within
        /// them.
        /// </summary>
        int s = 0, m = 1, jour_m = 0, jour_s = 0;
        internal StreamWriter sw;
        internal StreamWriter sw_EG;

            


        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }


        //constante utilisée par le moteur
        internal double UA_ech, V_PR, V_PS, V_NR, V_NS, V_NS_old, R, Ctherm_PR, Ctherm_PS, Ctherm_NR, Ctherm_NS, theta_PR, theta_PS, theta_NR, theta_NS, theta_PR_old, theta_PS_old, theta_NR_old, theta_NS_old, theta_EG_restant, theta_amont_PAC_cuve, theta_amont_ballon_PAC,  P_cuve_max_echange, P_cuve_max_pot, P_cuve_max, P_cuve_max_stockable, P_cuve, P_cuve_brut;

        /// <summary>
        /// Temperature drop per unit load between buffer and heat-pump inlet, e.g. load 0.6 gives 3
        /// °C.
        /// </summary>
        internal const double Delta_amont_PAC = 5;

        /// <summary>
        /// 1.163 Wh per litre per °C with rho_w = 1; slightly different from the 1.16 used by the
        /// storage module.
        /// </summary>
        internal const double cp = 1.163; // chaleur massique de l'eau
        internal const double rho_w = 1; // densité de l'eau
        /// <summary>
        /// Per-m² coefficients multiplied by S_ech in Initialise: 1.6 for losses, 170 for heat
        /// exchange.
        /// </summary>
        internal const double UA_pertes_surface_ech = 1.6;
        internal const double UA_surface = 170;
        /// <summary>
        /// Loss coefficient of the settling tank, applied only when V_dec is non-zero.
        /// </summary>
        internal const double U_dec = 8.5;


        public T5_SELRAREL_ERS()
        {
            Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            // The delegate is exposed by Calcul_Puissance_Fournie_Maximale.
            m_Calcul_Puissance_Fournie_Maximale = Calcul_Puissance_Fournie_Maximale_Infinie;
        }

        ~T5_SELRAREL_ERS()
        {
            // Only sw is checked; sw_EG is assumed open whenever sw is, as Initialise creates both
            // together.
            if (sw != null)
            {
                sw.Close();
                sw.Dispose();
                sw_EG.Close();
                sw_EG.Dispose();
            }

        }

        /// <summary>
        /// Calcule la puissance fournie à l'espace tampon en Wh/h
        /// </summary>
        /// <param name="Rdim">Ratio de dimensionement par rapport au dimensionnement de base</param>
        /// <param name="aRatioCop">Coefficient de performance calculé</param>
        /// <returns></returns>
        private double Calcul_Puissance_Fournie_Maximale_Infinie(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Sans_objet)
        {
            // compte_test is computed but not returned.
            compte_test = Math.Max(0, _Data.V_ech * cp * (theta_ech - 8)) / Rdim;
            // The maximum from the last Run_Temp_Amont, clamped at 0 and divided by Rdim to give
            // one unit's share.
            return Math.Max(0, P_cuve_max) / Rdim;
        }

        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return m_Calcul_Puissance_Fournie_Maximale; }
        }


        /// <summary>
        /// Data de la source amont
        /// </summary>
        public NORBEMEX_Data_Source_Amont Data
        {
            get 
	        { 
		        return _Data;
	        }
	        set 
	        { 
		        // Unchecked cast; any other data type throws InvalidCastException.
		        _Data = (T5_SELRAREL_ERS_Data)value;
	        }
        }

        /// <summary>
        /// Liste des générateurs thermodynamiques connectés à la source amont.
        /// </summary>
        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
        
        /// <summary>
        /// Index unique qui sert à différencier les sources de chaque générateur thermodynamique
        /// </summary>
        public int Index
        {
             get 
	        {
                 return _Data.Index;
	        }
        }

        /// <summary>
        /// Identifiant du ventilateur de soufflage identifiant la région du debit extrait. O : TSH (ou RSH), 1 ou 2 (selon cas) : bouche d'extraction en DF, ou SF
        /// </summary>
        public int Id_DF_SF_Extraction
        {
            get { return 0; }
        }

        /// <summary>
        /// Identifiant de l'echangeur sol le long de la gaine
        /// </summary>
        public int Id_Et
        {
            get { return 0; }
        }

        /// <summary>
        /// Identifiant fluide de la source amont
        /// </summary>
        public int Id_Fl_Amont
        {
            get { return 1; }
        }

        /// <summary>
        /// Type de la source d'air amont
        /// </summary>
        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get { return _Data.Source_Amont_Air; }
        }

        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get { return _Data.Source_Amont_Eau; }
        }

        /// <summary>
        /// Puissance électrique des pompes dans le fonctionnement le plus critique
        /// </summary>
        public double Ppompes_Tour
        {
            get { return 0; }
        }
        
        /// <summary>
        /// Puissance nominale de la gaine de ventilation
        /// </summary>
        public double Pvent_Gaine
        {
            get { return 0; }
        }

        /// <summary>
        /// Puissance électrique des ventilateurs dans le fonctionnement le plus critique
        /// </summary>
        public double Pvent_Tour
        {
            get { return 0; }
        }

        /// <summary>
        /// Débit nominal de la tour ou de la gaine de ventilation
        /// </summary>
        public double Qv_nom_tour
        {
            get { return 0; }
        }

        /// <summary>
        /// Résolution avant la résolution du générateur pour calculer la température amont et régler certains paramètres
        /// </summary>
        /// <param name="aAut_gen_ch">Autorisation du générateur en mode chauffage</param>
        /// <param name="aAut_gen_fr">Autorisation du générateur en mode froid</param>
        /// <param name="aId_encl_e">Identifiant de l'enclenchement du système</param>
        /// <param name="aGenerateur_en_froid">La collection de générateurs, permet de tester si les autres générateurs fonctionnent</param>
        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
            // Reads the first connected generator only; the list must hold at least one.
            T_charge = Generateurs_Thermodynamiques_connectes[0].Taux_Charge;
            // Sign inverted so Q_prelev is negative when the heat pump draws heat, scaled to full
            // size by Rdim.
            Q_prelev = 0 - Generateurs_Thermodynamiques_connectes[0].Phi_Rejet * Generateurs_Thermodynamiques_connectes[0].Data.Rdim;
            Q_fou = Generateurs_Thermodynamiques_connectes[0].Q_fou;
        }

        public void Run_Temp_Amont()
        {

            // Saves start-of-hour temperatures before any update, so every step below uses the
            // same previous state.
            theta_dec_old = theta_dec;
            theta_ech_old = theta_ech;
            theta_NR_old = theta_NR;
            theta_NS_old = theta_NS;
            theta_PR_old = theta_PR;
            theta_PS_old = theta_PS;
            // Applies the heat pump draw to the buffer, e.g. Q_prelev = -1163 Wh on 100 L raises
            // it by 10 °C in this line; sign follows Q_prelev.
            theta_amont_ballon_PAC = theta_amont_ballon_PAC - Q_prelev / (cp * _Data.V_ballon_amont);
            //operation de mélange dans la cuve de décantation
            if (_Data.V_dec == 0) // on est forcément dans le cas ERSA si on a 0 litres de cuves de décantation
                theta_dec = Tcuve_e;
            else
                theta_dec = (theta_dec_old * _Data.V_dec + Tcuve_e * Vers) / (_Data.V_dec + Vers);
             
            // Both new-water layers take the settling tank output temperature.
            theta_NR = theta_dec;
            theta_NS = theta_dec;
            //Remplissage du Volume avale par les eaux grises
            double delta_temp_EG_PAC = 0;
            double theta_EG_temp = 0;
            // With no overflow layer last hour, the previous fresh layer temperature is used as
            // reference.
            if (V_NS_old == 0)
            {
                theta_EG_temp = theta_PS_old;
            }
            else
            {
                theta_EG_temp = theta_NS_old;
            }
            // Stratification offset only applies when both partial volumes exist; otherwise both
            // layers equal theta_EG_restant.
            if ((V_PR > 0 ) && (V_PS > 0))
            {
                delta_temp_EG_PAC = Math.Min(theta_EG_restant - theta_EG_temp, theta_dec - theta_EG_restant);
            }
            theta_PR = theta_EG_restant + delta_temp_EG_PAC * (1-V_PR/_Data.V_ech);
            theta_PS = theta_EG_restant + delta_temp_EG_PAC * (1 - V_PS / _Data.V_ech);

            // theta_ech is a thermocline-weighted sum; the coefficients come from Init_OnNewHour
            // and need not sum to 1.
            theta_ech = theta_NR * Ctherm_NR + theta_NS * Ctherm_NS + theta_PS * Ctherm_PS + theta_PR * Ctherm_PR;
            //Contraintes maximale de puisssance
            P_cuve_max_echange= UA_ech * (theta_ech - _Data.Theta_amont_min);
            //Calcul de la puissance max potentielle avec le coefs de mélange calculés à l'état initial (18h)et le Theta_EG_min renseigné par l'utilisateur
            P_cuve_max_pot = cp * V_NR * (theta_NR - _Data.Theta_EG_min);
            P_cuve_max_pot = P_cuve_max_pot + cp * V_PR * (theta_PR - _Data.Theta_EG_min);
            P_cuve_max_pot = P_cuve_max_pot + cp * V_NS * (theta_NS - _Data.Theta_EG_min);
            P_cuve_max_pot = P_cuve_max_pot + cp * V_PS * (theta_PS - _Data.Theta_EG_min);
            // Storable power also counts the heat pump's Pmax on top of what the buffer can
            // absorb.
            P_cuve_max_stockable = cp * _Data.V_ballon_amont * Math.Max(0, theta_ech - theta_amont_ballon_PAC) + Generateurs_Thermodynamiques_connectes[0].Pmax;
            // The usable maximum is the tightest of available, exchangeable and storable power.
            P_cuve_max = Math.Min(P_cuve_max_pot, Math.Min(P_cuve_max_echange, P_cuve_max_stockable));

            theta_amont_PAC_cuve = theta_amont_ballon_PAC - Delta_amont_PAC * T_charge;
            //Calcul de la puisance max admissible par la cuve pour l'utilisation directe see PAC
            P_cuve_brut = UA_ech  * (theta_ech - theta_amont_PAC_cuve);

            // Clamped at 0 so the tank never takes heat back from the buffer.
            P_cuve = Math.Max(0, Math.Min(P_cuve_max, P_cuve_brut));

            theta_amont_ballon_PAC = theta_amont_ballon_PAC + P_cuve / (cp * _Data.V_ballon_amont);

            //Mise à jours des contraintes sur la puissance maximale en fonction des consommations de la PAC
            P_cuve_max = cp * _Data.V_ballon_amont * Math.Max(0, theta_amont_ballon_PAC - _Data.Theta_amont_min);

            // The heat pump gets its inlet temperature from the buffer, not from the greywater
            // tank.
            Generateurs_Thermodynamiques_connectes[0].Theta_amont = theta_amont_ballon_PAC;
  


            // Energy is drawn layer by layer in order PS, PR, NS, NR; each layer stops at
            // Theta_EG_min and passes the excess to the next.
            double theta_PS_temp;
            if (V_PS != 0)
                theta_PS_temp = Math.Max(theta_PS - P_cuve / (cp * V_PS), _Data.Theta_EG_min);
            else
                theta_PS_temp = _Data.Theta_EG_min;

            double theta_PR_temp;

            // The leftover for PR is what PS could not give, e.g. P_cuve = 500 Wh and PS gave 300
            // leaves 200.
            double P_cuve_PR = Math.Max(P_cuve - cp * V_PS * (theta_PS - theta_PS_temp), 0);
            if (V_PR != 0)
                theta_PR_temp = Math.Max(theta_PR - P_cuve_PR / (cp * V_PR), _Data.Theta_EG_min);
            else
                theta_PR_temp = _Data.Theta_EG_min;

            double theta_NS_temp;

            double P_cuve_NS = Math.Max(P_cuve_PR - cp * V_PR * (theta_PR - theta_PR_temp), 0);
            if (V_NS != 0)
                theta_NS_temp = Math.Max(theta_NS - P_cuve_NS / (cp * V_NS), _Data.Theta_EG_min);
            else
                theta_NS_temp = _Data.Theta_EG_min;

            double theta_NR_temp;

            double P_cuve_NR = Math.Max(P_cuve_NS - cp * V_NS * (theta_NS - theta_NS_temp), 0);
            if (V_NR != 0)
                theta_NR_temp = Math.Max(theta_NR - P_cuve_NR / (cp * V_NR), _Data.Theta_EG_min);
            else
                theta_NR_temp = _Data.Theta_EG_min;

            // Layers are assigned only after all four are computed, since each step reads the
            // pre-draw values.
            theta_PS = theta_PS_temp;
            theta_PR = theta_PR_temp;
            theta_NS = theta_NS_temp;
            theta_NR = theta_NR_temp;
            //Operation de calcul des déperditions
            if (_Data.V_dec != 0)// On est forcement dans le cas ERSA dans ce cas là
            {
                // Settling tank losses use the heat pump's ambient temperature.
                P_e_dec = U_dec * (theta_dec - Generateurs_Thermodynamiques_connectes[0].Theta_amb) ;
                //Calcul des pertes
                theta_dec = theta_dec - P_e_dec / (cp * _Data.V_dec);
            }
            
            // Volume-weighted mean of the remaining layers becomes next hour's residual greywater
            // temperature after losses.
            var resultat = (V_NR * theta_NR + V_PR * theta_PR) / _Data.V_ech;
            P_e_ech = U_ech * (resultat - Generateurs_Thermodynamiques_connectes[0].Theta_amb);
            //Calcul des pertes
            theta_EG_restant = resultat - P_e_ech / (cp * _Data.V_ech);

            // A non-positive buffer temperature stops the run with an error naming nb_element.
            if(theta_amont_ballon_PAC <=0 )
                throw new System.ArgumentException("La cuve ERS est largement surdimensionnée (resp. sousdimensionnée). Il faut réduire (resp. augmenter) le nombre d'élément dans la cuve.", "nb_element");

            // Columns match the header written in Initialise.
            sw.WriteLine(jour_annee.Valeur + ";" + heure.Valeur + ";" + Vers + ";" + Tcuve_e + ";" + V_PR + ";" + V_PS + ";" + V_NR + ";" + V_NS + ";" + theta_PR + ";" + theta_PS + ";" + theta_NR + ";" + theta_NS + ";" + theta_EG_restant + ";" + theta_ech + ";" + theta_amont_PAC_cuve + ";" + theta_amont_ballon_PAC);
            o++;
        }

        public double Theta_Amont_Gnr
        {
            get { return theta_amont_ballon_PAC; }
        }

        /// <summary>
        /// Indique une température de consigne transmise à la tour depuis une autre source amont. En °C.
        /// </summary>
        public double Theta_Es_Tour_Consigne
        {
            get { return 0; }
        }

        /// <summary>
        /// Température d'entrée d'eau.  En °C
        /// </summary>
        public double Theta_be
        {
            get { return 0; }
        }

        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

        /// <summary>
        /// Liste des actions à exécuter à chaque nouvelle heure ; Ici on incrémente le compteur d'heure pour calculer les besoins
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            var w = 0;
            // Between steps 1894 and 7030 the day changes at hour 2 instead of 1.
            if ((tsimulation.Valeur > 1894) && (tsimulation.Valeur < 7030))
                w = 2;
            else
                w = 1;
            // Counts a new day when the hour of day equals the switch hour w.
            if (heure.Valeur % 24 == w)
            {
                jour_m++;
                jour_s = (int)jour.Valeur;
                
            }
            // The first step also counts as a new day.
            if(tsimulation.Valeur == 0)
            {
                jour_m++;
                jour_s = (int)jour.Valeur;
            }
            // Month rollover: months 1, 2, 4, 6, 7, 9, 10 and 12 end after 4 weeks, the others
            // after 5.
            if ((jour_s == 1) && (heure.Valeur == w))
            {
                if ((m == 1) || (m == 2) || (m == 4) || (m == 6) || (m == 7) || (m == 9) || (m == 10) || (m == 12))
                {
                    if (s == 4)
                    {
                        s = 0;
                        m++;
                        jour_m = 1;
                        jour_s = 1;
                    }
                }
                if (s == 5)
                {
                    s = 0;
                    m++;
                    jour_m = 1;
                    jour_s = 1;
                }
                s++;
                // After month 12 the counters restart at month 1, week 1.
                if (m == 13)
                {
                    m = 1;
                    s = 1;
                    jour_m = 1;
                    jour_s = 1;
                }
               
            }
            //ECS écoulées et                               
            Vers = _Data.ecs.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s);
            
            //ECS sortant du ballon
            Tcuve_e = _Data.ecs.T_hor;    
            // One line per hour with corrected hot-water volume, washing machine and dishwasher
            // volumes and temperature.
            sw_EG.WriteLine(jour_annee.Valeur + ";" + heure.Valeur + ";"  + _Data.ecs.Vuw_hor_corr + ";" + _Data.ecs.VLL_hor + ";" + _Data.ecs.VLV_hor + ";" + _Data.ecs.T_hor);


            //Calcul les volumes partiels en fonction du débit ECS
            V_PR = Math.Max(0, _Data.V_ech - Vers);
            V_PS = Math.Min(_Data.V_ech, Vers);
            V_NR = V_PS;
            // The previous NS volume is kept for the reference temperature in Run_Temp_Amont.
            V_NS_old = V_NS;
            V_NS = Math.Max(0, Vers - _Data.V_ech);

            //Calcul les facteurs de thermocline en fonction du même débit ECS
            R = Vers / _Data.V_ech;
            Ctherm_PR = Math.Max(1 - R, 0);

            if(R == 0)
            {
                Ctherm_PS = 0;
            }
            else
            {
                // Half of min(R,1)/max(R,1), e.g. R = 0.5 gives 0.25 and R = 2 gives 0.25.
                Ctherm_PS = 0.5 * Math.Min(R, 1) / Math.Max(R, 1);
            }
            Ctherm_NR = Ctherm_PS;

            if (R <= 1)
            {
                Ctherm_NS = 0;
            }
            else
            {
                // Used only when overflow exists, e.g. R = 1.5 gives 0.5 * (0.5 + |0.5 - 1/3|),
                // about 0.33.
                Ctherm_NS = Math.Min(R - 1, 1) * (0.5 + Math.Abs(0.5 - 1 / (1 + 1 / (R - 1))));
            }
        } 

        /// <summary>
        /// Must run after Data is set, since S_ech is read; both CSV files use relative paths.
        /// </summary>
        public void Initialise()
        {
            sw = new StreamWriter("texte_ERS.csv");
            sw.WriteLine("Jour;Heure;Débit eau grises (litre);Température entrée cuve;V_PR;V_PS;V_NR;V_NS;theta_PR;theta_PS;theta_NR;theta_NS;Theta_EG_restant;theta_ech;theta_amont_PAC_cuve;theta_amont_ballon_PAC;");
            sw_EG = new StreamWriter("texte_eauxgrises.csv");
            sw_EG.WriteLine("Jour;Heure;Vuw_hor_corr;VLL_hor;VLV_hor;T_hor;");

            // All temperatures start at 30 °C with the buffer at 32 °C; theta_NR and theta_NS
            // start at 0 but are set from theta_dec at the first step.
            theta_dec = 30;
            theta_ech = 30;
            theta_PR = 30;
            theta_PS = 30;
            theta_EG_restant = 30;
            theta_amont_ballon_PAC = 32;

            // Exchange and loss coefficients scale with exchanger surface S_ech, e.g. 2 m² gives
            // 340 and 3.2.
            UA_ech = UA_surface * _Data.S_ech;
            U_ech = UA_pertes_surface_ech * _Data.S_ech;
        }
        public void Termine(object sender, EventArgs e)
        {
            sw.Close();
            sw_EG.Close();
            
        }

        /// <summary>
        /// En attente de résolution de la cuve de décantation ERS avec le nouveau périmètre d'étude par la supervision RT2012.
        /// La température en aval du gnr correspond à Theta_Amont_Gnr
        /// </summary>
        public double Theta_ET { get; set; }
        /// <summary>
        /// En attente de résolution de la cuve de décantation ERS avec le nouveau périmètre d'étude par la supervision RT2012.
        /// la puissance utile correspond à Q_prelev
        /// </summary>
        public double B2nd { get; set; }
    }
}
