/*
 * Models the cooling mode of a heat pump over a 5 by 4 grid whose rows are downstream temperatures
 * 5, 15, 25, 35, 45 and whose columns are upstream temperatures 22, 27, 32, 37. Initialise fills
 * the EER and absorbed-power matrices of that grid, either from one pivot value scaled by fixed
 * coefficients or from per-cell input checked against a certification matrix. Run_Fr then serves
 * each step's cooling need first from heat recovered through the static outputs that
 * T5_Obridex_Pkom4_Ecs last wrote, and hands the rest to the inherited RunPacChFr. Need left unmet
 * is carried into the next Run_Fr call.
 */
using System;
using System.Collections.Generic;
using RE2020.Extensions;

namespace RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase
{
    internal abstract class T5_Obridex_Pkom4_Froid : T5_Obridex_Pkom4_Chauffage_Froid, IMoteur_Extension, IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// EER multipliers for each downstream row relative to the pivot row at 35, which itself
        /// takes no factor.
        /// </summary>
        protected const double Cnn_EER_av_35_5 = 0.7;
        protected const double Cnn_EER_av_35_15 = 0.8;
        protected const double Cnn_EER_av_35_25 = 0.9;
        protected const double Cnn_EER_av_35_45 = 1.2;

        /// <summary>
        /// EER multipliers for each upstream column relative to the pivot column at 27, which
        /// itself takes no factor.
        /// </summary>
        protected const double Cnn_EER_am_27_22 = 0.9;
        protected const double Cnn_EER_am_27_32 = 1.075;
        protected const double Cnn_EER_am_27_37 = 0.8;

        /// <summary>
        /// Absorbed-power multipliers laid out like the EER ones, downstream rows relative to 35.
        /// </summary>
        protected const double Cnn_Pabs_av_35_5 = 0.7;
        protected const double Cnn_Pabs_av_35_15 = 0.8;
        protected const double Cnn_Pabs_av_35_25 = 0.9;
        protected const double Cnn_Pabs_av_35_45 = 1.2;

        /// <summary>
        /// Absorbed-power multipliers for upstream columns relative to 27.
        /// </summary>
        protected const double Cnn_Pabs_am_27_22 = 1.05;
        protected const double Cnn_Pabs_am_27_32 = 0.95;
        protected const double Cnn_Pabs_am_27_37 = 0.9;

        public T5_Obridex_Pkom4_Froid()
        {
            // Created here so Run_Fr can write its electricity entry on the first call.
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        /// <summary>
        /// The pivot cell is row 3 (35 downstream) and column 1 (27 upstream) of the axes set in
        /// Initialise; the default-data branch reads the input absorbed power at this cell.
        /// </summary>
        protected override int _indexPivotTav => 3;
        protected override int _indexPivotTam => 1;

        /// <summary>
        /// Grid sizes of 5 downstream rows by 4 upstream columns, matching the 5x4 checks made when
        /// the matrices are built.
        /// </summary>
        protected override int _tailleTableauIndiceTav => 5;
        protected override int _tailleTableauIndiceTam => 4;

        /// <summary>
        /// On prend les COP comme valeur Eer car les valeurs seront différentes en froid et en chauffage
        /// </summary>
        protected override double _COP_util_max => 2.7d;

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Froid;

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public virtual void Initialise()
        {
            InitialiserMatriceDepuisEntree();
            verifierEntree();
            // Input matrices are loaded and checked first; the axes must then be set in ascending
            // order before the build, because VerifierValeursDefauts maps temperatures to matrix
            // indices through them.
            _TableauGenereValTempAmont = new double[] { 22, 27, 32, 37 };
            _TableauGenereValTempAval = new double[] { 5, 15, 25, 35, 45 };
            Construire_Matrices_EER_Pabs_PAC_Air_extrait_Air_neuf();
            // The generated matrices refer to the same arrays as the built ones, not to copies.
            _TableauGenereMatricePerformances = _TableauPerformance;
            _TableauGenereMatricePuissanceAbsorbeePleineCharge = _TableauPabs;
            // Rated power from the adjusted pivot values of the base class; Run_Fr recomputes it
            // the same way on each call.
            Pn_Gen_Fr = _ValPabsAjuste * 1000 * _ValCopOuEerAjuste;
        }
#pragma warning disable
        public virtual void Termine(object sender, EventArgs e)
        {
            // Only this field is cleared; _TableauGenereMatricePuissanceAbsorbeePleineCharge still
            // refers to the same array.
            _TableauPabs = null;
        }
#pragma warning restore

        protected void Construire_Matrices_EER_Pabs_PAC_Air_extrait_Air_neuf()
        {
            // All three matrices must exist and be 5x4 in both branches, even though the default
            // branch then replaces the performance and absorbed-power ones.
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
                throw new Exception(string.Format("Au moins une matrice d'entrée en froid dans {0} n'est pas spécifiée", Donnees.Name));
            if (!(_TableauPerformance.GetLength(0) == 5))
                throw new Exception(string.Format("La matrice des performances en froid dans {0} doit comporter 5 lignes.", Donnees.Name));
            if (!(_TableauPerformance.GetLength(1) == 4))
                throw new Exception(string.Format("La matrice des performances en froid dans {0} doit comporter 4 colonnes.", Donnees.Name));
            if (!(_TableauPabs.GetLength(0) == 5))
                throw new Exception(string.Format("La matrice des puissances absorbées en froid dans {0} doit comporter 5 lignes.", Donnees.Name));
            if (!(_TableauPabs.GetLength(1) == 4))
                throw new Exception(string.Format("La matrice des puissances absorbées en froid dans {0} doit comporter 4 colonnes.", Donnees.Name));
            if (!(_TableauCOR.GetLength(0) == 5))
                throw new Exception(string.Format("La matrice des indicateurs de certification en froid dans {0} doit comporter 5 lignes.", Donnees.Name));
            if (!(_TableauCOR.GetLength(1) == 4))
                throw new Exception(string.Format("La matrice des indicateurs de certification en froid dans {0} doit comporter 4 colonnes.", Donnees.Name));

            // With no certified or measured data the whole grid is derived from one EER and one
            // absorbed power.
            if (StatutDonnee == E_Existe_Valeur_Certifiee_Mesuree.Non)
            {
                double lEer = 0;

                // A declared pivot is reduced by 20% and capped at _COP_util_max: 3.0 gives
                // min(2.4, 2.7) = 2.4, 4.0 gives 2.7, and without a declared pivot the value is
                // 0.8 × 2.7 = 2.16. With lEer = 2.4, cell [0,0] (5 downstream, 22 upstream)
                // becomes 2.4 × 0.9 × 0.7 = 1.512 and cell [3,1] stays 2.4.
                if (StatutValPivot == E_Valeur_Declaree_Defaut.Oui)
                {
                    if (Val_EerOuCop == 0)
                    {
                        throw new Exception(string.Format("La valeur 'pivot' de la matrice  des performances dans {0} est nulle", Donnees.Name));
                    }
                    lEer = Math.Min(Val_EerOuCop * 0.8, _COP_util_max);
                }
                else
                {
                    lEer = 0.8 * _COP_util_max;
                }                 

                // Performances en convention Cnn
                _TableauPerformance = new double[5, 4]
                {
                    {lEer*Cnn_EER_am_27_22*Cnn_EER_av_35_5,lEer*Cnn_EER_av_35_5,lEer*Cnn_EER_am_27_32*Cnn_EER_av_35_5,lEer*Cnn_EER_am_27_37*Cnn_EER_av_35_5 },
                    {lEer*Cnn_EER_am_27_22*Cnn_EER_av_35_15,lEer*Cnn_EER_av_35_15,lEer*Cnn_EER_am_27_32*Cnn_EER_av_35_15,lEer*Cnn_EER_am_27_37*Cnn_EER_av_35_15 },
                    {lEer*Cnn_EER_am_27_22*Cnn_EER_av_35_25,lEer*Cnn_EER_av_35_25,lEer*Cnn_EER_am_27_32*Cnn_EER_av_35_25,lEer*Cnn_EER_am_27_37*Cnn_EER_av_35_25 },
                    {lEer*Cnn_EER_am_27_22,lEer,lEer*Cnn_EER_am_27_32,lEer*Cnn_EER_am_27_37 },
                    {lEer*Cnn_EER_am_27_22*Cnn_EER_av_35_45,lEer*Cnn_EER_av_35_45,lEer*Cnn_EER_am_27_32*Cnn_EER_av_35_45,lEer*Cnn_EER_am_27_37*Cnn_EER_av_35_45 }
                };

                // Read from the input matrix before it is replaced below, so the input must hold
                // the pivot at [3,1]; it is scaled by 1000 as in the measured branch. A pivot of 2
                // gives 2000, and cell [4,3] becomes 2000 × 0.9 × 1.2 = 2160.
                var lPabsPivot = _TableauPabs[_indexPivotTav,_indexPivotTam] * 1000;

                    // Pabs en convention Cnn
                _TableauPabs = new double[5, 4]
                {
                    {lPabsPivot*Cnn_Pabs_am_27_22*Cnn_Pabs_av_35_5,lPabsPivot*Cnn_Pabs_av_35_5,
                        lPabsPivot*Cnn_Pabs_am_27_32*Cnn_Pabs_av_35_5,lPabsPivot*Cnn_Pabs_am_27_37*Cnn_Pabs_av_35_5 },
                    {lPabsPivot*Cnn_Pabs_am_27_22*Cnn_Pabs_av_35_15,lPabsPivot*Cnn_Pabs_av_35_15,
                        lPabsPivot*Cnn_Pabs_am_27_32*Cnn_Pabs_av_35_15,lPabsPivot*Cnn_Pabs_am_27_37*Cnn_Pabs_av_35_15 },
                    {lPabsPivot*Cnn_Pabs_am_27_22*Cnn_Pabs_av_35_25,lPabsPivot*Cnn_Pabs_av_35_25,
                        lPabsPivot*Cnn_Pabs_am_27_32*Cnn_Pabs_av_35_25,lPabsPivot*Cnn_Pabs_am_27_37*Cnn_Pabs_av_35_25 },
                    {lPabsPivot*Cnn_Pabs_am_27_22,lPabsPivot,
                        lPabsPivot*Cnn_Pabs_am_27_32,Cnn_Pabs_am_27_37*lPabsPivot },
                    {lPabsPivot*Cnn_Pabs_am_27_22*Cnn_Pabs_av_35_45,lPabsPivot*Cnn_Pabs_av_35_45,
                        lPabsPivot*Cnn_Pabs_am_27_32*Cnn_Pabs_av_35_45,lPabsPivot*Cnn_Pabs_am_27_37*Cnn_Pabs_av_35_45 },
                };

            }
            else
            {
                // Choices 4 and 5 select every upstream and downstream temperature, so each
                // reduced list holds the full axis.
                ChoixTempAmont = 4;
                ChoixTempAval = 5;

                double[] Temperature_Amont_Reduite = ExtraireTemps_Amont(ChoixTempAmont);
                double[] Temperature_Aval_Reduite = ExtraireTemps_Aval(ChoixTempAval);

                // Because the lists are full, every cell is copied into the comparison matrix and
                // compared with itself.
                if (!VerifierValeursDefauts(_TableauPerformance,_TableauGenereValTempAval,_TableauGenereValTempAmont, Temperature_Aval_Reduite, Temperature_Amont_Reduite))
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}",Donnees.Name));
                if (!VerifierValeursDefauts(_TableauPabs, _TableauGenereValTempAval, _TableauGenereValTempAmont, Temperature_Aval_Reduite, Temperature_Amont_Reduite))
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}", Donnees.Name));
                if (!VerifierValeursDefauts(_TableauCOR, _TableauGenereValTempAval, _TableauGenereValTempAmont, Temperature_Aval_Reduite, Temperature_Amont_Reduite))
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}", Donnees.Name));

                for (int i = 0; i < _TableauPabs.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauPabs.GetLength(1); j++)
                    {
                        _TableauPabs[i, j] = _TableauPabs[i, j];// On garde la valeur du fichier
                    }
                }
                for (int i = 0; i < _TableauPerformance.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauPerformance.GetLength(1); j++)
                    {
                        _TableauPerformance[i, j] = _TableauPerformance[i, j];// On garde la valeur du fichier
                    }

                }
                for (int i = 0; i < _TableauCOR.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauCOR.GetLength(1); j++)
                    {
                        // COR flags each cell: 2 lowers its EER by 10% (3.0 becomes 2.7), 1 leaves
                        // it as is, and any other value throws unless the EER cell is zero, which
                        // the next check rejects anyway.
                        if (_TableauCOR[i, j] == 2) _TableauPerformance[i, j] = _TableauPerformance[i, j] * 0.9;
                        else if (_TableauCOR[i, j] != 1 && _TableauPerformance[i, j] != 0) throw new Exception(string.Format("La valeur de la matrice COR_Fr située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, Donnees.Name));
                        
                        // Every EER and absorbed-power cell must be non-zero; a zero cell stops
                        // initialisation and reports its row and column.
                        if(_TableauPerformance[i, j] == 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice Performance_Fr située en ligne {0} et colonne {1} est nulle dans {2}. Toutes les valeurs de la matrice doivent être renseignées par des nombres positifs non nuls."
                            , i, j, Donnees.Name));
                        }

                        if (_TableauPabs[i, j] == 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice Pabs_Fr située en ligne {0} et colonne {1} est nulle dans {2}. Toutes les valeurs de la matrice doivent être renseignées par des nombres positifs non nuls."
                                         , i, j, Donnees.Name));
                        }
                    }
                }

                // Loop bounds come from the axes (5 and 4) and so match the matrix dimensions;
                // every absorbed-power cell is multiplied by 1000, like the pivot in the default
                // branch.
                for (int i = 0; i < _TableauGenereValTempAval.Length; i++)
                {
                    for (int j = 0; j < _TableauGenereValTempAmont.Length; j++)
                    {
                        _TableauPabs[i, j] = _TableauPabs[i, j] * 1000;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the first n downstream temperatures in the order 35, 25, 45, 15, 5 for n from 1
        /// to 5, and null for any other n.
        /// </summary>
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            if (etempAval == 1) return new double[] { 35 };
            else if (etempAval == 2) return new double[] { 35, 25 };
            else if (etempAval == 3) return new double[] { 35, 25, 45 };
            else if (etempAval == 4) return new double[] { 35, 25, 45, 15 };
            else if (etempAval == 5) return new double[] { 35, 25, 45, 15, 5 };
            else return null;
        }

        /// <summary>
        /// Returns the first n upstream temperatures in the order 27, 32, 22, 37 for n from 1 to 4,
        /// and null otherwise.
        /// </summary>
        public double[] ExtraireTemps_Amont(int etempAmont)
        {

            if (etempAmont == 1) return new double[] { 27 };
            else if (etempAmont == 2) return new double[] { 27, 32 };
            else if (etempAmont == 3) return new double[] { 27, 32, 22 };
            else if (etempAmont == 4) return new double[] { 27, 32, 22, 37 };
            else return null;
        }
#pragma warning disable
        /// <summary>
        /// Checks that a matrix holds zero outside the cells chosen by the reduced temperature
        /// lists: those cells are copied into an otherwise zero matrix, which must then equal the
        /// original.
        /// </summary>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {

            // Sorting works in place, so the caller's arrays are left in ascending order, and
            // matrix rows and columns are indexed by position in the sorted full axes.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);
            double[,] Matrice_Comp2 = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                // Each reduced temperature must appear in the full axis; otherwise IndexOf returns
                // -1 and the matrix access throws.
                int ii = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int jj = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    Matrice_Comp2[ii, jj] = Matrice_Comp[ii, jj];
                }
            }
            return Comparer_Matrices(Matrice_Comp2, Matrice_Comp);
        }
#pragma warning restore
        /// <summary>
        /// Equal only when both dimensions match and every cell compares equal with ==.
        /// </summary>
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1)) return false;
            for (int i = 0; i < Matrice_1.GetLength(0); i++)
            {
                for (int j = 0; j < Matrice_1.GetLength(1); j++)
                {
                    if (Matrice_1[i, j] != Matrice_2[i, j]) return false;
                }
            }
            return true;
        }

        public int Id_Refroidi { get; set; }
        public double Pn_Gen_Fr { get; internal set; }
        /// <summary>
        /// Cooling need left unmet by the previous Run_Fr call; it starts at 0 and is added to the
        /// next request.
        /// </summary>
        public double Qrest_h_moins_1 { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Fr { get; internal set; }
        public List<double> parameters { get; set; }

        public double Run_Fr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            // The carried-over remainder is added before recovery, so it is served first by
            // recovered heat on the next step.
            ipQreq += Qrest_h_moins_1;
            double lPartCompresseur = 0.6;
            // Depends on the ECS step having run for the same time step. With Rdim = 1, Q_fou_Ecs
            // = 10 and Q_cons_comp_Ecs = 5 the recovery is 10 − 0.6 × 5 = 7, and it never goes
            // below 0.
            double lQ_recup_Ecs = Donnees.Rdim * Math.Max(0, T5_Obridex_Pkom4_Ecs.Q_fou_Ecs - lPartCompresseur * T5_Obridex_Pkom4_Ecs.Q_cons_comp_Ecs);
            // With a request of 12 the heat pump gets 5 and recovery supplies 7; with a request of
            // 4 the heat pump gets 0 and recovery supplies only the 4 needed.
            double lQreq_Pac = Math.Max(0, ipQreq - lQ_recup_Ecs);
            double lQfou_recup = ipQreq - lQreq_Pac;
            RunPacChFr(lQreq_Pac, ipTheta_aval, ipRat_puiDispo);
            // The remainder moves to the next call and this step's Qrest is reset to 0, so the
            // unmet need appears once, in the next request.
            Qrest_h_moins_1 = Qrest;
            Qrest = 0;
            double lQ_fou_Pac = Q_fou;
            // Delivered cooling adds the recovered part to the heat pump's own output, while the
            // electricity entry takes only Q_cons, so recovery adds no consumption here.
            Q_fou = lQ_fou_Pac + lQfou_recup;
            Q_Cef_Fr[E_Id_En_Gen.Electricite] = Q_cons;
            Pn_Gen_Fr = _ValPabsAjuste * _ValCopOuEerAjuste * 1000;
            return Q_fou;
        }
    }
}
