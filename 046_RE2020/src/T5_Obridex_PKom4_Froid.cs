/*
 * Models a heat pump in cooling mode on fixed axes of 5 downstream by 4 upstream temperatures.
 * Initialise loads and checks the input matrices, then
 * Construire_Matrices_EER_Pabs_PAC_Air_extrait_Air_neuf takes one of two paths. With no certified
 * or measured data, it builds both matrices from one pivot and fixed coefficients. Otherwise it
 * validates the user matrices, applies the COR correction and scales absorbed power by 1000. Each
 * Run_Fr call adds the previous unmet demand, counts the share the hot-water generator covers
 * through its static outputs, runs RunPacChFr on the rest, and stores the new shortfall for the
 * next call.
 */
using System;
using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Classe représentant le générateur Pompe à Chaleur Répondant au cahier des charges 5 communs OBRIDEX_PAC_PRINCIPALE_V2
    /// </summary>
    internal abstract class T5_Obridex_Pkom4_Froid : T5_Obridex_Pkom4_Chauffage_Froid, IMoteur_Extension, IMoteur_Service_Refroidissement
    {

        #region "parametres froids"
        // tableaux de valeurs par defaults
        protected const double Cnn_EER_av_35_5 = 0.7, Cnn_EER_av_35_15 = 0.8, Cnn_EER_av_35_25 = 0.9, Cnn_EER_av_35_45 = 1.2;
        /// <summary>
        /// Upstream coefficients for 22, 32 and 37. Together with the downstream ones above, each
        /// default cell is pivot × column factor × row factor, and the cell at downstream 35,
        /// upstream 27 keeps the bare pivot.
        /// </summary>
        protected const double Cnn_EER_am_27_22 = 0.9, Cnn_EER_am_27_32 = 1.075, Cnn_EER_am_27_37 = 0.8;

        /// <summary>
        /// Same scheme for absorbed power, applied to the pivot read from the input matrix.
        /// </summary>
        protected const double Cnn_Pabs_av_35_5 = 0.7, Cnn_Pabs_av_35_15 = 0.8, Cnn_Pabs_av_35_25 = 0.9, Cnn_Pabs_av_35_45 = 1.2;
        protected const double Cnn_Pabs_am_27_22 = 1.05, Cnn_Pabs_am_27_32 = 0.95, Cnn_Pabs_am_27_37 = 0.9;

        #endregion
        /// <summary>
        /// Pivot position [3,1] matches 35 in the downstream axis {5,15,25,35,45} and 27 in the
        /// upstream axis {22,27,32,37} set in Initialise.
        /// </summary>
        protected override int _indexPivotTav => 3;// 35°C
        protected override int _indexPivotTam => 1; // 27°C

        protected override int _tailleTableauIndiceTav => 5;
        protected override int _tailleTableauIndiceTam => 4;



        protected override double _COP_util_max => 2.7;
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Refroidissement;

        public void Init_OnNewHour(object sender, EventArgs e) { }

        public virtual void Initialise()
        {
            // Verifications

            InitialiserMatriceDepuisEntree(); // _TableauPabs, _TableauPerformance
            verifierEntree();
            // Fixed ascending axes: row i of each matrix matches _TableauGenereValTempAval[i] and
            // column j matches _TableauGenereValTempAmont[j]. Both are set before the build, which
            // uses them in its checks.
            _TableauGenereValTempAmont = new double[] { 22, 27, 32, 37 };
            _TableauGenereValTempAval = new double[] { 5, 15, 25, 35, 45 };

            Construire_Matrices_EER_Pabs_PAC_Air_extrait_Air_neuf();

            // The generated matrices are the same array objects as the input fields, not copies.
            _TableauGenereMatricePerformances = _TableauPerformance;
            _TableauGenereMatricePuissanceAbsorbeePleineCharge = _TableauPabs;

            // Calculs grandeurs 
            Pn_Gen_Fr = _ValPabsAjuste * 1000.0 * _ValCopOuEerAjuste;

        }

        /// <summary>
        /// Releases the absorbed-power input; a build run while it is still null throws at the
        /// first check.
        /// </summary>
        public virtual void Termine(object sender, EventArgs e) { _TableauPabs = null; }





        protected void Construire_Matrices_EER_Pabs_PAC_Air_extrait_Air_neuf()
        {

            //'On vérifie dans un premier temps si le générateur nécessite l'utilisation d'une méthode de création par défaut.
            //   'Si une matrice n'est pas spécifiée pour le fonctionnement en froid, il est impossible d'utiliser cette PAC.
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
                throw new Exception(string.Format("Au moins une matrice d'entrée en froid dans {0} n'est pas spécifiée", Donnees.Name));

            // Each matrix must have 5 rows and 4 columns, matching the axes. Checking shape before
            // any read makes a wrong size fail with a message rather than an index error.
            if (_TableauPerformance.GetLength(0) != 5)
                throw new Exception(string.Format("La matrice des performances en froid dans {0} doit comporter 5 lignes.", Donnees.Name));

            if (_TableauPerformance.GetLength(1) != 4)
                throw new Exception(string.Format("La matrice des performances en froid dans {0} doit comporter 4 colonnes.", Donnees.Name));

            if (_TableauPabs.GetLength(0) != 5)
                throw new Exception(string.Format("La matrice des puissances absorbées en froid dans {0} doit comporter 5 lignes.", Donnees.Name));

            if (_TableauPabs.GetLength(1) != 4)
                throw new Exception(string.Format("La matrice des puissances absorbées en froid dans {0} doit comporter 4 colonnes.", Donnees.Name));

            if (_TableauCOR.GetLength(0) != 5)
                throw new Exception(string.Format("La matrice des indicateurs de certification en froid dans {0} doit comporter 5 lignes.", Donnees.Name));

            if (_TableauCOR.GetLength(1) != 4)
                throw new Exception(string.Format("La matrice des indicateurs de certification en froid dans {0} doit comporter 4 colonnes.", Donnees.Name));



            double Val_EER_av_35_15;
            double lPabs_am_27_32;
            // Default path: only the pivot comes from the input, and every other cell comes from
            // the fixed coefficients.
            if (StatutDonnee == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                Val_EER_av_35_15 = 0d;
                if (StatutValPivot == E_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (this.Val_EerOuCop == 0)
                        throw new Exception(string.Format("La valeur 'pivot' de la matrice  des performances dans {0} est nulle", Donnees.Name));

                    // Example: a declared value of 4 gives min(3.2, 2.7) = 2.7, while 3 gives 2.4.
                    Val_EER_av_35_15 = Math.Min(Val_EerOuCop * 0.8, _COP_util_max);
                }
                else
                {
                    // Without a declared pivot the value is 0.8 × 2.7 = 2.16.
                    Val_EER_av_35_15 = 0.8 * _COP_util_max;
                }

                // Modification RT2024 - TA 9.4
                _TableauPerformance = new double[,]
                {
                    { Val_EER_av_35_15 * Cnn_EER_am_27_22 * Cnn_EER_av_35_5, Val_EER_av_35_15 * Cnn_EER_av_35_5,   Val_EER_av_35_15 * Cnn_EER_am_27_32 * Cnn_EER_av_35_5,  Val_EER_av_35_15 * Cnn_EER_am_27_37 * Cnn_EER_av_35_5},

                    { Val_EER_av_35_15 * Cnn_EER_am_27_22 * Cnn_EER_av_35_15, Val_EER_av_35_15 * Cnn_EER_av_35_15, Val_EER_av_35_15    * Cnn_EER_am_27_32 * Cnn_EER_av_35_15, Val_EER_av_35_15 * Cnn_EER_am_27_37 * Cnn_EER_av_35_15 },

                    { Val_EER_av_35_15 * Cnn_EER_am_27_22 * Cnn_EER_av_35_25, Val_EER_av_35_15 * Cnn_EER_av_35_25, Val_EER_av_35_15    * Cnn_EER_am_27_32 * Cnn_EER_av_35_25, Val_EER_av_35_15 * Cnn_EER_am_27_37 * Cnn_EER_av_35_25 },

                    { Val_EER_av_35_15 * Cnn_EER_am_27_22,                            Val_EER_av_35_15 ,              Val_EER_av_35_15 *     Cnn_EER_am_27_32,               Val_EER_av_35_15 * Cnn_EER_am_27_37,               },

                    { Val_EER_av_35_15 * Cnn_EER_am_27_22 * Cnn_EER_av_35_45, Val_EER_av_35_15 * Cnn_EER_av_35_45, Val_EER_av_35_15    * Cnn_EER_am_27_32 * Cnn_EER_av_35_45, Val_EER_av_35_15 * Cnn_EER_am_27_37 * Cnn_EER_av_35_45 },
                };
                // Read from the input matrix before it is replaced just below; reading afterwards
                // would return a generated value.
                lPabs_am_27_32 = _TableauPabs[_indexPivotTav, _indexPivotTam] * 1000.0;

                // TA 9.5
                _TableauPabs = new double[,]
                {
                    { lPabs_am_27_32 * Cnn_Pabs_am_27_22 * Cnn_Pabs_av_35_5,  lPabs_am_27_32 * Cnn_Pabs_av_35_5,  lPabs_am_27_32 * Cnn_Pabs_am_27_32 * Cnn_Pabs_av_35_5, lPabs_am_27_32 * Cnn_Pabs_am_27_37 * Cnn_Pabs_av_35_5  },

                    { lPabs_am_27_32 * Cnn_Pabs_am_27_22 * Cnn_Pabs_av_35_15, lPabs_am_27_32 * Cnn_Pabs_av_35_15, lPabs_am_27_32 * Cnn_Pabs_am_27_32 * Cnn_Pabs_av_35_15, lPabs_am_27_32 * Cnn_Pabs_am_27_37 * Cnn_Pabs_av_35_15 },

                    { lPabs_am_27_32 * Cnn_Pabs_am_27_22 * Cnn_Pabs_av_35_25, lPabs_am_27_32 * Cnn_Pabs_av_35_25, lPabs_am_27_32 * Cnn_Pabs_am_27_32 * Cnn_Pabs_av_35_25, lPabs_am_27_32 * Cnn_Pabs_am_27_37 * Cnn_Pabs_av_35_25 },

                    { lPabs_am_27_32 * Cnn_Pabs_am_27_22,                           lPabs_am_27_32,                lPabs_am_27_32 * Cnn_Pabs_am_27_32,              lPabs_am_27_32 * Cnn_Pabs_am_27_37,               },

                    { lPabs_am_27_32 * Cnn_Pabs_am_27_22 * Cnn_Pabs_av_35_45, lPabs_am_27_32 * Cnn_Pabs_av_35_45, lPabs_am_27_32 * Cnn_Pabs_am_27_32 * Cnn_Pabs_av_35_45, lPabs_am_27_32 * Cnn_Pabs_am_27_37 * Cnn_Pabs_av_35_45 },
                };
                // The default path returns here, so its absorbed-power matrix is not
                // COR-corrected; its pivot was already multiplied by 1000 above.
                return;
            }


            // A partir d'ici, le générateur a au minimum une matrice renseignée.

            // Ces deux valeurs imposées permettent de former la matrice des valeurs de température amont et aval supposé pour les tableaux
            // de performance remplis par les utilisateurs.
            ChoixTempAmont = 4;
            // Choices 4 and 5 select every axis temperature, so every cell is copied into the
            // verification matrix. The checks below then fail only for a cell that does not equal
            // itself, such as NaN.
            ChoixTempAval = 5;
            double[] Temps_Amont = ExtraireTemps_Amont(ChoixTempAmont);
            double[] Temps_Aval = ExtraireTemps_Aval(ChoixTempAval);
            if (!VerifierValeursDefauts(_TableauPerformance, _TableauGenereValTempAval, _TableauGenereValTempAmont, Temps_Aval, Temps_Amont))
                throw new Exception(string.Format("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}", Donnees.Name));

            if (!VerifierValeursDefauts(_TableauPabs, _TableauGenereValTempAval, _TableauGenereValTempAmont, Temps_Aval, Temps_Amont))
                throw new Exception(string.Format("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}", Donnees.Name));

            if (!VerifierValeursDefauts(_TableauCOR, _TableauGenereValTempAval, _TableauGenereValTempAmont, Temps_Aval, Temps_Amont))
                throw new Exception(string.Format("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}", Donnees.Name));




            // For each cell: COR 2 lowers performance by 10%, and any COR other than 1 or 2 throws
            // unless performance is zero. A zero performance or absorbed power throws anyway, so
            // every cell must be filled.
            for (int i = 0, loopTo4 = _TableauCOR.GetLength(0) - 1; i <= loopTo4; i++)
            {
                for (int j = 0, loopTo5 = _TableauCOR.GetLength(1) - 1; j <= loopTo5; j++)
                {
                    // Example: performance 3.0 with COR 2 becomes 2.7.
                    if (_TableauCOR[i, j] == 2.0)
                    {
                        _TableauPerformance[i, j] *= 0.9;
                    }
                    else if (_TableauCOR[i, j] != 1.0 && _TableauPerformance[i, j] != 0.0)
                    {
                        throw new Exception(string.Format("La valeur de la matrice COR_Fr située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, Donnees.Name));
                    }

                    if (_TableauPerformance[i, j] == 0.0)
                        throw new Exception(string.Format("La valeur de la matrice Performance_Fr située en ligne {0} et colonne {1} est nulle dans {2}. Toutes les valeurs de la matrice doivent être renseignées par des nombres positifs non nuls.", i, j, Donnees.Name));

                    if (_TableauPabs[i, j] == 0.0)
                        throw new Exception(string.Format("La valeur de la matrice Pabs_Fr située en ligne {0} et colonne {1} est nulle dans {2}. Toutes les valeurs de la matrice doivent être renseignées par des nombres positifs non nuls.", i, j, Donnees.Name));
                }
            }


            // Scaling by 1000 comes after validation, so the zero checks see raw values. The loop
            // bounds come from the axes, whose lengths match the checked 5 by 4 shape.
            for (int i = 0, loopTo6 = _TableauGenereValTempAval.Length - 1; i <= loopTo6; i++)
            {
                for (int j = 0, loopTo7 = _TableauGenereValTempAmont.Length - 1; j <= loopTo7; j++)
                    _TableauPabs[i, j] *= 1000.0;
            }

        }

        /// <summary>
        /// Extrait les températures Amont à partir d'un entier.
        /// </summary>
        /// <param name="etempAmont"></param>
        /// <returns></returns>
        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            // Each choice appends one temperature to the previous list, starting from 27; values
            // outside 1 to 4 give null.
            switch (etempAmont)
            {
                case 1:
                    return new double[] { 27 };
                case 2:
                    return new double[] { 27, 32 };
                case 3:
                    return new double[] { 27, 32, 22 };
                case 4:
                    return new double[] { 27, 32, 22, 37 };
                default:
                    return null;
            }
        }

        /// <summary>
        /// Extrait les températures Aval à partir d'un entier.
        /// </summary>
        /// <param name="etempAval"></param>
        /// <returns></returns>
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            // Same cumulative scheme starting from 35; values outside 1 to 5 give null.
            switch (etempAval)
            {
                case 1:
                    {
                        return new double[] { 35 };
                    }

                case 2:
                    {
                        return new double[] { 35, 25 };
                    }

                case 3:
                    {
                        return new double[] { 35, 25, 45 };
                    }

                case 4:
                    {
                        return new double[] { 35, 25, 45, 15 };
                    }

                case 5:
                    {
                        return new double[] { 35, 25, 45, 15, 5 };
                    }

                default:
                    {
                        return null;
                    }
            }
        }

        /// <summary>
        /// Vérifie si la matrice Matrice_Comp contient la matrice voulue par l'utilisateur
        /// en récupérant directement les temps amont et aval voulus à l'aide de valeurs
        /// entières imposées par l'utilisateur (préciser en PRD).
        /// </summary>
        /// <param name="Matrice_Comp"></param>
        /// <param name="ipVal_Temp_Aval"></param>
        /// <param name="ipVal_Temp_Amont"></param>
        /// <param name="ipTemps_Aval"></param>
        /// <param name="ipTemps_Amont"></param>
        /// <returns></returns>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {
            // Array.Sort sorts the passed arrays in place, so the caller's axis and selection
            // arrays come back in ascending order.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);
            double[,] Matrice_Verification = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];

            for (int i = 0, looploPo = ipTemps_Aval.Length - 1; i <= looploPo; i++)
            {
                // Array.IndexOf returns -1 for a selected temperature that is not on the axis, and
                // indexing with -1 throws.
                int indexVal_Temp_Aval_Comp = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0, looplopo = ipTemps_Amont.Length - 1; j <= looplopo; j++)
                {
                    int indexVal_Temp_Amont_Comp = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    // Only selected cells are copied and all others stay 0. The comparison
                    // therefore succeeds only when every unselected cell of Matrice_Comp is zero.
                    Matrice_Verification[indexVal_Temp_Aval_Comp, indexVal_Temp_Amont_Comp] = Matrice_Comp[indexVal_Temp_Aval_Comp, indexVal_Temp_Amont_Comp];
                }
            }

            return Comparer_Matrices(Matrice_Verification, Matrice_Comp);
        }

        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            // Exact element-by-element equality; different shapes give false.
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
                return false;

            for (int i = 0, loopTo = Matrice_1.GetLength(0) - 1; i <= loopTo; i++)
            {
                for (int j = 0, loopTo1 = Matrice_1.GetLength(1) - 1; j <= loopTo1; j++)
                {
                    if (Matrice_1[i, j] != Matrice_2[i, j])
                        return false;
                }
            }

            return true;
        }

        #region "interfaces"

        public int Id_Refroidi { get; set; }

        public double Pn_Gen_Fr { get; internal set; }
        public double Qrest_h_moins_1 { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Fr { get; internal set; } = new RT_Consommations_Energies();

        public List<double> parameters { get; set; }




        public double Run_Fr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {

            // The previous call's unmet demand is added to this request, so any shortfall keeps
            // carrying forward until it is met.
            ipQreq += Qrest_h_moins_1;
            // calcul rationnement

            double tauxMaxAutorise = 0.6;

            // Hot-water output minus 60% of its compressor draw, never below zero, read from the
            // statics last written by a hot-water RunPac. Example: Q_fou_Ecs 10 and
            // Q_cons_comp_Ecs 5 give 10 − 3 = 7, then multiplied by Donnees.Rdim.
            double capaciteEcsMax = Donnees.Rdim * Math.Max(0, T5_Obridex_Pkom4_Ecs.Q_fou_Ecs - tauxMaxAutorise * T5_Obridex_Pkom4_Ecs.Q_cons_comp_Ecs);

            // fin des calculs
            // Froid
            double Q_fou_gen_froid = Math.Max(0.0, ipQreq - capaciteEcsMax);

            // Example: a request of 8 with capacity 3 sends 5 to RunPacChFr and counts 3 as
            // covered by the hot-water side. With capacity 10, nothing goes to the pump and all 8
            // is counted.
            double Q_non_satisf_froid = ipQreq - Q_fou_gen_froid;
            RunPacChFr(Q_fou_gen_froid, ipTheta_aval, ipRat_puiDispo);
            Qrest_h_moins_1 = this.Qrest;// il faut enregistré le besoin non satisfait toujours pour l'heure suivante car Qrest sera supprimée dans la prochaine iteration

            // Qrest reads zero once its value has moved into Qrest_h_moins_1.
            this.Qrest = 0;
            var Q_fou = this.Q_fou;
            // The reported output adds the hot-water share to what RunPacChFr delivered.
            this.Q_fou = Q_fou + Q_non_satisf_froid;
            Q_Cef_Fr[E_Id_En_Gen.Electricite] = this.Q_cons;


            //'Calcul généraux de la puissance nominale
            Pn_Gen_Fr = _ValPabsAjuste * _ValCopOuEerAjuste * 1000.0;

            return this.Q_fou;
        }

        #endregion
    }
}
