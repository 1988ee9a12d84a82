using System;
using System.Linq;
using System.Xml.Serialization;

namespace WELVILIN
{
    /// <summary>
    /// Classe d'un système de régulation en mode base d'un ballon de stockage d'un système ECS individuel
    /// </summary>
    public class gestion_regulation_base_ballon
    {
        #region Constantes
        /// <summary>
        /// Multiplied by a volume in litres (rhow = 1 kg/L) this gives Wh per K; e.g. 100 L heated
        /// by 10 K is 1.163 * 100 * 10 = 1163 Wh.
        /// </summary>
        internal const double cw = 1.163; //[Wh/kg/K] capacité thermique volumique de l'eau 
        internal const double rhow = 1; // [kg/L] masse volumique de l'eau 
        #endregion

        #region Données

        /// <summary>
        /// Nombre d'itérations max dans les draws from ballon
        /// </summary>
        [XmlIgnore]
        public int Nbiter_vp;

        /// <summary>
        /// Valeur Déclarée : Flag indiquant s'il s'agit d'une valeur par défaut
        /// </summary>
        [XmlIgnore]
        public WELVILIN_Data.E_Valeur_Declaree_Def Statut_Delta_Theta_Base { get; set; }

        /// <summary>
        /// Delta theta hysteréris du mode régulation correspondant à la station chaude
        /// </summary>
        [XmlIgnore]
        public double delta_theta_base { get; set; }

        /// <summary>
        /// Qréq stockage
        /// </summary>
        [XmlIgnore]
        public double Qreq_sto_base { get; internal set; }

        #endregion

        #region Variables
        internal double V_p; // Volume soutiré au ballon de stockage [L]
        internal int fp; // Système en demande de puisage 
        internal double V_ap;      // volume d'eau en dessous de la karman [L]
        internal double Qw_sto_unit_report; // [Wh] quantité de besoins non satisfaits au précédent pas de temps  
        internal double Vp_i; // variable intermédiaire de calcul de la part soutirable par couches de volumes chaudes du Volume soutiré au ballon de stockage [L]
        #endregion


        /// <summary>
        /// Run du système ECS individuel
        /// </summary>
        /// <param name="ballon"></param>
        /// <param name="Qw_sto_unit"></param>
        /// <param name="theta_entrant"></param>
        /// <param name="Theta_Max"></param>
        internal void Run(ballon_stockage ballon, double Qw_sto_unit, double theta_entrant, double Theta_Max)
        {
            int b;
            int n;

            Vp_i = 0;
            // The loop only ever runs for b = 1, so only the top layer's history is shifted; the
            // shift must happen before iteration() updates thetabz.
            for (b = 1; b < 2; b++)
            // Mise à jour des températures précédentes par volume chaud et de ses grandeurs associées
            // Remarque : la notion d'énergie fournie est validée : quand un volume froid est réchauffé, cela revient à extraire le même volume froid qui se recharge instantanément à la température de distribution sur la même période
            {
                ballon.thetabz_h2[b] = ballon.thetabz_h1[b];           // TAbz[b-1, j-2]
                ballon.thetabz_h1[b] = ballon.thetabz[b];              // Température du Volume froid à la fin de l'itération j-1
            }

            // Traitement du cas D2.1.1 : Pas de puisage dans ce volume chaud
            n = 1;
            V_p = 0;          // Reinitialisation de la variable                        
            // Demand left unmet last step is added here before anything is drawn, so unmet needs
            // accumulate while the layer stays at or below Theta_Max.
            Qw_sto_unit = Qw_sto_unit + Qw_sto_unit_report;
            if (ballon.thetabz[1] > Theta_Max)
            {
                // Volume drawn is capped at the layer volume Vz[1]; e.g. 1163 Wh with layer at 55
                // °C and inlet at 45 °C gives 1163 / (1.163 * 10) = 100 L. A layer temperature
                // equal to theta_entrant would divide by zero, so this branch assumes thetabz[1] >
                // theta_entrant.
                Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon.thetabz[1] - theta_entrant)), ballon.Vz[1]); // Volume Froid maximum
                // Whatever the capped volume could not supply is carried into the next time step
                // and added to its demand.
                Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon.thetabz[1] - theta_entrant); // [Wh]  = [Wh/kg/K]*[L]*[K]
            }
            else
            {
                Vp_i = 0;
                Qw_sto_unit_report = Qw_sto_unit; // [Wh] quantité de besoins non satisfaits au précédent pas de temps            
            }

            V_p = V_p + Vp_i;
            ballon.iteration(Nbiter_vp, V_p, theta_entrant);
            // fp is forced to 1, so the early return below is never taken on this path.
            fp = 1;

            if (fp == 0)// Condition Régulation-->la boucle démarre
            {
                Qreq_sto_base = 0;
                return;
            }

            // Charging is considered only when the control layer, corrected by its losses over the
            // step, is below the base set point.
            if (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base + ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base]))
            // Calcul du besoin d'énergie pour amener les couches de volume à la température de la station chaude si Température volume chaud en début de pas de temps inférieur à la température station chaude
            {
                // Charging starts on a draw, below the hysteresis band, or inside the band while
                // the layer is still warming (h2 < h1).
                if ((V_p > 0) ||
                    (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base - delta_theta_base) ||
                    ((ballon.thetac_base - delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base]) && (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base) && (ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base])))
                {
                    double Volume_Chaud_Total = 0, Pe_Total = 0, numerateur_theta = 0;
                    // Sums from z_base to N_zone inclusive, so the zone arrays are indexed from 1.
                    for (n = ballon.z_base; n < ballon.N_zone + 1; n++)
                    {
                        Volume_Chaud_Total += ballon.Vz[n];
                        numerateur_theta += ballon.Vz[n] * ballon.thetabz[n];
                        Pe_Total += ballon.Pez[n];
                    }
                    // Energy to bring the volume-weighted mean temperature of those zones up to
                    // thetac_base, plus their losses, clamped at zero. If no charging branch is
                    // taken, Qreq_sto_base keeps its value from the previous call.
                    Qreq_sto_base = Math.Max(cw * (Volume_Chaud_Total * (ballon.thetac_base - (numerateur_theta / Volume_Chaud_Total))) + Pe_Total, 0);                   
                }
            }
        }

        /// <summary>
        /// Initialiser la gestion de régulation du générateur.
        /// </summary>
        internal void Initialize()
        {
            // Default hysteresis is 2 K; a declared value is kept as is.
            if (Statut_Delta_Theta_Base == WELVILIN_Data.E_Valeur_Declaree_Def.Valeur_Par_Defaut)
                delta_theta_base = 2.0;
            else
                delta_theta_base = delta_theta_base;
        }
    }
}
