/*
 * Simulates, hour by hour, a hot-water storage tank split into four equal layers that serves
 * domestic hot water (DHW) first and then space heating. Array slot 0 is unused, layer 1 is the
 * inlet and layer 4 the draw-off end. A recovery source recharges the tank, with power that
 * follows hour and month tables. Initialise must run first, with Theta_amb already set, and each
 * new hour Init_OnNewHour saves the previous temperatures and clears the recovery budget. Run_Ecs
 * then draws water, applies losses and adds recovery heat, and Run_Ch continues in the same matrix
 * Tz_i at step i with the recovery power left over, so Run_Ecs must have run before it.
 */
using System;
using System.Linq;
using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Exported through MEF as a generator extension; the metadata ties it to the T5_SelberaX_Data
    /// type, which the Data setter casts to.
    /// </summary>
    [System.ComponentModel.Composition.Export(typeof(IMoteur_Generateur_Extension))]
    [System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.T5_SelberaX_Data")]
    public class T5_SelberaX_Moteur : IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        #region Variables Globales

        public const double Rho_w = 1.0; // Masse volumique de l'eau en kg/l
        public const double C_w = 1.163; // Chaleur volumique de l'eau en Wh/l/K

        /// <summary>
        /// Volume drawn at each step of the DHW draw loop, indexed from 1; Vp_eq is their running
        /// total for the hour.
        /// </summary>
        private double[] Vp_eq_i;
        private double Vp_eq;
        /// <summary>
        /// Energy still to supply at each draw step and what is left after it; entry i+1 of the
        /// first is the leftover of step i.
        /// </summary>
        private double[] Qw_sto_unit_i;
        private double[] Qw_sto_unit_report_i;
        /// <summary>
        /// Current column of Tz_i, shared by every step method and by Calcul_melange_zones, which
        /// always works on column i.
        /// </summary>
        private int i;

        /// <summary>
        /// Upper bound on draw steps, floor(Vtot / Vz_min), which is 4 with four equal layers.
        /// </summary>
        private double Nb_iter;
        /// <summary>
        /// Layer temperatures at the end of the previous hour; column 0 of Tz_i and the hourly
        /// losses start from them.
        /// </summary>
        private double[] Tz_h_moins_1;
        private double[] Vz;
        private double Vz_min;
        private double UA_utile;
        private double[] Uz;
        private double[] Pez;

        private double Qsto_fou_ecs;
        private double Qsto_dispo_ch;
        private double Qsto_fou_ch;
        private double Qrest_ch;
        private double Pech_dispo_ecs;

        private const double Tcons_sto = 60; // Température de consigne en degrés Celcius
        /// <summary>
        /// Margin on the return temperature: layer-4 water below ipTheta_aval + DeltaT_ech cannot
        /// be used, and replacement water enters layer 1 at that temperature.
        /// </summary>
        private const double DeltaT_ech = 3; 

        /// <summary>
        /// Layer temperatures per step, with layers 1 to 4 as rows and step i as columns;
        /// 3*Nb_iter+3 columns hold the draw loop plus the three later steps of the hour.
        /// </summary>
        private double[,] Tz_i;
        private double Qw_sto_unit_report;
        /// <summary>
        /// Layer temperatures carried from one hour to the next; Pe is the total standing loss.
        /// </summary>
        private double[] Tz;
        private double Pe;

        public T5_SelberaX_Data _Data;

        #endregion

        #region Fonctions

        /// <summary>
        /// Splits Vtot into four equal layers, starts each at the 60 °C setpoint and derives the
        /// loss coefficient. Example with Vtot = 200 l under Par_defaut: UA_utile = 0.175 ×
        /// 200^0.55 ≈ 3.23, so each Uz ≈ 0.81.
        /// </summary>
        void Initialise_Ballon_Stockage()
        {
            Vz = new double[5];
            for (int j = 1; j < 5; ++j)
            {
                Vz[j] = _Data.Vtot / 4;
            }

            Vz_min = Math.Min(Vz[1], Vz[4]);
            Vz_min = Math.Min(Vz_min, Vz[2]);
            Vz_min = Math.Min(Vz_min, Vz[3]);

            Nb_iter = Math.Floor(_Data.Vtot / Vz_min);

            Tz = new double[5];
            Tz_h_moins_1 = new double[5];
            for (int j = 1; j < 5; ++j)
            {
                Tz[j] = Tcons_sto;
            }

            for (int j = 1; j < 5; ++j)
            {
                Tz_h_moins_1[j] = Tz[j];
            }

            Uz = new double[5];
            // Justifiee adds 10 % to the declared UA, Certifiee takes it as given and Par_defaut
            // derives it from volume alone; any other status throws.
            switch (_Data.Statut_UA)
            {
                case T5_SelberaX_Data.E_Statut_UA.Justifiee:
                    UA_utile = _Data.UA * 1.1;
                    break;

                case T5_SelberaX_Data.E_Statut_UA.Certifiee:
                    UA_utile = _Data.UA;
                    break;

                case T5_SelberaX_Data.E_Statut_UA.Par_defaut:
                    UA_utile = 0.175 * Math.Pow(_Data.Vtot, 0.55);
                    break;
                default:
                    throw new Exception(string.Format("Statut_UA non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée) ou 2 (Par défaut) ."
                        , _Data.Name));
            }

            for (int j = 1; j < 5; ++j)
            {
                // Shares the coefficient by volume, so the four Uz add up to UA_utile.
                Uz[j] = UA_utile * Vz[j] / _Data.Vtot;
            }

            Pez = new double[5];

            Pe = 0;

            // Initial standing losses at the current Theta_amb; Calcul_pertes_stockage keeps them
            // for simulation step 0.
            for (int j = 1; j < 5; ++j)
            {
                Pez[j] = Uz[j] * (Tz[j] - Theta_amb);

                Pe += Pez[j];
            }
        }

        /// <summary>
        /// Copies the temperatures left by the previous hour into Tz_h_moins_1, where the next draw
        /// and loss computation start.
        /// </summary>
        private void Init_OnNewHour_Ballon_Stockage()
        {
            for (int j = 1; j < 5; ++j)
            {
                Tz_h_moins_1[j] = Tz[j];
            }
        }

        /// <summary>
        /// Draws hot water from layer 4 in up to Nb_iter + 1 steps, each moving at most one layer
        /// volume, until the demand is met or the step limit is reached. Example: Vz = 50 l,
        /// Theta_aval = 40 (threshold 43 °C), layer 4 at 60 °C, demand 2000 Wh. The volume needed
        /// is 2000 / (1.163 × 17) ≈ 101 l, capped to 50 l, which supplies 988.55 Wh and leaves
        /// 1011.45 Wh.
        /// </summary>
        private void Calcul_fourniture_ECS(double Qreq_ecs, double ipTheta_aval)
        {
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_eq_i = new double[(int)Nb_iter + 3];

            Tz_i = new double[5, 3 * (int)Nb_iter + 3];

            // Exchanger capacity for the hour, Pech_ecs scaled by 1000; the first step's demand is
            // capped to it.
            Pech_dispo_ecs = _Data.Pech_ecs * 1000;

            Qw_sto_unit_i[1] = Math.Min(Qreq_ecs, Pech_dispo_ecs);
            Vp_eq = 0.0;
            for (int j = 1; j < 5; ++j)
            {
                // Column 0 holds last hour's temperatures; step i builds column i from column i-1.
                Tz_i[j, 0] = Tz_h_moins_1[j];
            }

            i = 0;
            do
            {
                ++i;
                if (Tz_i[4, i - 1] >= (ipTheta_aval + DeltaT_ech))
                {
                    Vp_eq_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_i[4, i - 1] - (ipTheta_aval + DeltaT_ech))), Vz_min);
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_eq_i[i] * (Tz_i[4, i - 1] - (ipTheta_aval + DeltaT_ech));
                }
                else
                {  // De l'eau froide est fournie
                    // Layer 4 is below the threshold, so this step draws nothing and passes the
                    // whole demand on.
                    Vp_eq_i[i] = 0.0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                // Plug-flow shift: layer 1 takes Vp_eq_i[i] litres at ipTheta_aval + DeltaT_ech,
                // and each higher layer takes the same volume from the layer below at its previous
                // temperature.
                Tz_i[1, i] = (Tz_i[1, i - 1] * (Vz[1] - Vp_eq_i[i]) + (ipTheta_aval + DeltaT_ech) * Vp_eq_i[i]) / Vz[1];
                for (int j = 2; j < 5; ++j)
                {
                    Tz_i[j, i] = (Tz_i[j, i - 1] * (Vz[j] - Vp_eq_i[i]) + Tz_i[j - 1, i - 1] * Vp_eq_i[i]) / Vz[j];
                }

                Vp_eq += Vp_eq_i[i];

                // The shift can leave a warmer layer below a cooler one; mixing restores the order
                // before the next step reads layer 4.
                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                // The leftover becomes the next step's demand; the loop ends once it is zero or
                // less, or after step Nb_iter + 1.
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];

            } while ((i <= Nb_iter) && (Qw_sto_unit_report_i[i] > 0)); // Fin de la boucle do while

            // A second pass on an already ordered column leaves it unchanged.
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // A leftover above 0.1 is kept; smaller values are floored at 0, so supplied energy
            // never exceeds the capped demand.
            if (Qw_sto_unit_report_i[i] > 0.1)
                Qw_sto_unit_report = Qw_sto_unit_report_i[i];
            else
                Qw_sto_unit_report =  Math.Max(0,Qw_sto_unit_report_i[i]);
            
            // Energy the tank delivered, which is the capped demand minus the unmet part.
            Qsto_fou_ecs = Qw_sto_unit_i[1] - Qw_sto_unit_report;

            Pech_dispo_ecs -= Qsto_fou_ecs;

        }

        /// <summary>
        /// Works in place on column i (the field) and returns the same array. A layer hotter than
        /// the next is averaged by volume with it, and with further layers while the average still
        /// exceeds the following one. After each merge the scan restarts at layer 1 until
        /// temperatures no longer decrease upward. Example with equal volumes and 50, 45, 55, 60
        /// °C: layers 1 and 2 become 47.5 °C, which is below 55, so the scan stops there.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {
            int j = 1;
            while (!((Tz_i[j, i] <= Tz_i[j + 1, i]) && (Tz_i[j + 1, i] <= Tz_i[j + 2, i])
                && (Tz_i[j + 2, i] <= Tz_i[j + 3, i])))
            {
                if ((j + 1) <= 4 && (Tz_i[j, i] > Tz_i[j + 1, i]))
                {
                    
                    if ((j + 2) <= 4 && ((Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1])) > Tz_i[j + 2, i])
                    {
                        if ((j + 3) <= 4 && ((Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2])) > Tz_i[j + 3, i])
                        {
                            double Tz_moy = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]
                                + Vz[j + 3] * Tz_i[j + 3, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2] + Vz[j + 3]);
                            Tz_i[j + 3, i] = Tz_moy;
                            Tz_i[j + 2, i] = Tz_moy;
                            Tz_i[j + 1, i] = Tz_moy;
                            Tz_i[j, i] = Tz_moy;
                            j = 1;
                        }
                        else
                        {
                            double Tz_moy = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i])
                                / (Vz[j] + Vz[j + 1] + Vz[j + 2]);
                            Tz_i[j + 2, i] = Tz_moy;
                            Tz_i[j + 1, i] = Tz_moy;
                            Tz_i[j, i] = Tz_moy;
                            j = 1;
                        }
                    }
                    else
                    {
                        double Tz_moy = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]);
                        Tz_i[j + 1, i] = Tz_moy;
                        Tz_i[j, i] = Tz_moy;
                        j = 1;
                    }
                }
                else
                {
                    j += 1;
                }
            }

            return Tz_i;
        }

        /// <summary>
        /// At simulation step 0 the losses from Initialise_Ballon_Stockage stand; afterwards each
        /// layer loses Uz times its previous-hour excess over Theta_amb.
        /// </summary>
        private void Calcul_pertes_stockage()
        {
            if (T_Simul.Valeur == 0)
            { }
            else
            {
                Pe = 0;

                for (int j = 1; j < 5; ++j)
                {
                    Pez[j] = Uz[j] * (Tz_h_moins_1[j] - Theta_amb);

                    Pe += Pez[j];
                }
            }
        }

        private double Qreq_sto_recup;
        private double Pcond_dispo;
        private double Qfou_sto_recup;

        /// <summary>
        /// Requests recovery heat only when layer 1 would fall below 60 °C after its own loss of
        /// Pez[1] / (C_w·Vz[1]) kelvin. The request lifts the volume-weighted mean back to 60 °C
        /// and adds the whole loss Pe, and is never negative.
        /// </summary>
        private void Calcul_puissance_requise_Recuperateur_ECS()
        {
            if (Tz_i[1, i] < (Tcons_sto - Pez[1] / (C_w * Vz[1])))
            {
                double Tz_moy = 0;
                for (int j = 1; j < 5; ++j)
                {
                    Tz_moy += Vz[j] * Tz_i[j, i] / _Data.Vtot;
                }

                Qreq_sto_recup = Math.Max(C_w * _Data.Vtot * (Tcons_sto - Tz_moy) + Pe, 0);
            }
            else
            {
                Qreq_sto_recup = 0;
            }

        }

        /// <summary>
        /// Opens a new column in which recovery heat enters layer 1 only and every layer loses its
        /// Pez; mixing then moves heat upward if layer 1 became warmest.
        /// </summary>
        private void Calcul_temperatures_apres_apports_Recuperateur_et_pertes_ECS()
        {
            i = i + 1;
            Tz_i[1, i] = Tz_i[1, i - 1] + (Qfou_sto_recup - Pez[1]) / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1] - Pez[2] / (C_w * Vz[2]);
            Tz_i[3, i] = Tz_i[3, i - 1] - Pez[3] / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1] - Pez[4] / (C_w * Vz[4]);


            Tz_i = Calcul_melange_zones(Tz_i, Vz);

        }

        /// <summary>
        /// Heating uses stored heat above Tch_max_gen (Run_Ch passes aTheta_aval), taken from the
        /// weighted mean and removed from layer 4 alone. Example: Vtot = 200 l, mean 55 °C and
        /// Tch_max_gen 45 °C give 2326 Wh available. A 1000 Wh demand is met in full and cools
        /// layer 4 by 1000 / (1.163 × 50) ≈ 17.2 K before mixing.
        /// </summary>
        private void Calcul_fourniture_chauffage(double ipQreq_ch, double Tch_max_gen)
        {
            Qsto_dispo_ch = 0;
            Qsto_fou_ch = 0;

            double Tz_moy = 0;
            for (int j = 1; j < 5; ++j)
            {
                Tz_moy += Vz[j] * Tz_i[j, i] / _Data.Vtot;
            }

            Qsto_dispo_ch = Math.Max(C_w * _Data.Vtot * (Tz_moy - Tch_max_gen), 0);
            Qsto_fou_ch = Math.Min(ipQreq_ch, Qsto_dispo_ch);

            i = i + 1;
            Tz_i[4, i] = Tz_i[4, i - 1] - Qsto_fou_ch / (C_w * Vz[4]);

            for (int j = 1; j < 4; ++j)
            {
                Tz_i[j, i] = Tz_i[j, i - 1];
            }

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // Unmet heating demand, reported as Qrest by Run_Ch.
            Qrest_ch = ipQreq_ch - Qsto_fou_ch;
        }

       

        /// <summary>
        /// Tests layer 1 against the setpoint with no loss allowance and adds no Pe; the hour's
        /// losses are applied only in the DHW temperature step.
        /// </summary>
        private void Calcul_puissance_requise_Recuperateur_Ch()
        {
            if (Tz_i[1, i] < Tcons_sto)
            {
                double Tz_moy = 0;
                for (int j = 1; j < 5; ++j)
                {
                    Tz_moy += Vz[j] * Tz_i[j, i] / _Data.Vtot;
                }

                Qreq_sto_recup = Math.Max(C_w * _Data.Vtot * (Tcons_sto- Tz_moy), 0);
            }
            else
            {
                Qreq_sto_recup = 0;
            }

        }

        /// <summary>
        /// Adds recovery heat to layer 1 in a new column, mixes, then stores the result in Tz as
        /// the state carried into the next hour.
        /// </summary>
        private void Calcul_temperatures_apres_apports_Recuperateur_Ch()
        {

            i = i + 1;
            Tz_i[1, i] = Tz_i[1, i - 1] + Qfou_sto_recup / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1];
            Tz_i[3, i] = Tz_i[3, i - 1];
            Tz_i[4, i] = Tz_i[4, i - 1];

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            for (int j = 1; j < 5; ++j)
            {
                Tz[j] = Tz_i[j, i];
            }
        }

        #region Calcul Recuperateur

        /// <summary>
        /// Hourly factors indexed by Heure_Legal.Valeur, 24 entries for hours 0 to 23; this table
        /// weights Pcond_fr_pos and Mod_fr_neg_h weights Pcond_fr_neg.
        /// </summary>
        public double[] Mod_fr_pos_h
        {
            get;
            private set;
        }

        public double[] Mod_fr_neg_h
        {
            get;
            private set;
        }

        /// <summary>
        /// Monthly factors indexed by the integer value of IMOIS, 13 entries; entry 0 is 0 and so
        /// yields no recovery power.
        /// </summary>
        public double[] Mod_fr_m
        {
            get;
            private set;
        }

        void Initialise_Recuperateur()
        {
            Mod_fr_pos_h = new double[]
            {
                0.2, 	0.2,	0.2,	0.2,	0.2,	0.4,	0.4,	0.7,	0.8,	1.0,	1.0,	1.0,	1.0,	1.0,	1.0,	0.9,	0.8,	0.7,	0.6,	0.5,	0.4,	0.2,	0.2,	0.2
            }; 

            Mod_fr_neg_h = new double[]
            {
                0.5,	0.5,	0.5,	0.5,	0.5,	0.6,	0.6,	0.7,	0.8,	0.8,	0.9,	1.0,	1.0,	1.0,	1.0,	1.0,	1.0,	0.9,	0.9,	0.8,	0.7,	0.6,	0.5,	0.5
            };

            Mod_fr_m = new double[]
            {
                0,	    0.7,	0.7,	0.7,	0.8,	0.9,	1.0,	1.0,	1.0,	0.9,	0.8,	0.7,	0.7
            };

        }

        /// <summary>
        /// Empties the recovery budget, which only the DHW step refills, so heating gets nothing in
        /// an hour where Run_Ecs did not run.
        /// </summary>
        void Init_OnNewHour_Recuperateur()
        {
            Pcond_dispo = 0;
        }

        /// <summary>
        /// Recovery power for the hour, scaled by 1000. Example: month 0.7, hour factors 1.0 and
        /// 0.8, Pcond_fr_pos 2 and Pcond_fr_neg 1 give 1000 × 0.7 × (2 + 0.8) = 1960. DHW takes
        /// what it needs and heating gets the rest.
        /// </summary>
        private void Calcul_puissance_fournie_ballon_Recuperateur_ECS(double ipTheta_aval)
        {
            Pcond_dispo = 1000 * (Mod_fr_m[(int)IMOIS.Valeur] *
                    (Mod_fr_pos_h[Heure_Legal.Valeur] * _Data.Pcond_fr_pos + Mod_fr_neg_h[Heure_Legal.Valeur] * _Data.Pcond_fr_neg));
            Qfou_sto_recup = Math.Min(Qreq_sto_recup, Pcond_dispo);

            Pcond_dispo -= Qfou_sto_recup;
        }

        /// <summary>
        /// Draws on what the DHW step left in Pcond_dispo without recomputing the hour's power.
        /// </summary>
        private void Calcul_puissance_fournie_ballon_Recuperateur_Ch()
        {
            Qfou_sto_recup = Math.Min(Qreq_sto_recup, Pcond_dispo);
            Pcond_dispo -= Qfou_sto_recup;
        }

        #endregion

        #endregion


        ~T5_SelberaX_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        /// <summary>
        /// The consumption containers exist from construction on, so both Run methods can write
        /// into them by energy id.
        /// </summary>
        public T5_SelberaX_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        #region IMoteur_SimulationElement Membres

        /// <summary>
        /// Calendar and climate inputs set by the host; only Heure_Legal, IMOIS and T_Simul are
        /// read in this class.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Sem)]
        public ISortieMoteur<RT_Jour> Jsem { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> Jmois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_Simul { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Eau_Froide)]
        public ISortieMoteur<double> Teau { get; set; }




        /// <summary>
        /// The setter casts, so assigning generator data of another type throws
        /// InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            set { _Data = (T5_SelberaX_Data)value; }
        }

        /// <summary>
        /// When 1, Run_Ecs saves the end-of-hour temperatures, as it also does in DHW-only
        /// operation.
        /// </summary>
        public int IdEcs_Seul
        {
            get;
            set;
        }

        public E_Id_En_Gen Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return _Data.Id_Fou_Gen; }
        }

        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Pn_Gen_Ch { get; set; }
        public double Pn_Gen_Ecs { get; set; }

        public double Qprelec { get; internal set; }

        public double Qrest { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }

        public double Q_cons { get; internal set; }

        public double Q_fou { get; set; }



        public double R_fonctecs { get; internal set; }

        public double Taux_Charge { get; internal set; }

        /// <summary>
        /// Read by Initialise_Ballon_Stockage and by every loss computation, so it must be set
        /// before Initialise.
        /// </summary>
        public double Theta_amb
        {
            get;
            set;
        }

        public double Waux_Pro { get; internal set; }

        int IMoteur_Generateur.Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Rejects a non-positive Pech_ecs, which later divides Waux_Pro, then builds the tank
        /// state and the tables.
        /// </summary>
        public void Initialise()
        {
            if (_Data.Pech_ecs <= 0)
            {
                throw new Exception(string.Format("La valeur du paramètre Pech_ecs dans {0} doit être positive non nulle.", _Data.Name));
            }

            Id_En_Gen = E_Id_En_Gen.Genie_Climatique;
            Initialise_Ballon_Stockage();
            Initialise_Recuperateur();
        }

        /// <summary>
        /// Must run before the hour's Run_Ecs so that draws and losses start from last hour's
        /// temperatures.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Init_OnNewHour_Ballon_Stockage();
            Init_OnNewHour_Recuperateur();
        }

        /// <summary>
        /// Runs the DHW steps in a fixed order (draw, losses, recovery request, recovery supply,
        /// temperature update), each step reading fields the previous one wrote.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_fourniture_ECS(aQreq, aTheta_aval);

            Calcul_pertes_stockage();
            Calcul_puissance_requise_Recuperateur_ECS();
            Calcul_puissance_fournie_ballon_Recuperateur_ECS(aTheta_aval);

            Calcul_temperatures_apres_apports_Recuperateur_et_pertes_ECS();

            Q_fou = Qsto_fou_ecs;
            // Auxiliary use scales with the share of exchanger capacity used: Pcircu_ecs 50,
            // Pech_ecs 5 and Q_fou 2500 give 50 × 2500 / 5000 = 25.
            Waux_Pro = _Data.Pcircu_ecs * Q_fou / (_Data.Pech_ecs * 1000);
            Q_cons = 0;
            Q_Cef_Ecs[Id_En_Gen] = Waux_Pro;

            Phi_vc = Pe;

            // In DHW-only operation the end-of-hour temperatures are saved here; otherwise
            // Calcul_temperatures_apres_apports_Recuperateur_Ch saves them.
            if (IdEcs_Seul == 1 || _Data.Fonct_Systeme == T5_SelberaX_Data.E_Fonct_Systeme.ECS)
            {
                for (int j = 1; j < 5; ++j)
                {
                    Tz[j] = Tz_i[j, i];
                }
            }

            // Compares recovery heat taken by DHW with the hour's full recovery power, recomputed
            // from the tables because Pcond_dispo has already been reduced.
            Taux_Charge = Qfou_sto_recup / (1000 * (Mod_fr_m[(int)IMOIS.Valeur] *
                (Mod_fr_pos_h[Heure_Legal.Valeur] * _Data.Pcond_fr_pos + Mod_fr_neg_h[Heure_Legal.Valeur] * _Data.Pcond_fr_neg)));

            Rpuis_dispo = 1 - Taux_Charge;

            Qprelec = 0;
            R_fonctecs = 0;
            Qrest = 0;

            var _Q_fou = Q_fou;

            return _Q_fou;
        }

        private double Rpuis_dispo;

        /// <summary>
        /// Continues from the column Run_Ecs ended on, returning the heat the tank supplied and
        /// leaving the unmet part in Qrest.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_fourniture_chauffage(aQreq, aTheta_aval);
            Calcul_puissance_requise_Recuperateur_Ch();
            Calcul_puissance_fournie_ballon_Recuperateur_Ch();

            Calcul_temperatures_apres_apports_Recuperateur_Ch();

            Q_fou = Qsto_fou_ch;
            Waux_Pro = 0;
            Q_cons = 0;
            Q_Cef_Ch[Id_En_Gen] = 0;
            Qrest = Qrest_ch;

            // Uses only the recovery heat of the heating step, over the full hourly power.
            Taux_Charge = Qfou_sto_recup / (1000 * (Mod_fr_m[(int)IMOIS.Valeur] *
                (Mod_fr_pos_h[Heure_Legal.Valeur] * _Data.Pcond_fr_pos + Mod_fr_neg_h[Heure_Legal.Valeur] * _Data.Pcond_fr_neg)));

            Qprelec = 0;

            var _Q_fou = Q_fou;

            return _Q_fou;
        }

        public void Termine(object sender, EventArgs e)
        { }

        #endregion
    }
}
