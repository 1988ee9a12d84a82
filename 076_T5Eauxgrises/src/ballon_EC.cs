namespace T5_Eaux_grises
{
    /// <summary>
    /// Classe du ballon ECS dont les sorties sont utilisées dans le Run du générateur thermodynamique.
    /// </summary>
    internal class ballon_EC
    {
        /// <summary>Capacité thermqiue de l'eau.</summary>
        internal const double c_w = 1.163; // Wh/kg.K;
        /// <summary>Masse volumique de l'eau.</summary>
        internal const double rho_w = 1; //kg/ l

        /// <summary>Valeur de consigne de l'ECS.</summary>
        internal const double thetac_base = 55; //K.

        ///// Variables 

        /// <summary>Volume du ballon en Litre.</summary>
        internal double V_tot { get; set; }
        /// <summary>Coeff de pertes du ballon.</summary>
        internal double UA_s { get; set; }
        /// <summary>Température attribuée la dernière couche d'eau chaude la nuit et au premier soir la "prise d'eau".</summary>
        internal double T_entrant { get; set; }
        /// <summary>Coeff de pertes du ballon pour chaque couche suivant les pertes des couches bas et haute.</summary>
        internal double U_z { get; set; } = 0;
        /// <summary>Volume stocké par le ballon en L à l'instant considéré par le programme.</summary>
        internal double V_z { get; set; }
        /// <summary>Volume de la couche haute à l'instant considéré du ballon ECS modèle à 2 couches.</summary>
        internal double V_z_H { get; set; } = 0;
        /// <summary>Volume de la couche basse à l'instant considéré du ballon ECS modèle à 2 couches.</summary>
        internal double V_z_B { get; set; } = 0;
        /// <summary>Déperditions pour le volume de la couche pour le ballon ECS couche haute.</summary>
        internal double UA_s_util { get; set; } = 0;
        /// <summary>Déperditions couche haute.</summary>
        internal double Pe_z_H { get; set; } = 0;
        /// <summary>Déperditions par couche basse.</summary>
        internal double Pe_z_B { get; set; } = 0;
        /// <summary>Température de la couche d'eau chaude du bas.</summary>
        internal double T_z_B { get; set; } = 0;
        /// <summary>Température de la couche d'eau chaude du haut.</summary>
        internal double T_z_H { get; set; } = 0;
        /// <summary>Déperditions du ballon ECS pour le pas horaire considéré par le programme.</summary>
        internal double Pe { get; set; } = 0;
        /// <summary>
        /// Public counter that is never read or written by the methods of this class.
        /// </summary>
        internal int nbh_Tcons = 0;

        /// <summary>
        /// Itération sur la soutirage du vase d'expansion.
        /// </summary>
        /// <param name="Nbiter_vp">Nombre d'itération sur le volume d'expansion.</param>
        /// <param name="Vp_i">Volume d'expansion injecté dans le ballon ECS.</param>
        internal void iteration(int Nbiter_vp, double Vp_i)
        {
            // Considéré comme le volume du ballon: Car le soutirage se fait dans sa partie supérieur;

            V_z += -Vp_i;   //On soutire pas le vas d'expansion de manière délocalisé dans les 2 couches.
            // The stored volume is always split into two equal layers after a draw, so the layer
            // volumes here are halves of the new total rather than each layer losing its own
            // share.
            V_z_H = V_z / 2;
            V_z_B = V_z / 2;

            // A zero top layer means the tank is empty; the temperature mix below divides by the
            // layer volume, so this branch keeps the temperatures as they are.
            if (V_z_H == 0)
            {
                // Self-assignments keep both layer temperatures unchanged.
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }
            else
            {
                // Raisonnement en couche.
                T_z_B = ((V_z_B - Vp_i / 2) * T_z_B + Vp_i/2 * T_z_H) / V_z_B;
                // This simplifies to T_z_H, so the top layer keeps its temperature; only the
                // bottom layer is mixed with half the drawn volume at top temperature. Example:
                // V_z_B 50 L at 40 °C, Vp_i 10 L, T_z_H 60 °C gives (45·40 + 5·60)/50 = 42 °C.
                T_z_H = (V_z_H * T_z_H) / V_z_H;
            };

            // On ne pourra pas assurer de la température T_z_b de la couche basse inférieur à la température à l'entrée. On pourra en informé l'utilisateur
            // de manière directe.
            if(T_z_B < 0)
            {
                // A negative bottom-layer temperature ends the whole calculation with an exception
                // asking for a larger storage volume; this is the only error path in the tank
                // model.
                throw new System.ArgumentException("Le ballon d'eau chaude est sous-dimensionné, Veuillez augmenter le volume de stockage", "V_tot de l'objet EC");
            }
        }

        /// <summary>
        /// Itération de fermeture du bilan avec l'apport d'ECS par la source d'appoint et donc d'un volume.
        /// </summary>
        /// <param name="Vc">Volume ayant été raccordé au ballon.</param>
        /// <param name="theta_entrant">Température de l'eau entrant dans le ballon.</param>
        internal void iteration_finale(double Vc, double theta_entrant)
        {
            // Réinjection du volume soutiré par l'appoint;
            V_z += Vc;
            // Raisonnement en couche.
            if (V_z_H + Vc == 0)
            {
                // Self-assignments keep both layer temperatures unchanged when there is no volume
                // to mix.
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }
            else
            {
                // Half the returned volume Vc goes to each layer. The top layer first takes up to
                // V_z_B litres of bottom water, then any remainder enters at theta_entrant.
                // Example: V_z_H = V_z_B = 40 L, T_z_H 55, T_z_B 45, Vc 20 L at 10 °C gives (40·55
                // + 10·45)/50 = 53 °C.
                T_z_H = (V_z_H * T_z_H + System.Math.Min(V_z_B, Vc / 2) * T_z_B + System.Math.Max(Vc/2 - V_z_B, 0) * theta_entrant)
                    / (V_z_H + Vc / 2);
                // The bottom layer keeps what remains of its own water after feeding the top layer
                // and adds incoming water. With the figures above, (30·45 + 20·10)/50 = 31 °C.
                T_z_B = (System.Math.Max(0,V_z_B - Vc/2) * T_z_B + System.Math.Min(Vc, V_z_B + Vc / 2) * theta_entrant)
                    / (V_z_B + Vc / 2);
            };
                     
            // The layers are rebalanced to equal halves only after both temperatures are computed,
            // because the mixing formulas need the old layer volumes.
            V_z_H = V_z / 2;
            V_z_B = V_z / 2;
        }

        /// <summary>
        /// Calcule les déperditions et ajuste la température des différentes couches.
        /// </summary>
        /// <param name="theta_ambiant2">température ambiante de la première couche techniques et par défaut 19 °C.</param>
        internal void Init_OnNewHour(double theta_ambiant2)
        {
            // Losses are recomputed from zero every hour, so Pe never accumulates across steps.
            Pe = 0;
            // The loss coefficient is scaled by the filled fraction of the tank, and the same U_z
            // applies to each layer. Example: UA_s_util 2 W/K, 150 L stored out of 200 L gives 1.5
            // W/K per layer. A V_tot of 0 gives a division by zero.
            U_z = UA_s_util * V_z / V_tot;

            // A layer colder than the surroundings gives a negative loss, which means the layer
            // gains heat.
            Pe_z_H = U_z * (T_z_H - theta_ambiant2);
            Pe_z_B = U_z * (T_z_B - theta_ambiant2);
            // Pe is the total tank loss for this hour, read after the call.
            Pe = Pe_z_H + Pe_z_B;

            // Température en chaque couche impactés par les pertes ce pas horaires
            if (V_z_H == 0)
            {
                // An empty top layer would divide by zero in the temperature drop, so the
                // temperatures are left unchanged.
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }
            else
            {
                // Each layer's energy loss over one hour is converted to a temperature drop using
                // that layer's water mass, in rho_w·c_w (Wh/K per litre). Example: 30 W over 50 L
                // gives 30/(50·1.163) ≈ 0.52 K.
                T_z_H -= Pe_z_H / (V_z_H * rho_w * c_w);
                T_z_B -= Pe_z_B / (V_z_B * rho_w * c_w);
            };
        }
    }
}
