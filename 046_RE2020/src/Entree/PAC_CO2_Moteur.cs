/*
 * Models a CO2 heat pump that produces domestic hot water. Initialise turns the input data into
 * rates and two 5×5 tables: COP, and absorbed power in W. Rows follow the downstream temperatures
 * 2, 10, 15, 20, 26 and columns the upstream temperatures -7, 2, 7, 20, 35. Run_Ecs then
 * interpolates these tables at each call to get the energy delivered, the electricity used and the
 * unmet remainder, so Initialise must run first. The tables are either derived entirely from the
 * pivot cell (downstream 15, upstream 7) with fixed coefficients, or read from text, checked so
 * that only the declared temperature points are filled, and completed outward from the pivot
 * column. Init_OnNewHour throws unless an outdoor-air upstream source is connected.
 */
namespace RE2020.Entree
{
    using COMETH.ExtensionsManager;
    using COMETH.Moteur.Eex.Meteo;
    using COMETH.Moteur.Eex.Meteo.Climat;
    using RE2020.Extensions;
    using RE2020.Entree.Gen;
    using System;
    using System.ComponentModel.Composition;
    using System.Globalization;
    using System.Linq;

    /// <summary>
    /// Export de IMoteur_Generateur_Extension par catalogue.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.PAC_CO2_Data")]
    public class PAC_CO2_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_ECS
    {
        #region Members
        /// <summary>
        /// Input set, stored through the Data setter; every method reads its statuses and values
        /// from it, and every error message cites its Name.
        /// </summary>
        private PAC_CO2_Data _Data;

        /// <summary>
        /// Results of the latest Run_Ecs call: the interpolated COP and absorbed power (W) at the
        /// current temperatures, and the request divided by Rdim.
        /// </summary>
        public double COP_pc, Pabs_pc, Qreq_act;
        #endregion

        #region properties

        public int Id_Parent_Production_Stockage { get; set; }
        public RE2020.Extensions.NORBEMEX_Data_Generateur Data
        {
            get
            {
                return (RE2020.Extensions.NORBEMEX_Data_Generateur)this._Data;
            }
            set
            {
                // The cast requires a PAC_CO2_Data; any other generator data makes this setter
                // throw InvalidCastException.
                this._Data = (PAC_CO2_Data)value;
            }
        }
        public RE2020.Extensions.E_Id_En_Gen Id_En_Gen
        {
            get
            {
                RE2020.Extensions.E_Id_En_Gen id_En_Gen;
                id_En_Gen = RE2020.Extensions.E_Id_En_Gen.PAC;
                return id_En_Gen;
            }
        }
        #endregion
        #region Sorties
        public double Phi_vc { get; internal set; }
        public double Pmax { get; internal set; }
        public double Q_cons { get; internal set; }
        /// <summary>
        /// energie fournie par la PAC.
        /// </summary>
        public double Q_fou { get; set; }
        public double Theta_amb { get; set; }
        public double Waux_Pro { get; internal set; }
        public double Phi_Rejet { get; internal set; }
        #endregion

        #region Sources Amont
        public RE2020.Extensions.IMoteur_Source_Amont Source_Amont { get; set; }

        /// <summary>
        /// Upstream temperature set by the caller before each Run_Ecs; it is the column coordinate
        /// of the interpolation.
        /// </summary>
        public double Theta_amont { get; set; }

        public double Waux_Am { get; set; }
        #endregion

        #region interface
        public RE2020.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                RE2020.Extensions.RT_Types_Fonctionnements_Generateur id_Fou_Gen;
                id_Fou_Gen = RE2020.Extensions.RT_Types_Fonctionnements_Generateur.Production_Stockage;
                return id_Fou_Gen;
            }
        }

        public double Qprelec { get; internal set; }

        public double Qrest { get; internal set; }

        public double Taux_Charge { get; internal set; }

        public ISortieMoteur<RE2020.Extensions.RT_Mois> IMOIS { get; set; }

        public ISortieMoteur<int> Heure_Legal { get; set; }

        #endregion

        #region ECS
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Contrôle de la source amont à chaque nouvelle heure.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            //Controle des sources amont
            if (_Data.Id_Source_Amont == 0)
            {
                // An Id_Source_Amont of 0 is refused outright; otherwise the connected
                // Source_Amont must report outdoor air or the next check throws.
                throw new Exception(string.Format("Une source amont de type Air Extérieur doit être connectée à {0}", this._Data.Name));
            }
            else
            {
                if (Source_Amont.Idamont_Air_Type != RE2020.Extensions.RT_Types_Source_Amont_Air.AirExterieur)
                {
                    throw new Exception(string.Format("Type de source amont non valide dans {0}, voulu={1}", this._Data.Name, Extensions.RT_Types_Source_Amont_Air.AirExterieur));
                }
            }
        }

        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Written by Run_Ecs as pivot absorbed power × pivot COP, so it does not depend on the
        /// current temperatures.
        /// </summary>
        public double Pn_Gen_Ecs { get; internal set; }

        /// <summary>
        /// Run_Ecs stores the consumption Wauxgen × Rdim under the PAC key.
        /// </summary>
        public RE2020.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }

        /// <summary>
        /// Set by Run_Ecs to the load ratio Qfou / PP.
        /// </summary>
        public double R_fonctecs { get; internal set; }
        #endregion

        /// <summary>
        /// Climate registered for the constructing thread; Run_Ecs reads its water temperature as
        /// the downstream coordinate.
        /// </summary>
        internal COMETH.Moteur.Eex.Meteo.Climat.COMETH_ClimatDuProjetCourant mClimat;

        /// <summary>
        /// Ceiling for the default-path pivot COP: a declared Val_Cop × 0.8 is capped at 2.2.
        /// </summary>
        protected const double Val_util_max = 2.2;
        /// <summary>
        /// Multipliers that carry a value from the upstream 7 °C column to the -7, 2, 20 and 35 °C
        /// columns (am_7_*) or from the downstream 15 °C row to the 2, 10, 20 and 26 °C rows
        /// (av_15_*), first for COP, then for absorbed power.
        /// </summary>
        protected const double Cnn_COP_am_7_moins7 = 0.5;
        protected const double Cnn_COP_am_7_2 = 0.8;
        protected const double Cnn_COP_am_7_20 = 1.25;
        protected const double Cnn_COP_am_7_35 = 1.5;
        protected const double Cnn_COP_av_15_2 = 1.26;
        protected const double Cnn_COP_av_15_10 = 1.1;
        protected const double Cnn_COP_av_15_20 = 0.9;
        protected const double Cnn_COP_av_15_26 = 0.78;
        protected const double Cnn_Pabs_am_7_moins7 = 0.86;
        protected const double Cnn_Pabs_am_7_2 = 0.95;
        protected const double Cnn_Pabs_am_7_20 = 1.13;
        protected const double Cnn_Pabs_am_7_35 = 1.28;
        protected const double Cnn_Pabs_av_15_2 = 1.13;
        protected const double Cnn_Pabs_av_15_10 = 1.05;
        protected const double Cnn_Pabs_av_15_20 = 0.95;
        protected const double Cnn_Pabs_av_15_26 = 0.89;

        /// <summary>
        /// Fraction of the pivot absorbed power that Run_Ecs adds to every consumption as PresComp.
        /// </summary>
        public double mTaux { get; private set; }
        /// <summary>
        /// Minimum continuous load ratio, used by Run_Ecs as the lower end of modulation and the
        /// threshold between its two branches.
        /// </summary>
        public double mLRContmin { get; private set; }
        /// <summary>
        /// COP factor at the minimum continuous load; with both this and mLRContmin at 1.0, COP_BS
        /// in Run_Ecs reduces to exactly 1.
        /// </summary>
        public double mCCP_LRContmin { get; private set; }

        /// <summary>
        /// Creates the output holders and takes the climate registered for the current managed
        /// thread, so the instance reads the weather of the thread that built it.
        /// </summary>
        public PAC_CO2_Moteur()
        {
            this.IMOIS = new SortieMoteur<RE2020.Extensions.RT_Mois>();
            this.Heure_Legal = new SortieMoteur<int>();
            this.Q_Cef_Ecs = new RE2020.Extensions.RT_Consommations_Energies();
            this.managedThreadId = System.Threading.Thread.CurrentThread.ManagedThreadId;
            this.mClimat = COMETH.Moteur.Eex.Meteo.COMETH_PoolDeClimat.get_Climat(this.managedThreadId);

        }


        ~PAC_CO2_Moteur()
        {
            this.Q_Cef_Ecs = null;
        }

        /// <summary>
        /// On initialise les taux et indices pour calculer classes.
        /// </summary>
        public void Initialise()
        {
            // Avec le fonctionement on calcule les classes de défaut

            switch (_Data.Statut_Taux)
            {
                // Defaut uses a fixed 0.02, Justifie raises the declared Taux by 10 % (0.03 →
                // 0.033), Certifie uses it unchanged; any other status throws.
                case E_Valeur_Certifie_Justifiee_Defaut.Defaut:
                    mTaux = 0.02;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Justifie:
                    mTaux = _Data.Taux * 1.10;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Certifie:
                    mTaux = _Data.Taux;
                    break;
                default:
                    throw new Exception(String.Format("Valeur de Statut_Taux dans {0} non prise en charge", this._Data.Name));
            }

            switch (_Data.Statut_Fonct_Part)
            {
                // Class 3 and on-off compressors both get 1.0 / 1.0, and Run_Ecs never takes its
                // modulating branch for them.
                case E_Valeur_Declaree_Defaut_CO2.Classe3:
                    mLRContmin = 1.0;
                    mCCP_LRContmin = 1.0;
                    break;
                case E_Valeur_Declaree_Defaut_CO2.Classe1_2:

                    if (this._Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_CO2.TOUT_OU_RIEN)
                    {
                        mLRContmin = 1.0;
                        mCCP_LRContmin = 1.0;
                    }
                    else if (this._Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_CO2.MODULANT_EN_CHARGE_PARTIELLE)
                    {
                        // For a modulating compressor, the declared ratio and factor are used as
                        // given when certified, and penalised when only justified (0.30 → 0.35,
                        // 0.95 → 0.855). With the default status they are replaced by 0.4 and 1.0.
                        switch (_Data.Statut_Fonctionnement_Continu)
                        {
                            case E_Valeur_Certifie_Justifiee_Defaut.Certifie:
                                mLRContmin = _Data.LRContmin;
                                mCCP_LRContmin = _Data.CCP_LRcontmin;
                                break;
                            case E_Valeur_Certifie_Justifiee_Defaut.Justifie:
                                mLRContmin = _Data.LRContmin + 0.05;
                                mCCP_LRContmin = _Data.CCP_LRcontmin * 0.90;
                                break;
                            case E_Valeur_Certifie_Justifiee_Defaut.Defaut: // Selon 7.5.2.A
                                mLRContmin = 0.4;
                                mCCP_LRContmin = 1.0;
                                break;
                            default:
                                throw new Exception(String.Format("Valeur de Statut_Fonctionnement_Continu dans {0} non prise en charge", this._Data.Name));
                        }
                    }
                    else
                        throw new Exception(String.Format("Valeur de Fonctionnement_Compresseur dans {0} non prise en charge", this._Data.Name));

                    break;
                default:
                    throw new Exception(String.Format("Valeur de Statut_Fonct_Part dans {0} non prise en charge", this._Data.Name));
            }

            // On initialise les matrices
            InitialiserMatriceDepuisEntree();
            // Order matters: the raw matrices must exist before they are checked for presence and
            // 5×5 size. The temperature grids and result arrays below must be set before
            // Construire_Matrices_COP_Pabs reads and fills them.
            VerifierEntree();

            // Les températures ne changent jamais.
            this.TableauValTempAmont = new[] { -7.0, 2.0, 7.0, 20.0, 35.0 };
            this.TableauValTempAval = new[] { 2.0, 10.0, 15.0, 20.0, 26.0 };

            // Allocated empty because the measured-data branch copies into these arrays instead of
            // creating them.
            this.TableauPerformance = new double[5, 5];
            this.TableauPabs = new double[5, 5];

            Construire_Matrices_COP_Pabs();
        }

        /// <summary>
        /// Calcul en mode ecs.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Returns the delivered energy: the request is divided by Rdim, computed for one unit,
            // and the results are multiplied back by Rdim.
            double result = 0.0;
            
            double Pelec_PAC, Qfou, Taux_Charge, Wauxgen;


            double PresComp, Pvir;

            // The water temperature from the climate is the downstream coordinate; Theta_amont is
            // the upstream one.
            double Theta_eau = mClimat.Teau.Valeur;

            // These are doubles, so a zero Rdim gives infinity here rather than an exception.
            this.Qreq_act = aQreq / _Data.Rdim;

            double PP, Qpre, numerateur, Qrest;

            // On recupere le COP et la puissance absorbé associé à la matrice
            COP_pc = interpolerDepuisMatriceAvalAmont(this.TableauPerformance, Theta_amont, Theta_eau);
            // Both lookups use the same cell weights, so the COP and the absorbed power refer to
            // the same operating point.
            Pabs_pc = interpolerDepuisMatriceAvalAmont(this.TableauPabs, Theta_amont, Theta_eau);

            // Puissance à pleine charge maxi
            PP = Pabs_pc * COP_pc;

            // Balance
            Qfou = Math.Min(Qreq_act, PP);

            // The full-load capacity PP caps the delivered energy, and the excess is kept in Qpre
            // and reported as Qrest. Example: Pabs_pc 2000 W and COP_pc 2.0 give PP 4000; a
            // request of 3000 then gives Qfou 3000 and Qpre 0.
            Qpre = Qreq_act - Qfou;

            // Taux de charge partielle minimal
            double T_Charge_Part_Mini = mLRContmin * PP;

            // Load ratio: with the example, 3000 / 4000 = 0.75; a PP of 0 turns it into NaN or
            // infinity.
            Taux_Charge = Qfou / PP;

            // Delivered energy over the minimum continuous load: with mLRContmin 0.4, 3000 / 1600
            // ≈ 1.875.
            double Taux_Charge_Mini = Qfou / T_Charge_Part_Mini;


            // PresComp always uses the pivot cell (downstream 15, upstream 7), not the
            // interpolated value; with a pivot of 2000 W and mTaux 0.02 it is 40 W.
            double Pabs_pc_cut = TableauPabs[2, 2];

            PresComp = mTaux * Pabs_pc_cut;

            // Calcul du COP à l'extrémité basse
            double Pabs_CC_BS = Pabs_pc - PresComp;
            double COP_BS;
            // COP factor at the low end of modulation once PresComp is removed. With
            // mCCP_LRContmin 1 it is 0.4 × 1960 / (0.4 × 2000 − 40) ≈ 1.032, and with both ratios
            // at 1.0 it is exactly 1.
            COP_BS = (mLRContmin * Pabs_CC_BS * mCCP_LRContmin) / (mLRContmin * Pabs_pc - mCCP_LRContmin * PresComp);

            // Full-load COP without PresComp, 4000 / 1960 ≈ 2.041; COP_4 scales it by COP_BS to
            // about 2.105.
            double Pabs_pc_COP_4 = PP / Pabs_CC_BS;

            double COP_4 = Pabs_pc_COP_4 * COP_BS;

            // Calcul par rapport au point de fonctionnement (load ratio)
            if (_Data.Statut_Fonct_Part == E_Valeur_Declaree_Defaut_CO2.Classe1_2 && _Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur_CO2.MODULANT_EN_CHARGE_PARTIELLE && Qfou >= T_Charge_Part_Mini)
            {
                // Taken only for class 1/2 modulating compressors at or above the minimum
                // continuous load. The COP moves linearly from Pabs_pc_COP_4 at full load to COP_4
                // at mLRContmin. Example: 2.041 × (1 + 0.032 × 0.25 / 0.6) ≈ 2.068, so 3000 W
                // needs about 1451 W.
                double COP_Fonct = Pabs_pc_COP_4 * (1.0 + (COP_BS - 1.0) * ((1.0 - Taux_Charge) / (1.0 - mLRContmin)));
                Pelec_PAC = Qfou / COP_Fonct;
                Pvir = 0.0;
            }
            else
            {
                // Below the minimum load, or for on-off units, the draw is the minimum-load draw
                // scaled by Taux_Charge / mLRContmin, plus a cycling term Pvir. With mLRContmin 1
                // and the example: Pabs_CC_min = 4000 / 2.041 ≈ 1960, Pelec_PAC = 1960 × 0.75 =
                // 1470, Pvir = 1960 × 0.5 × 0.75 × 0.25 / 26 ≈ 7.1.
                double Pabs_CC_min = T_Charge_Part_Mini / COP_4;
                Pelec_PAC = Pabs_CC_min * (1.0 - (mLRContmin - Taux_Charge) / mLRContmin);
                double LR_protomin = 0.5;
                double LR_protomax = 26.0;
                // Pvir is 0 when Taux_Charge_Mini is 0 or 1 and largest at 0.5.
                Pvir = Pabs_CC_min * (LR_protomin * Taux_Charge_Mini * (1.0 - Taux_Charge_Mini) / LR_protomax);
            }

            // Total electric draw for one unit; in the modulating example 1451 + 40 + 0 ≈ 1491 W.
            Wauxgen = Pelec_PAC + PresComp + Pvir;
            numerateur = Qfou / Wauxgen;

            // From here values are multiplied back by Rdim. The local Q_cons hides the property of
            // the same name and holds the delivered energy Qfou × Rdim.
            double Wfou = Wauxgen * _Data.Rdim;
            double P_Carn = Qfou / PP;
            double TC_1 = 0.0;
            double TC_2 = numerateur;
            double Q_cons = Qfou * _Data.Rdim;
            Qrest = Qpre * _Data.Rdim;
            // The negative part of Wauxgen − Qfou, times Rdim: 1491 and 3000 give −1509 × Rdim,
            // and the value is 0 whenever consumption exceeds delivery.
            double PH2 = Math.Min(0.0, Wauxgen - Qfou) * _Data.Rdim;

            Q_Cef_Ecs[E_Id_En_Gen.PAC] = Wfou;
            R_fonctecs = Taux_Charge;

            //results
            this.Phi_vc = 0.0;
            // The property Q_cons takes the consumption Wfou, while Q_fou, Pmax and the return
            // value take the local Q_cons, the delivered energy.
            this.Q_cons = Wfou;
            this.Q_fou = Q_cons;
            this.Qprelec = 0.0;
            this.Qrest = Qrest;
            // This sets the property to Qfou / PP; the local Taux_Charge holds the same ratio.
            this.Taux_Charge = P_Carn;
            this.Waux_Pro = TC_1;
            this.Phi_Rejet = PH2;

            // Calculs pour moteur ECS, si nécessaire
            Pn_Gen_Ecs = TableauPabs[2, 2] * TableauPerformance[2, 2];
            Pmax = Q_cons;

            result = Q_cons;

            return result;
        }

        /// <summary>
        /// Interpolation linéaire bi-dimensionnelle dans une matrice aval / amont.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            // Bilinear weighting of the four cells around the point: rows come from the downstream
            // grid and columns from the upstream grid. Outside a grid both indices on that axis
            // are equal, so the edge row or column is used unchanged. Example: upstream 10 mixes
            // columns 2 and 3, with weight 3/13 on column 3.
            double result = 0.0;
            PointInterpolationTheta pointAmont = new PointInterpolationTheta(this.TableauValTempAmont, ipTheta_Amont);
            PointInterpolationTheta pointAval = new PointInterpolationTheta(this.TableauValTempAval, ipTheta_Aval);

            result = (1.0 - pointAmont.C) * (1.0 - pointAval.C) * ipMatriceAvalAmont[pointAval.I1, pointAmont.I1]
                + pointAmont.C * (1.0 - pointAval.C) * ipMatriceAvalAmont[pointAval.I1, pointAmont.I2]
                + pointAval.C * (1.0 - pointAmont.C) * ipMatriceAvalAmont[pointAval.I2, pointAmont.I1]
                + pointAmont.C * pointAval.C * ipMatriceAvalAmont[pointAval.I2, pointAmont.I2];

            return result;
        }

        #region variables protégées

        /// <summary>
        /// Thread whose climate mClimat was taken from.
        /// </summary>
        private int managedThreadId = 0;

        // Matrice de puissance absorbée du générateur en Watts.
        protected double[,] _TableauPabs = null;
        // Matrice des performances du générateur. Le coefficient de performance (COP) pour une application Production d'ECS.
        protected double[,] _TableauPerformance = null;
        // Matrice de certification du générateur. Renseigner la matrice en mettant 0 lorsque la valeur n'est pas référencée dans l'Avis Technique ou en mettant 1 lorsque la valeur est référencée dans l'Avis Technique.
        protected double[,] _TableauCOR = null;

        /// <summary>
        /// Théta amont
        /// </summary>
        public double[] TableauValTempAmont { get; private set; }

        /// <summary>
        /// Théta aval
        /// </summary>
        public double[] TableauValTempAval { get; private set; }

        /// <summary>
        /// Performances COP
        /// </summary>
        public double[,] TableauPerformance { get; private set; }

        /// <summary>
        /// Pabs
        /// </summary>
        public double[,] TableauPabs { get; private set; }
        #endregion


        #region méthodes privées

        /// <summary>
        /// Lecture d'une matrice à partir d'une chaîne (matrice à une dimension).
        /// </summary>
        /// <typeparam name="T">Type des éléments de la matrice.</typeparam>
        /// <param name="ipMatriceTexte">chaîne contenant la matrice.</param>
        /// <returns>la matrice créée.</returns>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            // Rows are split on ';' and cells on single spaces, and the column count comes from
            // the first row, so "1 2;3 4" gives a 2×2 matrix. A shorter later row leaves trailing
            // cells at default, and a longer one throws IndexOutOfRangeException. Doubled spaces
            // yield empty cells that convert to 0. Empty or null text returns null.
            T[,] result;
            if (String.IsNullOrEmpty(ipMatriceTexte) == false)
            {
                string[] listeLignes = ipMatriceTexte.Split(new char[] { ';' });
                int nRes = listeLignes[0].Trim().Split(new char[] { ' ' }).Length;
                result = new T[listeLignes.Length, (int)nRes];
                for (int i = 0; i < listeLignes.Length; i = checked(i + 1))
                {
                    string[] strArray = listeLignes[i].Trim().Split(new char[] { ' ' });
                    for (int j = 0; j < strArray.Length; j = checked(j + 1))
                        result[i, j] = ConvertirChaine<T>(strArray[j]);
                }
            }
            else
                result = null;
            return result;
        }

        /// <summary>
        /// Conversion d'une chaîne en un type de type double ou entier.
        /// </summary>
        /// <typeparam name="T">Type de la conversion attendue.</typeparam>
        /// <param name="ipChaine">chaîne contenant la valeur.</param>
        /// <returns>La chaîne convertie.</returns>
        private T ConvertirChaine<T>(string ipChaine)
        {
            // Only double and int are converted; any other T yields default(T).
            T result;
            if (typeof(T) == typeof(double))
            {
                double Out;
                // Tries the invariant culture with ',' read as the decimal separator, then swaps
                // the decimal separator both ways, so "1.5" and "1,5" both parse. Text that still
                // fails becomes 0, which later counts as an empty cell to complete.
                if (!Double.TryParse(ipChaine.Replace(',', '.'), NumberStyles.Float, CultureInfo.InvariantCulture, out Out))
                {
                    if (!Double.TryParse(ipChaine.Replace('.', ','), out Out))
                    {
                        if (!Double.TryParse(ipChaine.Replace(',', '.'), out Out))
                            Out = 0.0;
                    }
                }
                // The object round trip lets the parsed double be returned as T, which is double
                // in this branch.
                result = (T)(object)Out;
            }
            else if (typeof(T) == typeof(int))
            {
                // Integer text that does not parse yields 0.
                int Out;
                if (!Int32.TryParse(ipChaine, out Out))
                    Out = 0;
                result = (T)(object)Out;
            }
            else
                result = default(T);
            return result;
        }

        /// <summary>
        /// Initialise la matrice avec les valeurs d'entrées
        /// </summary>
        protected void InitialiserMatriceDepuisEntree()
        {
            // Without measured data, only the pivot cells are filled here. Absorbed power comes
            // from Val_Pabs × 1000 (2 → 2000 W), and COP from Val_Cop or the class 3 default. The
            // COR matrix stays all zeros.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Non_Existante)
            {
                // Initialisation des matrices

                this._TableauPabs = new double[5, 5];
                if (_Data.Val_Pabs <= 0)
                {
                    throw new Exception(String.Format("La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", this._Data.Name));
                }
                else
                {
                    this._TableauPabs[2, 2] = _Data.Val_Pabs * 1000.0;
                }

                this._TableauPerformance = new double[5, 5];

                // The class 1/2 pivot COP is the declared value × 0.8, capped at 2.2 (2.5 → 2.0,
                // 3.0 → 2.2); class 3 gets 2.2 × 0.8 = 1.76.
                if (_Data.Statut_Val_Pivot == E_Valeur_Declaree_Defaut_CO2.Classe1_2)
                {
                    if (_Data.Val_Cop <= 0)
                    {
                        throw new Exception(String.Format("La valeur Val_Cop de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", this._Data.Name));
                    }
                    else
                        this._TableauPerformance[2, 2] = Math.Min(_Data.Val_Cop * Cnn_COP_am_7_2, Val_util_max);
                }
                else
                {
                    this._TableauPerformance[2, 2] = Val_util_max * Cnn_COP_am_7_2; // Cas classe 3
                }

                this._TableauCOR = new double[5, 5];
            }
            else
            {
                // With measured data, each matrix is parsed from its text only while still null,
                // so a repeated Initialise keeps the matrices read the first time. When
                // Theta_Amont is Amont_7 and Theta_Aval is Aval_15, every cell but the pivot is
                // zeroed, and the completion step rebuilds them.
                if (this._TableauPabs == null)
                {
                    this._TableauPabs = LireMatriceTexte<double>(this._Data.Pabs);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.Amont_7 && _Data.Theta_Aval == E_Temperatures_Aval.Aval_15)
                        MettreMatriceAZeroSaufPivot(ref this._TableauPabs);
                }

                if (this._TableauPerformance == null)
                {
                    this._TableauPerformance = LireMatriceTexte<double>(this._Data.Performance);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.Amont_7 && _Data.Theta_Aval == E_Temperatures_Aval.Aval_15)
                        MettreMatriceAZeroSaufPivot(ref this._TableauPerformance);
                }

                if (this._TableauCOR == null)
                {
                    this._TableauCOR = LireMatriceTexte<double>(this._Data.COR);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.Amont_7 && _Data.Theta_Aval == E_Temperatures_Aval.Aval_15)
                        MettreMatriceAZeroSaufPivot(ref this._TableauCOR);
                }

            }

        }

        /// <summary>
        /// Transforme une matrice en une matrice comportant que la valeur pivot, qui est conservée.
        /// </summary>
        /// <param name="iopMatrice">Référence de la matrice à modifier.</param>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            // Keeps only cell [2, 2] (downstream 15 row, upstream 7 column) whatever the size; a
            // null matrix throws NullReferenceException at GetLength.
            for (int i = 0; i < iopMatrice.GetLength(0); i = checked(i + 1))
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j = checked(j + 1))
                {
                    if (i != 2 || j != 2)
                        iopMatrice[i, j] = 0.0;
                }
            }

        }

        /// <summary>
        /// Vérification des données d'entrée de GENERATEUR_PAC
        /// </summary>
        protected void VerifierEntree()
        {
            // All three matrices must exist and be exactly 5×5. The default branch always meets
            // this, so these checks matter for measured text. Measured data also needs both
            // temperature selectors set.
            if (!(this._TableauCOR != null && this._TableauPerformance != null) || this._TableauPabs == null)
                throw new Exception(String.Format("Au moins une matrice d'entrée dans {0} n'est pas spécifiée", this._Data.Name));
            if (this._TableauPerformance.GetLength(0) != 5)
                throw new Exception(String.Format("La matrice des performances dans {0} doit comporter 5 lignes.", this._Data.Name));
            if (this._TableauPerformance.GetLength(1) != 5)
                throw new Exception(String.Format("La matrice des performances dans {0} doit comporter 5 colonnes.", this._Data.Name));
            if (this._TableauPabs.GetLength(0) != 5)
                throw new Exception(String.Format("La matrice des puissances absorbées dans {0} doit comporter 5 lignes.", this._Data.Name));
            if (this._TableauPabs.GetLength(1) != 5)
                throw new Exception(String.Format("La matrice des puissances absorbées dans {0} doit comporter 5 colonnes.", this._Data.Name));
            if (this._TableauCOR.GetLength(0) != 5)
                throw new Exception(String.Format("La matrice des indicateurs de certification dans {0} doit comporter 5 lignes.", this._Data.Name));
            if (this._TableauCOR.GetLength(1) != 5)
                throw new Exception(String.Format("La matrice des indicateurs de certification dans {0} doit comporter 5 colonnes.", this._Data.Name));
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Existante && (_Data.Theta_Amont == E_Temperatures_Amont.A_Renseigner || _Data.Theta_Aval == E_Temperatures_Aval.A_Renseigner))
                throw new Exception(String.Format("Une des balises Theta_Amont ou Theta_Aval dans {0} n'est pas spécifiée", this._Data.Name));
        }

        /// <summary>
        /// Construit les matrices utilisables pour les calculs depuis les entrées
        /// </summary>
        protected void Construire_Matrices_COP_Pabs()
        {
            // Default data: each cell is the pivot times the upstream coefficient of its column
            // and the downstream coefficient of its row. Example with a pivot COP of 2.0:
            // downstream 2, upstream -7 gives 2.0 × 0.5 × 1.26 = 1.26.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.Non_Existante)
            {
                double valeur_pivot_Perf = this._TableauPerformance[2, 2];

                this.TableauPerformance = new double[,]
                {
                    {   valeur_pivot_Perf * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_2, valeur_pivot_Perf * Cnn_COP_am_7_2 * Cnn_COP_av_15_2,
                        valeur_pivot_Perf * Cnn_COP_av_15_2 , valeur_pivot_Perf * Cnn_COP_am_7_20 * Cnn_COP_av_15_2, valeur_pivot_Perf*Cnn_COP_am_7_35 * Cnn_COP_av_15_2}, //:’ Theta_aval=2, Theta_Amont -7, 2, 7, 20,35.

                    {   valeur_pivot_Perf * Cnn_COP_am_7_moins7*Cnn_COP_av_15_10 , valeur_pivot_Perf * Cnn_COP_am_7_2*Cnn_COP_av_15_10,
                        valeur_pivot_Perf * Cnn_COP_av_15_10 , valeur_pivot_Perf * Cnn_COP_am_7_20*Cnn_COP_av_15_10, valeur_pivot_Perf*Cnn_COP_am_7_35*Cnn_COP_av_15_10}, //:’ Theta_aval=10, Theta_Amont -7, 2, 7, 20,35.
                    {   valeur_pivot_Perf * Cnn_COP_am_7_moins7 , valeur_pivot_Perf * Cnn_COP_am_7_2,
                        valeur_pivot_Perf , valeur_pivot_Perf * Cnn_COP_am_7_20 , valeur_pivot_Perf*Cnn_COP_am_7_35  }, //:’ Theta_aval=15, Theta_Amont -7, 2, 7, 20,35.
                    {   valeur_pivot_Perf * Cnn_COP_am_7_moins7*Cnn_COP_av_15_20, valeur_pivot_Perf * Cnn_COP_am_7_2*Cnn_COP_av_15_20,
                        valeur_pivot_Perf * Cnn_COP_av_15_20 , valeur_pivot_Perf * Cnn_COP_am_7_20*Cnn_COP_av_15_20, valeur_pivot_Perf*Cnn_COP_am_7_35*Cnn_COP_av_15_20  }, //:’ Theta_aval=20, Theta_Amont -7, 2, 7, 20,35.
                
                    {   valeur_pivot_Perf * Cnn_COP_am_7_moins7*Cnn_COP_av_15_26 , valeur_pivot_Perf * Cnn_COP_am_7_2*Cnn_COP_av_15_26,
                        valeur_pivot_Perf * Cnn_COP_av_15_26 , valeur_pivot_Perf * Cnn_COP_am_7_20*Cnn_COP_av_15_26, valeur_pivot_Perf*Cnn_COP_am_7_35* Cnn_COP_av_15_26}  //:’ Theta_aval=26, Theta_Amont -7, 2, 7, 20,35.
                
                };


                // Same scheme for absorbed power, already in W because the pivot was scaled on
                // input. The literals 1.13 and 0.95 equal Cnn_Pabs_av_15_2, Cnn_Pabs_am_7_20 and
                // Cnn_Pabs_av_15_20. Example: a 2000 W pivot gives 1720 W at downstream 15,
                // upstream -7.
                double valeur_pivot_Pabs = this._TableauPabs[2, 2];

                this.TableauPabs = new double[,]
                {
                    {   valeur_pivot_Pabs * Cnn_Pabs_am_7_moins7 * 1.13, valeur_pivot_Pabs * Cnn_Pabs_am_7_2 * 1.13,
                        valeur_pivot_Pabs * 1.13    , valeur_pivot_Pabs * 1.13 * 1.13, valeur_pivot_Pabs * Cnn_Pabs_am_7_35 * 1.13}, //:’ Theta_aval=2, Theta_Amont -7, 2, 7, 20,35.
                
                    {   valeur_pivot_Pabs * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_10, valeur_pivot_Pabs * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_10,
                        valeur_pivot_Pabs * Cnn_Pabs_av_15_10    , valeur_pivot_Pabs * 1.13 * Cnn_Pabs_av_15_10, valeur_pivot_Pabs * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_10}, //:’ Theta_aval=10, Theta_Amont -7, 2, 7, 20,35.
                
                    {   valeur_pivot_Pabs * Cnn_Pabs_am_7_moins7, valeur_pivot_Pabs * Cnn_Pabs_am_7_2,
                        valeur_pivot_Pabs    , valeur_pivot_Pabs * 1.13, valeur_pivot_Pabs * Cnn_Pabs_am_7_35}, //:’ Theta_aval=15, Theta_Amont -7, 2, 7, 20,35.
                
                    {   valeur_pivot_Pabs * Cnn_Pabs_am_7_moins7 * 0.95, valeur_pivot_Pabs * Cnn_Pabs_am_7_2 * 0.95,
                        valeur_pivot_Pabs*0.95 , valeur_pivot_Pabs * 1.13 * 0.95, valeur_pivot_Pabs * Cnn_Pabs_am_7_35 * 0.95}, //:’ Theta_aval=20, Theta_Amont -7, 2, 7, 20,35.
                
                    {   valeur_pivot_Pabs * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_26, valeur_pivot_Pabs * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_26,
                        valeur_pivot_Pabs*Cnn_Pabs_av_15_26 , valeur_pivot_Pabs * 1.13 * Cnn_Pabs_av_15_26, valeur_pivot_Pabs * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_26} //:’ Theta_aval=26, Theta_Amont -7, 2, 7, 20,35.
                
                };

            }
            else
            {
                // Measured data: a selector from 1 to 5 returns that many declared temperatures.
                // Any other value returns null, and Array.Sort inside VerifierValeursDefauts then
                // throws ArgumentNullException.
                double[] Temp_Amont_Sommee = this.ExtraireTemps_Amont((int)_Data.Theta_Amont);
                double[] Temp_Aval_Sommee = this.ExtraireTemps_Aval((int)_Data.Theta_Aval);

                // Every cell outside the declared rows and columns must be 0 in all three
                // matrices.
                if (!VerifierValeursDefauts(_TableauPerformance, this.TableauValTempAval, this.TableauValTempAmont, Temp_Aval_Sommee, Temp_Amont_Sommee))
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}", this._Data.Name));
                if (!VerifierValeursDefauts(_TableauPabs, this.TableauValTempAval, this.TableauValTempAmont, Temp_Aval_Sommee, Temp_Amont_Sommee))
                    throw new Exception(String.Format("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}", this._Data.Name));
                if (!VerifierValeursDefauts(_TableauCOR, this.TableauValTempAval, this.TableauValTempAmont, Temp_Aval_Sommee, Temp_Amont_Sommee))
                    throw new Exception(String.Format("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}", this._Data.Name));

                // Raw values are copied still in kW; conversion to W comes last.
                for (int i = 0; i < this.TableauPabs.GetLength(0); i++)
                {
                    for (int j = 0; j < this.TableauPabs.GetLength(1); j++)
                    {
                        this.TableauPabs[i, j] = _TableauPabs[i, j];
                    }
                }
                for (int i = 0; i < this._TableauPerformance.GetLength(0); i++)
                {
                    for (int j = 0; j < this._TableauPerformance.GetLength(1); j++)
                    {
                        this.TableauPerformance[i, j] = _TableauPerformance[i, j];
                    }
                }
                for (int i = 0; i < this._TableauCOR.GetLength(0); i++)
                {
                    for (int j = 0; j < this._TableauCOR.GetLength(1); j++)
                    {
                        // COR 2 lowers the COP of that cell by 10 %, and COR 1 keeps it. Any other
                        // COR value is accepted only where the COP cell is 0, that is, a cell left
                        // for completion.
                        if (this._TableauCOR[i, j] == 2)
                            this.TableauPerformance[i, j] = TableauPerformance[i, j] * Cnn_COP_av_15_20;
                        else if (this._TableauCOR[i, j] != 1 && this.TableauPerformance[i, j] != 0)
                            throw new Exception(string.Format("La valeur de la matrice COR située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, this._Data.Name));
                    }
                }

                // Empty cells of the upstream 7 °C column are derived from the pivot first,
                // because the row loop below derives every other column from that column. Only
                // zero cells are replaced, so declared values stay. Example: a pivot of 2.0 gives
                // 2.52 at downstream 2, then 1.26 at upstream -7 on that row.
                if (TableauPerformance[0, 2] == 0) TableauPerformance[0, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_2;
                if (TableauPerformance[1, 2] == 0) TableauPerformance[1, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_10;
                // Completion ligne aval 20°C, colonne amont 7°C
                if (TableauPerformance[3, 2] == 0) TableauPerformance[3, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_20;
                // Completion ligne aval 26°C, colonne amont 7°C
                if (TableauPerformance[4, 2] == 0) TableauPerformance[4, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_26;

                for (int i = 0; i < this.TableauValTempAval.Length; i++)
                {
                    // -7 pour tous les theta_aval
                    if (TableauPerformance[i, 0] == 0) TableauPerformance[i, 0] = TableauPerformance[i, 2] * Cnn_COP_am_7_moins7;
                    // 2°C pour tous les theta_aval
                    if (TableauPerformance[i, 1] == 0) TableauPerformance[i, 1] = TableauPerformance[i, 2] * Cnn_COP_am_7_2;
                    // 20°C pour tous les theta_aval
                    if (TableauPerformance[i, 3] == 0) TableauPerformance[i, 3] = TableauPerformance[i, 2] * Cnn_COP_am_7_20;
                    // 35 pour tous les theta_aval
                    if (TableauPerformance[i, 4] == 0) TableauPerformance[i, 4] = TableauPerformance[i, 2] * Cnn_COP_am_7_35;
                }

                // Completion ligne aval 2°C, colonne amont 7°C
                if (TableauPabs[0, 2] == 0) TableauPabs[0, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_2;
                // Completion ligne aval 10°C, colonne amont 7°C
                if (TableauPabs[1, 2] == 0) TableauPabs[1, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_10;
                // Completion ligne aval 20°C, colonne amont 7°C
                if (TableauPabs[3, 2] == 0) TableauPabs[3, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_20;
                // Completion ligne aval 26°C, colonne amont 7°C
                if (TableauPabs[4, 2] == 0) TableauPabs[4, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_26;

                // Same completion for absorbed power, in kW: a 2 kW pivot gives 2.26 at downstream
                // 2, then 1.9436 at upstream -7 on that row.
                for (int i = 0; i < this.TableauValTempAval.Length; i++)
                {
                    // -7 pour tous les theta_aval
                    if (TableauPabs[i, 0] == 0) TableauPabs[i, 0] = TableauPabs[i, 2] * Cnn_Pabs_am_7_moins7;
                    // 2 pour tous les theta_aval
                    if (TableauPabs[i, 1] == 0) TableauPabs[i, 1] = TableauPabs[i, 2] * Cnn_Pabs_am_7_2;
                    // 20 pour tous les theta_aval
                    if (TableauPabs[i, 3] == 0) TableauPabs[i, 3] = TableauPabs[i, 2] * Cnn_Pabs_am_7_20;
                    // 35 pour tous les theta_aval
                    if (TableauPabs[i, 4] == 0) TableauPabs[i, 4] = TableauPabs[i, 2] * Cnn_Pabs_am_7_35;
                }

                // Multiplication par mille pour passer en W
                for (int i = 0; i < this.TableauValTempAval.Length; i++)
                {
                    // Both branches thus end with absorbed power in W.
                    for (int j = 0; j < this.TableauValTempAmont.Length; j++)
                    {
                        this.TableauPabs[i, j] *= 1000.0;
                    }
                }
            }
        }

        /// <summary>
        /// 15, 10, 20, 2, 26
        /// </summary>
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            // Selector n returns the first n entries of the fixed list; any other value returns
            // null.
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
            else
                return null;
        }

        /// <summary>
        /// 7, 2, 20, -7, 35
        /// </summary>
        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            // Selector n returns the first n entries of the fixed list; any other value returns
            // null.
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
            else
                return null;
        }

        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {
            // The sorts work in place: the grids are already ascending and stay unchanged, while
            // the selection lists are reordered.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            // Copy holding only the declared cells and zeros elsewhere. It equals Matrice_Comp
            // exactly only when every undeclared cell is 0. Example: selections {15} and {7} copy
            // only [2, 2].
            double[,] Matrice_Extraite = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];

            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                // Array.IndexOf would give -1 for a temperature missing from the grid; every
                // temperature the selectors return is on the grids.
                int indexTemps_Aval = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);

                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int indexTemps_Amont = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    Matrice_Extraite[indexTemps_Aval, indexTemps_Amont] = Matrice_Comp[indexTemps_Aval, indexTemps_Amont];
                }
            }

            return Comparer_Matrices(Matrice_Extraite, Matrice_Comp);
        }

        /// <summary>
        /// Exact element-wise equality; matrices of different sizes give false.
        /// </summary>
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
                return false;
            else
            {
                for (int i = 0; i < Matrice_1.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++)
                    {
                        if (Matrice_1[i, j] != Matrice_2[i, j])
                            return false;
                    }
                }
                return true;
            }
        }
        #endregion
    }
}
