/*
 * Models a CO2 heat pump that heats domestic hot water. Initialise turns the declared or default
 * data in _Data into part-load parameters and two 5×5 tables, one for COP and one for absorbed
 * power. Table rows follow downstream temperatures (2, 10, 15, 20, 26) and columns follow upstream
 * temperatures (-7, 2, 7, 20, 35). Initialise must run before Run_Ecs, which reads mTaux,
 * mLRContmin, mCCP_LRContmin and both tables. Each Run_Ecs call interpolates the tables, caps
 * demand at full-load output, computes electric input with a continuous or an on/off part-load
 * formula and writes the exported properties. Init_OnNewHour only checks the upstream source.
 */
using System;
using System.Linq;
using System.Threading;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Classe représentant le moteur de PAC CO2 pour l'ECS
    /// </summary>
    internal class PAC_CO2_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_ECS
    {
        #region Implémentation de l'interface IMoteur_Service_ECS

        public int Id_Parent_Production_Stockage { get; set; }

        private PAC_CO2_Data _Data;

        /// <summary>
        /// Assigning any other NORBEMEX_Data_Generateur throws InvalidCastException. All
        /// calculations read the CO2-specific fields through _Data.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get { return _Data; } set => _Data = (PAC_CO2_Data)value; }

        /// <summary>
        /// Fixed value: all consumption computed by this engine is booked as electricity.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen
        {
            get { return E_Id_En_Gen.Electricite; }
        }


        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Q_cons { get; internal set; }

        public double Q_fou { get; set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }
        public double Phi_Rejet { get; internal set; }
        /// <summary>
        /// Only its air type is read, in Init_OnNewHour.
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }

        /// <summary>
        /// Upstream temperature, used as the column coordinate of the tables in Run_Ecs.
        /// </summary>
        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        /// <summary>
        /// COP_pc, Pabs_pc and Qreq_act hold the interpolated COP, the interpolated absorbed power
        /// and the per-unit demand of the last Run_Ecs call, and are overwritten on every call.
        /// </summary>
        public double COP_pc;
        public double Pabs_pc;
        public double Qreq_act;

        #endregion

        #region Implémentation de l'interface IMoteur_Service_ECS
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        public double Qprelec { get; internal set; }
        public double Qrest { get; internal set; }
        public double Taux_Charge { get; internal set; }


        #endregion

        #region Implémentation de l'interface IMoteur_Service_ECS
        public ISortieMoteur<RT_Mois> IMOIS { get; set; }

        public ISortieMoteur<int> Heure_Legal { get; set; }

        public int IdEcs_Seul { get; set; }

        public double Pn_Gen_Ecs { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
        public double R_fonctecs { get; internal set; }

        public double[] TableauValTempAmont { get; private set; }
        public double[] TableauValTempAval { get; private set; }

        public double[,] TableauPerformance { get; private set; }

        public double[,] TableauPabs { get; private set; }

        /// <summary>
        /// mTaux, mLRContmin and mCCP_LRContmin are set by Initialise and read by every Run_Ecs
        /// call.
        /// </summary>
        public double mTaux { get; private set; }

        public double mLRContmin { get; private set; }
        public double mCCP_LRContmin { get; private set; }

        /// <summary>
        /// Caps the default-path pivot COP when Val_Cop is declared; when it is not declared, the
        /// pivot becomes 2.2 × 0.8 = 1.76.
        /// </summary>
        protected const double Val_util_max = 2.2;
        public int IdGnr_ecs_saisonnier { get; set; }
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #endregion

        /// <summary>
        /// Raw matrices as entered, before completion; Construire_Matrices_COP_Pabs derives the
        /// public tables from them. On the measured path they are parsed only while null, so a
        /// second Initialise reuses the first parse.
        /// </summary>
        protected double[,] _TableauPabs;
        protected double[,] _TableauPerformance;
        protected double[,] _TableauCOR;


        public void Termine(object sender, EventArgs e)
        {
        }
        internal RE2020.Core.Engine.COMETH_ClimatDuProjetCourant mClimat;

        /// <summary>
        /// The climate is fetched with the constructing thread's id, so Run_Ecs reads that thread's
        /// climate, whichever thread calls it later.
        /// </summary>
        public PAC_CO2_Moteur()
        {
            IMOIS = new SortieMoteur<RT_Mois>();
            Heure_Legal = new SortieMoteur<int>();
            Q_Cef_Ecs = new RT_Consommations_Energies();
            managedThreadId = Thread.CurrentThread.ManagedThreadId;
            mClimat = COMETH_PoolDeClimat.get_Climat(managedThreadId);
        }

        ~PAC_CO2_Moteur()
        {
            Q_Cef_Ecs = null;

        }

        /// <summary>
        /// An Id_Source_Amont of 0 means nothing is connected and throws. Source_Amont must be set,
        /// otherwise reading its air type throws NullReferenceException, and it must be outdoor
        /// air.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            //Vérif la valeur de la source amont 

            if (_Data.Id_Source_Amont == 0)
                throw new Exception($"Une source amont de type Air Extérieur doit être connectée à {_Data.Name}");

            if (Source_Amont.Idamont_Air_Type != RT_Types_Source_Amont_Air.Air_Exterieur)
                throw new Exception($"Type de source amont non valide dans {_Data.Name}, voulu={RT_Types_Source_Amont_Air.Air_Exterieur}");
        }


        /// <summary>
        /// Order matters: matrices are read, then validated. The axes are assigned before
        /// Construire_Matrices_COP_Pabs, whose checks and fill loops use them. The public 5×5
        /// tables are allocated fresh so that the measured path can copy into them.
        /// </summary>
        public void Initialise()
        {
            // Standby rate: 0.02 by default, justified value raised by 10% (Cnn_COP_av_15_10 =
            // 1.1), certified value used as is. For example, a justified Taux of 0.03 gives 0.033.
            // Run_Ecs multiplies it by the pivot absorbed power.
            switch (_Data.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    mTaux = 0.02;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux = _Data.Taux * Cnn_COP_av_15_10;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux = _Data.Taux;
                    break;
                default:
                    throw new Exception($"Valeur de Statut_Taux dans {_Data.Name} non prise en charge");
            }

            // Both values stay 1 unless the compressor is declared to run in continuous mode.
            // Run_Ecs uses its continuous formula only in that declared continuous case.
            switch (_Data.Statut_Fonct_Part)
            {
                case E_Valeur_Declaree_Defaut_CO2.Valeur_Declaree:
                    switch (_Data.Fonctionnement_Compresseur)
                    {
                        case E_Fonctionnement_Compresseur_CO2.Fonctionnement_mode_continu_compresseur:
                            switch (_Data.Statut_Fonctionnement_Continu)
                            {
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin = _Data.LRContmin;
                                    mCCP_LRContmin = _Data.CCP_LRcontmin;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    // Justified values are penalised: the minimum ratio rises by
                                    // 0.05 and the correction is multiplied by 0.9. For example,
                                    // 0.3 and 1.2 become 0.35 and 1.08.
                                    mLRContmin = _Data.LRContmin + 0.05;
                                    mCCP_LRContmin = _Data.CCP_LRcontmin * Cnn_COP_av_15_20;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                                    // Default continuous operation: below 40% of full output
                                    // Run_Ecs falls back to the on/off formula, and no COP
                                    // correction is applied.
                                    mLRContmin = 0.4;
                                    mCCP_LRContmin = 1;
                                    break;
                                default:
                                    throw new Exception($"Valeur de Statut_Fonctionnement_Continu dans {_Data.Name} non prise en charge");
                            }
                            break;
                        case E_Fonctionnement_Compresseur_CO2.Fonctionnement_cycle_marche_arret_compresseur:
                            mLRContmin = 1;
                            mCCP_LRContmin = 1;
                            break;
                        default:
                            throw new Exception($"Valeur de Fonctionnement_Compresseur dans {_Data.Name} non prise en charge");
                    }
                    break;
                case E_Valeur_Declaree_Defaut_CO2.Valeur_Par_Defaut:
                    mLRContmin = 1;
                    mCCP_LRContmin = 1;
                    break;
                default:
                    throw new Exception($"Valeur de Statut_Fonct_Part dans {_Data.Name} non prise en charge");
            }
            InitialiserMatriceDepuisEntree();
            VerifierEntree();

            // Ascending axes, as PointInterpolationTheta requires. Columns are upstream and rows
            // downstream, so index [2,2] is the upstream 7 / downstream 15 pivot.
            TableauValTempAmont = new double[] { -7, 2, 7, 20, 35 };
            TableauValTempAval = new double[] { 2, 10, 15, 20, 26 };

            TableauPerformance = new double[5, 5];
            TableauPabs = new double[5, 5];

            Construire_Matrices_COP_Pabs();
        }


        /// <summary>
        /// Exécution du moteur de calcul
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double Rdim;
            double Ratio_String;

            double Rendement_Dynamique;
            double sous_indicateur_de_certification;

            double vQ_Cef_Ecs, vR_fonctecs, vQfou, vQprelec, vQrest, vTaux_Charge, vWaux_Pro, vPhi_Rejet;



            // This local hides the property of the same name. The climate water temperature serves
            // as the downstream (row) coordinate of the tables.
            double Theta_amb =  mClimat.Teau.Valeur;

            
            // Demand is divided by _Data.Rdim here and every energy output is multiplied back by
            // it below, so the formulas work on one Rdim-th of the demand.
            Qreq_act = aQreq / _Data.Rdim;

            COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, Theta_amont, Theta_amb);

            Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, Theta_amont, Theta_amb);

            // Full-load heat output is absorbed power times COP, for example 2000 × 2.2 = 4400.
            var picPabs = Pabs_pc * COP_pc;

            // Demand above full-load output is not served; the excess goes to Qrest.
            var Pulse_tot = Math.Min(Qreq_act, picPabs);

            var Pulse_rest = Qreq_act - Pulse_tot;
           
            // Output threshold for the continuous formula; with mLRContmin = 1 it equals the
            // full-load output.
            var Pabsmin = mLRContmin * picPabs;

            // Load ratio, at most 1 because Pulse_tot is capped at picPabs.
            var PcTaux_tot = Pulse_tot / picPabs;

            var temperature_pc_taux_total = Pulse_tot / Pabsmin;

            var temperature_eau_aval_15 = TableauPabs[2, 2];

            // Standby consumption is mTaux times the pivot absorbed power, for example 0.02 × 2000
            // = 40. It is added at any load, so a zero demand still consumes it in the on/off
            // branch.
            var PcTaux_restant = mTaux * temperature_eau_aval_15;

            var picPabs_value = Pabs_pc - PcTaux_restant;

            // With mLRContmin = mCCP_LRContmin = 1 this reduces to (Pabs_pc − PcTaux_restant) /
            // (Pabs_pc − PcTaux_restant) = 1, so the on/off branch then gets no correction.
            var delta = mLRContmin * picPabs_value * mCCP_LRContmin / (mLRContmin * Pabs_pc - mCCP_LRContmin * PcTaux_restant);

            var ratio_PpicPabs_value = picPabs / picPabs_value;

            var rpicPabs = ratio_PpicPabs_value * delta;



            // The continuous formula applies only to a declared continuous compressor running at
            // or above Pabsmin. Every other case, including demand below Pabsmin, takes the on/off
            // branch.
            if (_Data.Statut_Fonct_Part == E_Valeur_Declaree_Defaut_CO2.Valeur_Declaree && _Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_CO2.Fonctionnement_mode_continu_compresseur && Pulse_tot >= Pabsmin)
            {
                // At full load (PcTaux_tot = 1) this equals ratio_PpicPabs_value, so
                // Rendement_Dynamique = Pabs_pc − PcTaux_restant and Eta_tot returns to Pabs_pc.
                // The divisor 1 − mLRContmin is 0.6 for the default ratio 0.4.
                var temperature_pc_restant = ratio_PpicPabs_value * (1 + (delta - 1) * ((1 - PcTaux_tot) / (1 - mLRContmin)));
                Rendement_Dynamique = Pulse_tot / temperature_pc_restant;
                sous_indicateur_de_certification = 0;

            }
            else
            {
                // Trace with defaults, COP 2.2, Pabs 2000 and demand 3000: picPabs is 4400,
                // PcTaux_tot 0.682, delta 1, rpicPabs 4400/1960 = 2.245 and angle_rot 1960. Then
                // Rendement_Dynamique is 1960 × 0.682 ≈ 1336 and the extra term ≈ 8.2, so Eta_tot
                // ≈ 1336 + 40 + 8.2 ≈ 1385.
                var angle_rot = Pabsmin / rpicPabs;
                Rendement_Dynamique = angle_rot * (1 - ((mLRContmin - PcTaux_tot) / mLRContmin));
                var qrate = 0.5;
                var qgain = 26;
                // The extra term is 0 when Pulse_tot is 0 or equals Pabsmin and peaks halfway
                // between them, so at full load with mLRContmin = 1 the total is again Pabs_pc.
                sous_indicateur_de_certification = angle_rot * ((qrate * temperature_pc_taux_total * (1 - temperature_pc_taux_total)) / qgain);
            }


            // Total electric input per unit: load-dependent part, standby part and the on/off
            // extra term.
            var Eta_tot = Rendement_Dynamique + PcTaux_restant + sous_indicateur_de_certification;
            var taux_total_avec_fonctionnement = Pulse_tot / Eta_tot;



            //Determiner les sorties effectives
            Rdim = Eta_tot * _Data.Rdim;
            Ratio_String = Pulse_tot / picPabs;
            

            // Consumption is reported as Eta_tot × Rdim, delivered heat as Pulse_tot × Rdim and
            // unmet demand as Pulse_rest × Rdim. R_fonctecs and Taux_Charge both carry the load
            // ratio.
            vQ_Cef_Ecs = Rdim;
            vR_fonctecs = PcTaux_tot;
            vQfou = Pulse_tot * _Data.Rdim;
            vQprelec = 0;
            vQrest = Pulse_rest * _Data.Rdim;
            vTaux_Charge = Ratio_String;
            vWaux_Pro = 0;
            vPhi_Rejet = Math.Min(0, Eta_tot - Pulse_tot) * _Data.Rdim;
            // Nominal power uses the pivot cells only, pivot absorbed power times pivot COP, so it
            // does not depend on this hour's temperatures.
            Pn_Gen_Ecs = TableauPabs[2, 2] * TableauPerformance[2, 2];


            //Ecriture dans les variables exportées
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = vQ_Cef_Ecs;
            R_fonctecs = vR_fonctecs;
            Phi_vc = 0;
            // Q_cons mirrors the electric consumption, and Pmax is set to the heat delivered in
            // this call, which is also the return value.
            Q_cons = vQ_Cef_Ecs;
            Q_fou = vQfou;
            Qprelec = vQprelec;
            Qrest = vQrest;
            Taux_Charge = vTaux_Charge;
            Waux_Pro = vWaux_Pro;
            Phi_Rejet = vPhi_Rejet;
            Pmax = vQfou;

            return vQfou;
        }



        /// <summary>
        /// Bilinear interpolation with the row taken from the downstream axis and the column from
        /// the upstream axis, weights (1 − C) and C per axis. For example, upstream 10 lies between
        /// 7 and 20 with C = 3/13 ≈ 0.23, giving 77% of column 2 and 23% of column 3. Outside an
        /// axis both indices clamp to its edge.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            var PtTemp_Amont = new PointInterpolationTheta(TableauValTempAmont, ipTheta_Amont);
            var PtTemp_Aval = new PointInterpolationTheta(TableauValTempAval, ipTheta_Aval);

            return (1 - PtTemp_Amont.C) * (1 - PtTemp_Aval.C) * ipMatriceAvalAmont[PtTemp_Aval.I1, PtTemp_Amont.I1] +
                   PtTemp_Amont.C * (1 - PtTemp_Aval.C) * ipMatriceAvalAmont[PtTemp_Aval.I1, PtTemp_Amont.I2] +
                   PtTemp_Aval.C * (1 - PtTemp_Amont.C) * ipMatriceAvalAmont[PtTemp_Aval.I2, PtTemp_Amont.I1] +
                   PtTemp_Amont.C * PtTemp_Aval.C * ipMatriceAvalAmont[PtTemp_Aval.I2, PtTemp_Amont.I2];
        }

        /// <summary>
        /// Lecture d'une matrice saisie sous forme de texte (lignes séparées par ';', valeurs par ' ')
        /// </summary>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            // Initialisation du tableau 2D pour stocker les valeurs
            T[,] lTableauValeur;

            // Null or empty text yields null, which VerifierEntree then rejects.
            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                // Division du texte en lignes
                var lLignesSupplementaires = ipMatriceTexte.Split(';');

                // Détermination du nombre de lignes et de colonnes
                int lNombreLignes = lLignesSupplementaires.Length;
                // The column count comes from the first row: a shorter later row keeps trailing
                // zeros and a longer one throws IndexOutOfRangeException. Splitting is on single
                // spaces, so a double space yields an empty entry that converts to 0 and shifts
                // what follows. For example, "1 2;3 4" gives {{1,2},{3,4}}.
                int lNombreColonnes = lLignesSupplementaires[0].Trim().Split(' ').Length;

                // Initialisation du tableau 2D avec les dimensions appropriées
                lTableauValeur = new T[lNombreLignes, lNombreColonnes];

                // Remplissage du tableau 2D
                for (int lCptLigne = 0; lCptLigne < lLignesSupplementaires.Length; lCptLigne++)
                {
                    var lValeursSupplementaires = lLignesSupplementaires[lCptLigne].Trim().Split(' ');
                    for (int lCptColonne = 0; lCptColonne < lValeursSupplementaires.Length; lCptColonne++)
                    {
                        lTableauValeur[lCptLigne, lCptColonne] = ConvertirChaine<T>(lValeursSupplementaires[lCptColonne]);
                    }
                }
            }
            else
            {
                lTableauValeur = null;
            }

            return lTableauValeur;
        }

        /// <summary>
        /// Conversion d'une valeur texte en double ou en entier
        /// </summary>
        private T ConvertirChaine<T>(string ipChaine)
        {
            // Conversion appropriée pour double ou int
            if (typeof(T) == typeof(double))
            {
                double lResultatDouble;
                // Parsing tries the invariant culture with ',' read as '.', then with '.' swapped for ',', then the
                // reverse, so either decimal separator is accepted. Text that still fails becomes
                // 0 without any error.
                if (!double.TryParse(ipChaine.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out lResultatDouble))
                {
                    if (!double.TryParse(ipChaine.Replace('.', ','), out lResultatDouble))
                    {
                        if (!double.TryParse(ipChaine.Replace(',', '.'), out lResultatDouble))
                        {
                            lResultatDouble = 0;
                        }
                    }
                }
                return (T)(object)lResultatDouble;
            }
            else if (typeof(T) == typeof(int))
            {
                int lResultatInt;
                // Integers parse with the current culture; failure gives 0.
                if (!int.TryParse(ipChaine, out lResultatInt))
                {
                    lResultatInt = 0;
                }
                return (T)(object)lResultatInt;
            }
            else
            {
                // Any other type gets its default value.
                return default(T);
            }
        }


        #region Initialisation calcul



        protected void InitialiserMatriceDepuisEntree()
        {

            // Without certified or measured data only the pivot cells are set: absorbed power as
            // Val_Pabs × 1000, and COP as Val_Cop × 0.8 capped at 2.2, or 1.76 when undeclared.
            // For example, Val_Pabs 2 and Val_Cop 3 give 2000 and min(2.4, 2.2) = 2.2. COR stays
            // all zero, which VerifierEntree accepts since it checks shape only.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                //Init avec valeurs forfaitaires
                _TableauPabs = new double[5, 5];
                // A positive pivot keeps every absorbed power derived from it positive on this
                // path.
                if (_Data.Val_Pabs <= 0)
                    throw new Exception($"La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {_Data.Name}, la valeur doit être positive non nulle");
                _TableauPabs[2, 2] = _Data.Val_Pabs * 1000;

                _TableauPerformance = new double[5, 5];

                if (_Data.Statut_Val_Pivot == E_Valeur_Declaree_Defaut_CO2.Valeur_Declaree)
                {
                    if (_Data.Val_Cop <= 0)
                        throw new Exception($"La valeur Val_Cop de la matrice des performances (COP) est nulle dans {_Data.Name}, la valeur doit être positive non nulle");
                    _TableauPerformance[2, 2] = Math.Min(_Data.Val_Cop * Cnn_COP_am_7_2, Val_util_max); ;
                }
                else
                {
                    _TableauPerformance[2, 2] = Val_util_max * Cnn_COP_am_7_2;
                }

                _TableauCOR = new double[5, 5];
            }
            else
            {
                // Parsing happens only while the field is null, so matrices read by an earlier
                // call are kept.
                if (_TableauPabs == null) //Si la matrice Pabs n'a pas déjà été construite
                {
                    _TableauPabs = LireMatriceTexte<double>(_Data.Pabs);
                    // Pivot-only declaration (upstream 7, downstream 15): every other cell is
                    // forced to 0, so the check of declared cells passes and the fill step
                    // rebuilds those cells from the pivot.
                    if (_Data.Theta_Amont == E_Temperatures_Amont.Sept_celsius && _Data.Theta_Aval == E_Temperatures_Aval.Quinze_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs);
                    }
                }

                if (_TableauPerformance == null)
                {
                    _TableauPerformance = LireMatriceTexte<double>(_Data.Performance);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.Sept_celsius && _Data.Theta_Aval == E_Temperatures_Aval.Quinze_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance);
                    }
                }

                if (_TableauCOR == null)
                {
                    _TableauCOR = LireMatriceTexte<double>(_Data.COR);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.Sept_celsius && _Data.Theta_Aval == E_Temperatures_Aval.Quinze_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR);
                    }
                }

            }
        }
        /// <summary>
        /// Zeroes every cell except [2,2]; the 5×5 shape is checked afterwards by VerifierEntree.
        /// </summary>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            for (int i = 0; i < iopMatrice.GetLength(0); i++)
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j++)
                {
                    if (i != 2 || j != 2)
                    {
                        iopMatrice[i, j] = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Runs after the matrices are read. All three must exist and be 5×5, and on the measured
        /// path both temperature flags must be non-zero because Construire_Matrices_COP_Pabs turns
        /// them into temperature lists.
        /// </summary>
        protected void VerifierEntree()
        {
            // Vérification des valeurs saisi dans l'interface utilisateur
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
                throw new Exception($"Au moins une matrice d'entrée dans {_Data.Name} n'est pas spécifiée");

            if (_TableauPerformance.GetLength(0) != 5)
                throw new Exception($"La matrice des performances dans {_Data.Name} doit comporter 5 lignes.");

            if (_TableauPerformance.GetLength(1) != 5)
                throw new Exception($"La matrice des performances dans {_Data.Name} doit comporter 5 colonnes.");

            if (_TableauPabs.GetLength(0) != 5)
                throw new Exception($"La matrice des puissances absorbées dans {_Data.Name} doit comporter 5 lignes.");

            if (_TableauPabs.GetLength(1) != 5)
                throw new Exception($"La matrice des puissances absorbées dans {_Data.Name} doit comporter 5 colonnes.");

            if (_TableauCOR.GetLength(0) != 5)
                throw new Exception($"La matrice des indicateurs de certification dans {_Data.Name} doit comporter 5 lignes.");

            if (_TableauCOR.GetLength(1) != 5)
                throw new Exception($"La matrice des indicateurs de certification dans {_Data.Name} doit comporter 5 colonnes.");

            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Val_Perf_Certifiee_ou_Mesuree && (_Data.Theta_Amont == 0 || _Data.Theta_Aval == 0))
                throw new Exception($"Une des balises Theta_Amont ou Theta_Aval dans {_Data.Name} n'est pas spécifiée");
        }


        protected void Construire_Matrices_COP_Pabs()
        {
            // Default path: each cell is pivot × the upstream coefficient of its column × the
            // downstream coefficient of its row. For example, COP at upstream −7 and downstream 2
            // is 2.2 × 0.5 × 1.26 = 1.386. Row 2 and column 2 take no coefficient.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                double Val_cop = _TableauPerformance[2, 2];
                TableauPerformance = new double[,]
                   {
                    {Val_cop * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_2, Val_cop * Cnn_COP_am_7_2 * Cnn_COP_av_15_2, Val_cop * Cnn_COP_av_15_2, Val_cop * Cnn_COP_am_7_20 * Cnn_COP_av_15_2, Val_cop * Cnn_COP_am_7_35 * Cnn_COP_av_15_2},
                    {Val_cop * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_10, Val_cop * Cnn_COP_am_7_2 * Cnn_COP_av_15_10, Val_cop * Cnn_COP_av_15_10, Val_cop * Cnn_COP_am_7_20 * Cnn_COP_av_15_10, Val_cop * Cnn_COP_am_7_35 * Cnn_COP_av_15_10},
                    {Val_cop * Cnn_COP_am_7_moins7, Val_cop * Cnn_COP_am_7_2, Val_cop, Val_cop * Cnn_COP_am_7_20, Val_cop * Cnn_COP_am_7_35},
                    {Val_cop * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_20, Val_cop * Cnn_COP_am_7_2 * Cnn_COP_av_15_20, Val_cop * Cnn_COP_av_15_20, Val_cop * Cnn_COP_am_7_20 * Cnn_COP_av_15_20, Val_cop * Cnn_COP_am_7_35 * Cnn_COP_av_15_20},
                    {Val_cop * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_26, Val_cop * Cnn_COP_am_7_2 * Cnn_COP_av_15_26, Val_cop * Cnn_COP_av_15_26, Val_cop * Cnn_COP_am_7_20 * Cnn_COP_av_15_26, Val_cop * Cnn_COP_am_7_35 * Cnn_COP_av_15_26}
                   };

                double Val_pab = _TableauPabs[2, 2];
                TableauPabs = new double[,]
                   {
                     {Val_pab * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_2, Val_pab * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_2, Val_pab * Cnn_Pabs_av_15_2, Val_pab * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_2, Val_pab * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_2},
                     {Val_pab * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_10, Val_pab * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_10, Val_pab * Cnn_Pabs_av_15_10, Val_pab * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_10, Val_pab * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_10},
                     {Val_pab * Cnn_Pabs_am_7_moins7, Val_pab * Cnn_Pabs_am_7_2, Val_pab, Val_pab * Cnn_Pabs_am_7_20, Val_pab * Cnn_Pabs_am_7_35},
                     {Val_pab * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_20, Val_pab * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_20, Val_pab * Cnn_Pabs_av_15_20, Val_pab * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_20, Val_pab * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_20},
                     {Val_pab * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_26, Val_pab * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_26, Val_pab * Cnn_Pabs_av_15_26, Val_pab * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_26, Val_pab * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_26}
                   };
            }
            else
            {
                // Flag values 1 to 5 select growing temperature lists. Any other value gives null,
                // which makes Array.Sort in VerifierValeursDefauts throw ArgumentNullException.
                var TempAmont = ExtraireTemps_Amont((int)_Data.Theta_Amont);
                var TempAval = ExtraireTemps_Aval((int)_Data.Theta_Aval);

                // Vérification des valeurs par défaut
                if (!VerifierValeursDefauts(_TableauPerformance, TableauValTempAval, TableauValTempAmont, TempAval, TempAmont))
                {
                    throw new Exception($"Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {_Data.Name}");
                }

                if (!VerifierValeursDefauts(_TableauPabs, TableauValTempAval, TableauValTempAmont, TempAval, TempAmont))
                {
                    throw new Exception($"Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {_Data.Name}");
                }

                if (!VerifierValeursDefauts(_TableauCOR, TableauValTempAval, TableauValTempAmont, TempAval, TempAmont))
                {
                    throw new Exception($"Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {_Data.Name}");
                }

                // Transfert des valeurs dans les matrices
                for (int i = 0; i < TableauPabs.GetLength(0); i++)
                {
                    for (int j = 0; j < TableauPabs.GetLength(1); j++)
                    {
                        // Copied into the 5×5 arrays allocated by Initialise; VerifierEntree has
                        // already ensured matching sizes.
                        TableauPabs[i, j] = _TableauPabs[i, j];
                    }
                }

                for (int i = 0; i < _TableauPerformance.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauPerformance.GetLength(1); j++)
                    {
                        TableauPerformance[i, j] = _TableauPerformance[i, j];
                    }
                }

                for (int i = 0; i < _TableauCOR.GetLength(0); i++)
                {
                    for (int j = 0; j < _TableauCOR.GetLength(1); j++)
                    {
                        // COR tags each COP cell: 2 applies a 0.9 factor and 1 keeps the value.
                        // Any other tag throws only where the COP is non-zero, so empty cells with
                        // COR 0 pass.
                        if (_TableauCOR[i, j] == 2)
                        {
                            TableauPerformance[i, j] = TableauPerformance[i, j] * Cnn_COP_av_15_20;
                        }
                        else if (_TableauCOR[i, j] != 1 && TableauPerformance[i, j] != 0)
                        {
                            throw new Exception($"La valeur de la matrice COR située en ligne {i} et colonne {j} doit valoir 1 ou 2 dans {_Data.Name}");
                        }
                    }
                }

                // Répartition des valeurs principales de température
                if (TableauPerformance[0, 2] == 0) TableauPerformance[0, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_2;
                // Column 2 is completed from the pivot first, then each row fills its other
                // columns from its own column-2 value. A pivot-only COP of 3 thus gives [0,2] = 3
                // × 1.26 = 3.78 and [0,0] = 3.78 × 0.5 = 1.89, as the default path would. A 0 cell
                // counts as missing, and filling runs after the COR factor, so derived cells
                // inherit it.
                if (TableauPerformance[1, 2] == 0) TableauPerformance[1, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_10;
                if (TableauPerformance[3, 2] == 0) TableauPerformance[3, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_20;
                if (TableauPerformance[4, 2] == 0) TableauPerformance[4, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_26;

                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    if (TableauPerformance[i, 0] == 0) TableauPerformance[i, 0] = TableauPerformance[i, 2] * Cnn_COP_am_7_moins7;
                    if (TableauPerformance[i, 1] == 0) TableauPerformance[i, 1] = TableauPerformance[i, 2] * Cnn_COP_am_7_2;
                    if (TableauPerformance[i, 3] == 0) TableauPerformance[i, 3] = TableauPerformance[i, 2] * Cnn_COP_am_7_20;
                    if (TableauPerformance[i, 4] == 0) TableauPerformance[i, 4] = TableauPerformance[i, 2] * Cnn_COP_am_7_35;
                }

                // Absorbed power is completed the same way with its own coefficients, and the COR
                // factor does not apply to it.
                if (TableauPabs[0, 2] == 0) TableauPabs[0, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_2;
                if (TableauPabs[1, 2] == 0) TableauPabs[1, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_10;
                if (TableauPabs[3, 2] == 0) TableauPabs[3, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_20;
                if (TableauPabs[4, 2] == 0) TableauPabs[4, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_26;

                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    if (TableauPabs[i, 0] == 0) TableauPabs[i, 0] = TableauPabs[i, 2] * Cnn_Pabs_am_7_moins7;
                    if (TableauPabs[i, 1] == 0) TableauPabs[i, 1] = TableauPabs[i, 2] * Cnn_Pabs_am_7_2;
                    if (TableauPabs[i, 3] == 0) TableauPabs[i, 3] = TableauPabs[i, 2] * Cnn_Pabs_am_7_20;
                    if (TableauPabs[i, 4] == 0) TableauPabs[i, 4] = TableauPabs[i, 2] * Cnn_Pabs_am_7_35;
                }

                // Every cell is then multiplied by 1000, the factor the default path applies to
                // Val_Pabs, so both paths end on the same scale.
                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont.Length; j++)
                    {
                        TableauPabs[i, j] *= 1000;
                    }
                }
            }



        }

        /// <summary>
        /// Flag n returns the first n of 15, 10, 20, 2, 26, or null outside 1–5.
        /// </summary>
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            // Calcul de la température Aval en fonction des indicateurs reçus en entrée
            if (etempAval == 1)
                return new double[] { 15 };
            if (etempAval == 2)
                return new double[] { 15, 10 };
            if (etempAval == 3)
                return new double[] { 15, 10, 20 };
            if (etempAval == 4)
                return new double[] { 15, 10, 20, 2 };
            if (etempAval == 5)
                return new double[] { 15, 10, 20, 2, 26 };

            return null;
        }
        /// <summary>
        /// Flag n returns the first n of 7, 20, 2, −7, 35, or null outside 1–5.
        /// </summary>
        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            // Calcul de la température Amont en fonction des indicateurs reçus en entrée
            if (etempAmont == 1)
                return new double[] { 7 };
            if (etempAmont == 2)
                return new double[] { 7, 20 };
            if (etempAmont == 3)
                return new double[] { 7, 20, 2 };
            if (etempAmont == 4)
                return new double[] { 7, 20, 2, -7 };
            if (etempAmont == 5)
                return new double[] { 7, 20, 2, -7, 35 };

            return null;
        }




        /// <summary>
        /// Returns true when Matrice_Comp is zero outside the cells where a listed downstream row
        /// meets a listed upstream column. For example, lists {15} and {7, 20} keep cells [2,2] and
        /// [2,3]; a non-zero value at [0,0] makes the copy differ and returns false.
        /// </summary>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {


            // Tri les tableaux pour une recherche binaire plus rapide
            Array.Sort(ipVal_Temp_Aval);
            // Array.Sort reorders the caller's arrays in place, including the engine's axes; those
            // are already ascending, so they stay unchanged.
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            // Construire la matrice avec l'index qui correspond a chaque temperature 
            double[,] Matrice_Ref = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                // Every temperature in the lists is present on the axes, so IndexOf does not
                // return −1 here.
                int i_indextemps_aval = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int i_indextemps_amont = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    Matrice_Ref[i_indextemps_aval, i_indextemps_amont] = Matrice_Comp[i_indextemps_aval, i_indextemps_amont];
                }
            }

            return Comparer_Matrices(Matrice_Ref, Matrice_Comp);

        }

        /// <summary>
        /// Exact cell-by-cell equality; any size difference returns false.
        /// </summary>
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
            {
                return false;
            }

            for (int i = 0; i < Matrice_1.GetLength(0); i++)
            {
                for (int j = 0; j < Matrice_1.GetLength(1); j++)
                {
                    if (Matrice_1[i, j] != Matrice_2[i, j])
                    {
                        return false;
                    }
                }
            }

            return true;

        }

        #region Matrices de conversion

        // Déclaration des constantes
        protected const double Cnn_COP_am_7_moins7 = 0.5;
        /// <summary>
        /// Cnn_COP_am_7_x scales a COP from the upstream 7 column to column x.
        /// </summary>
        protected const double Cnn_COP_am_7_2 = 0.8;
        protected const double Cnn_COP_am_7_20 = 1.25;
        protected const double Cnn_COP_am_7_35 = 1.5;

        /// <summary>
        /// Cnn_COP_av_15_x scales a COP from the downstream 15 row to row x. Initialise also reuses
        /// 1.1 and 0.9 as factors for justified inputs.
        /// </summary>
        protected const double Cnn_COP_av_15_2 = 1.26;
        protected const double Cnn_COP_av_15_10 = 1.1;
        protected const double Cnn_COP_av_15_20 = 0.9;
        protected const double Cnn_COP_av_15_26 = 0.78;

        /// <summary>
        /// The Cnn_Pabs constants play the same column and row roles for absorbed power.
        /// </summary>
        protected const double Cnn_Pabs_am_7_moins7 = 0.86;
        protected const double Cnn_Pabs_am_7_2 = 0.95;
        protected const double Cnn_Pabs_am_7_20 = 1.13;
        protected const double Cnn_Pabs_am_7_35 = 1.28;

        protected const double Cnn_Pabs_av_15_2 = 1.13;
        protected const double Cnn_Pabs_av_15_10 = 1.05;
        protected const double Cnn_Pabs_av_15_20 = 0.95;
        protected const double Cnn_Pabs_av_15_26 = 0.89;

        #endregion


        #endregion

        /// <summary>
        /// Id of the constructing thread, used once to fetch mClimat.
        /// </summary>
        private int managedThreadId;
    }
}
