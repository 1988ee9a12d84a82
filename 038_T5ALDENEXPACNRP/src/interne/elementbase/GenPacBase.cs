/*
 * Abstract base for the heat-pump generators. It loads input matrices of performance, absorbed
 * power and correction from space- and semicolon-separated text, or builds pivot-only matrices
 * when the data is not certified. Bilinear interpolation reads these matrices over amont/aval
 * temperature axes. It also derives a recovery-mode pair of tables from one reference point and
 * computes a lazily cached adjusted load rate. Subclasses supply the pivot indexes, matrix sizes
 * and the generated matrices and axes. A set of static properties holds values that every instance
 * shares across the three service generators.
 */
using RT2012.Extensions;
using System;
using System.Globalization;

namespace T5_ALDENEX_PAC_NRP.interne.elementbase
{
    /// <summary>
    /// Classe de base
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    abstract class GenPacBase
    : IMoteur_Generateur_Thermodynamique
    {
        #region Local
        /// <summary>
        /// Null until TauxAjuste is first read; later changes to Statut_Taux or TauxInitial are not
        /// reflected once it holds a value.
        /// </summary>
        private double? _TauxAjuste;

        /// <summary>
        /// Données calendaires transmises par le moteur
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        protected DonneesCalendrier _DonneesCalendrier;

        /// <summary>
        /// Donnée propriétaire du CSTB relative à la qualité d'information du taux de fonctionnement générateur. 
        /// 0 – Certifié, 1 – Justifié par la société, 2 – Par défaut.
        /// <para/>
        /// Sert au calcul du Taux_Charge pour le service 
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public EnumStatutTaux Statut_Taux { get; set; }

        /// <summary>
        /// Consommations auxiliaires de la génération de chauffage. 
        /// <para/>
        /// WPaux_Com_Ch
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Paux_Commune { get; set; }

        /// <summary>
        /// Pour le besoin du calcul, on renomme le taux admissible justifié ou certifié
        /// <para />
        /// Taux_Charge_Reg
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double TauxInitial
        {
            get;
            set;
        }

        /// <summary>
        /// Retourne le TauxAjuste
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double TauxAjuste
        {
            get
            {
                // The value is computed on first access only, so Statut_Taux and TauxInitial must
                // be set before anything reads TauxAjuste.
                if (!_TauxAjuste.HasValue)
                {
                    //Seulement s'il est utilisé
                    initialiserTauxAjuste(out _TauxAjuste);
                }
                return _TauxAjuste.Value;
            }
        }
        /// <summary>
        /// Worked example: with TauxInitial 0.5, Justifie gives 0.55, Certifie gives 0.5, and
        /// ParDefaut gives 0.02 whatever TauxInitial holds.
        /// </summary>
        private void initialiserTauxAjuste(out double? opTauxAjuste)
        {
            switch (Statut_Taux)
            {
                case EnumStatutTaux.ParDefaut:
                    opTauxAjuste = 0.02;
                    break;
                case EnumStatutTaux.Justifie:
                    opTauxAjuste = TauxInitial * 1.1;
                    break;
                case EnumStatutTaux.Certifie:
                    opTauxAjuste = TauxInitial;
                    break;
                // Reached only when Statut_Taux holds an integer outside the three declared
                // members.
                default:
                    throw new T5Exception("Valeur de Statut_Taux non pris en charge");
            }
        }

        /// <summary>
        /// Donnée propriétaire du CSTB relative à la qualité d'information de la donnée d’entrée EER ou COP. 
        /// 1 – Constructeur certifié, 2 – Constructeur non certifié (Valeur par défaut réglementaire).
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public EnumStatutDonnee StatutDonnee
        {
            get;
            set;
        }

        /// <summary>
        /// Val_EERouCOP
        /// <para/>
        /// Donnée d’entrée dans le logiciel PACTHED
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Val_EerOuCop
        {
            get;
            set;
        }

        /// <summary>
        /// Données d’entrées dans le logiciel PACTHED
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Val_Pabs { get; set; }
        
        #region Val_EERouCop Valeurs Pivot
        /// <summary>
        /// Valeur pivot du COP ou de l'EER
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        protected double _ValCopOuEerAjuste
        {
            // Reads the pivot cell with the amont index first. The generated matrix must already
            // have been filled by the subclass, or this throws T5Exception.
            get
            {
                if (_TableauGenereMatricePerformances == null)
                {
                    throw new T5Exception("Matrice de performance non renseignée");
                }
                return _TableauGenereMatricePerformances[_indexPivotTam, _indexPivotTav];
            }
        }
        #endregion

        #region Val_Pabs Valeurs Pivot
        /// <summary>
        /// Valeur pivot de la puissance absorbée
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        protected double _ValPabsAjuste
        {
            // Worked example: a pivot cell holding 5000 returns 5.
            get
            {
                if (_TableauGenereMatricePuissanceAbsorbeePleineCharge == null)
                {
                    throw new T5Exception("Matrice Pabs non renseignée");
                }
                // Puissance absorbée en W alors que la fiche est en kW
                return _TableauGenereMatricePuissanceAbsorbeePleineCharge[_indexPivotTam, _indexPivotTav] / 1000.0;
            }
        }
        /// <summary>
        /// Statut_Val_Pivot 
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public EnumStatutValPivot StatutValPivot
        {
            get;
            set;
        }
        #endregion

        #region Méthodes
        /// <summary>
        /// Donnees
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        internal ClasseDonnees Donnees
        {
            get
            {
                return _Donnees;
            }
        }
        #endregion

        #region Temp Choix Amont Aval
        /// <summary>
        /// Choix de la température aval
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        internal int ChoixTempAval { get; set; }
        /// <summary>
        /// Choix de la température amont
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        internal int ChoixTempAmont { get; set; }
        #endregion

        #region NORBEMEX_Data_Fonction Membres
        /// <summary>
        /// Data
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public NORBEMEX_Data_Generateur Data
        {
            get
            {
                throw new T5Exception("Non implémenté");
            }
            set
            {
                throw new T5Exception("Non implémenté");
            }
        }

        /// <summary>
        /// Id_Fou_Gen
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public abstract RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }

        /// <summary>
        /// Id_En_Gen
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Electricite; }
        }

        /// <summary>
        /// Phi_vc
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Phi_vc { get; internal set; }

        /// <summary>
        /// Pmax
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Pmax { get; internal set; }

        /// <summary>
        /// Q_cons
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Q_cons { get; internal set; }

        /// <summary>
        /// Q_fou
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Q_fou { get; internal set; }

        /// <summary>
        /// Qprelec
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Qprelec { get; internal set; }

        /// <summary>
        /// Qrest
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Qrest { get; internal set; }

        /// <summary>
        /// Taux_Charge
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Taux_Charge { get; internal set; }

        /// <summary>
        /// Theta_amb
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Waux_Pro
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Waux_Pro { get; internal set; }

        /// <summary>
        /// Phi_Rejet
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Phi_Rejet { get; internal set; }

        /// <summary>
        /// Source_Amont
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public IMoteur_Source_Amont Source_Amont { get; set; }

        /// <summary>
        /// Theta_amont
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Theta_amont { get; set; }
        /// <summary>
        /// Waux_Am
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public double Waux_Am { get; set; }
        #endregion



        /// <summary>
        /// Méthode d'interpolation des performances thermiques depuis une matrice générale
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        protected double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            // Both axes must be filled before the call. Each PointInterpolationTheta gives two
            // indexes I1, I2 and a coefficient C. The four weights (1-Ca)(1-Cv), Ca(1-Cv),
            // Cv(1-Ca) and CaCv add up to 1, so the result is a weighted blend of four cells. The
            // matrix is indexed with the aval row first and the amont column second. For example,
            // Ca=0.5 and Cv=0 give the mean of [I1v,I1a] and [I1v,I2a].
            PointInterpolationTheta lPointInterpolationAmont = new PointInterpolationTheta(_TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta lPointInterpolationAval = new PointInterpolationTheta(_TableauGenereValTempAval, ipTheta_Aval);
            return (1 - lPointInterpolationAmont.C) * (1 - lPointInterpolationAval.C) * ipMatriceAvalAmont[lPointInterpolationAval.I1, lPointInterpolationAmont.I1] +
                   lPointInterpolationAmont.C * (1 - lPointInterpolationAval.C) * ipMatriceAvalAmont[lPointInterpolationAval.I1, lPointInterpolationAmont.I2] +
                   lPointInterpolationAval.C * (1 - lPointInterpolationAmont.C) * ipMatriceAvalAmont[lPointInterpolationAval.I2, lPointInterpolationAmont.I1] +
                   lPointInterpolationAmont.C * lPointInterpolationAval.C * ipMatriceAvalAmont[lPointInterpolationAval.I2, lPointInterpolationAmont.I2];
        }


        #region Matrices Mode Récupération
        #region Matrices de températures
        /// <since>RT2012-1.0.0.12</since>
        public double[] TableauGenereValTempAmont_Recup { get; private set; }

        /// <since>RT2012-1.0.0.12</since>
        public double[] TableauGenereValTempAval_Recup { get; private set; }
        #endregion
        #region Matrices de performances

        /// <since>RT2012-1.0.0.12</since>
        public double[,] TableauPth_Recup { get; private set; }

        /// <since>RT2012-1.0.0.12</since>
        public double[,] TableauPabs_Recup { get; private set; }
        #endregion

        /// <summary>
        /// Fonction permettant de calculer les tableaux dans le cas du mode récupération
        /// </summary>
        /// <version>RT2012-V1.0.0.36</version>
        protected void InitialiserMatriceModeRecuperation()
        {
            // Les températures amont / aval sont selon la norme
            TableauGenereValTempAmont_Recup = new[] { 4, 9.5, 15, 20.5 };
            // The recovery tables below have 6 rows and 4 columns, so rows follow these six aval
            // temperatures and columns the four amont ones, matching the [aval, amont] indexing of
            // interpolerDepuisMatriceAvalAmont_Recup.
            TableauGenereValTempAval_Recup = new double[] { 5, 15, 25, 35, 45, 55 };

            double lPth_Recup;
            double lPabs_Recup;
            // Statut_Donnee_Recup is static, so one status applies to every generator instance.
            // Par_defaut and any unlisted value take the default branch.
            switch (Statut_Donnee_Recup)
            {
                case E_Statut_Donnee_Recup.Certifie:
                    lPth_Recup = Donnees.Pth_recup;
                    lPabs_Recup = Donnees.Pabs_recup;
                    break;
                case E_Statut_Donnee_Recup.Justifie:
                    // Worked example: Pth_recup 10 gives 9, and Pabs_recup is used unchanged.
                    lPth_Recup = Donnees.Pth_recup * 0.9;
                    lPabs_Recup = Donnees.Pabs_recup;
                    break;
                default:
                    // Cas par défaut
                    lPth_Recup = _TableauGenereMatricePerformances[1, 4] * _TableauGenereMatricePuissanceAbsorbeePleineCharge[1, 4] + (0.6 * _TableauGenereMatricePuissanceAbsorbeePleineCharge[1, 4]);
                    lPabs_Recup = _TableauGenereMatricePuissanceAbsorbeePleineCharge[1, 4];
                    break;    
            }

            // Each cell is the reference value times a row factor and a column factor, so the cell
            // in row 4, column 1 equals lPth_Recup. Worked example: lPth_Recup 10 gives
            // 10*1.3*0.83 = 10.79 in the first cell.
            TableauPth_Recup = new[,] 
                    { 
                        { lPth_Recup * 1.3 * 0.83  , lPth_Recup * 1.3              , lPth_Recup * 1.3  * 1.14    , lPth_Recup * 1.3   * 1.275    } ,
                        { lPth_Recup * 1.225 * 0.83, lPth_Recup * 1.225            , lPth_Recup * 1.225* 1.14    , lPth_Recup * 1.225 * 1.275    } ,
                        { lPth_Recup * 1.15  * 0.83, lPth_Recup * 1.15             , lPth_Recup * 1.15 * 1.14    , lPth_Recup * 1.15  * 1.275    } ,
                        { lPth_Recup * 1.075 * 0.83, lPth_Recup * 1.075            , lPth_Recup * 1.075* 1.14    , lPth_Recup * 1.075 * 1.275    } ,
                        { lPth_Recup * 1     * 0.83, lPth_Recup * 1                , lPth_Recup * 1    * 1.14    , lPth_Recup * 1     * 1.275    } ,
                        { lPth_Recup * 0.925 * 0.83, lPth_Recup * 0.925            , lPth_Recup * 0.925* 1.14    , lPth_Recup * 0.925 * 1.275    }
                    };

            // Built on the same row and column pattern as the thermal table, with its own factors.
            // Row 4, column 1 equals lPabs_Recup, and the first row's last cell is 1.4*1.11 =
            // 1.554 times it.
            TableauPabs_Recup = new[,] 
                    { 
                        { lPabs_Recup * 1.4 * 0.945  , lPabs_Recup * 1.4             , lPabs_Recup * 1.4 * 1.055    , lPabs_Recup * 1.4 * 1.11    } ,
                        { lPabs_Recup * 1.3 * 0.945  , lPabs_Recup * 1.3             , lPabs_Recup * 1.3 * 1.055    , lPabs_Recup * 1.3 * 1.11    } ,
                        { lPabs_Recup * 1.2 * 0.945  , lPabs_Recup * 1.2             , lPabs_Recup * 1.2 * 1.055    , lPabs_Recup * 1.2 * 1.11    } ,
                        { lPabs_Recup * 1.1 * 0.945  , lPabs_Recup * 1.1             , lPabs_Recup * 1.1 * 1.055    , lPabs_Recup * 1.1 * 1.11    } ,
                        { lPabs_Recup * 1   * 0.945  , lPabs_Recup * 1               , lPabs_Recup * 1   * 1.055    , lPabs_Recup * 1   * 1.11    } ,
                        { lPabs_Recup * 0.9 * 0.945  , lPabs_Recup * 0.9             , lPabs_Recup * 0.9 * 1.055    , lPabs_Recup * 0.9 * 1.11    }
                    };

        }
        /// <summary>
        /// Méthode d'interpolation des performances thermiques depuis une matrice générale (Mode Recuperation)
        /// </summary>
        /// <version>RT2012-V1.0.0.36</version>
        internal double interpolerDepuisMatriceAvalAmont_Recup(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            // Uses the recovery axes, which stay null until InitialiserMatriceModeRecuperation has
            // run, so that method must be called first.
            PointInterpolationTheta lPointInterpolationAmont = new PointInterpolationTheta(TableauGenereValTempAmont_Recup, ipTheta_Amont);
            PointInterpolationTheta lPointInterpolationAval = new PointInterpolationTheta(TableauGenereValTempAval_Recup, ipTheta_Aval);
            return ((1 - lPointInterpolationAmont.C) * (1 - lPointInterpolationAval.C) * ipMatriceAvalAmont[lPointInterpolationAval.I1, lPointInterpolationAmont.I1]) +
                   (lPointInterpolationAmont.C * (1 - lPointInterpolationAval.C) * ipMatriceAvalAmont[lPointInterpolationAval.I1, lPointInterpolationAmont.I2]) +
                   (lPointInterpolationAval.C * (1 - lPointInterpolationAmont.C) * ipMatriceAvalAmont[lPointInterpolationAval.I2, lPointInterpolationAmont.I1]) +
                   (lPointInterpolationAmont.C * lPointInterpolationAval.C * ipMatriceAvalAmont[lPointInterpolationAval.I2, lPointInterpolationAmont.I2]);
        }
        #endregion
        #region Gestion des matrices par points

        /// <summary>
        /// Chaînes de texte pour la création de matrices respectivement de performances, de puissances absorbées et de correction
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public string MatriceTexteEntreePerformance { get; set; }

        /// <since>RT2012-1.0.0.12</since>
        public string MatriceTexteEntreePabs { get; set; }

        /// <since>RT2012-1.0.0.12</since>
        public string MatriceTexteEntreeCor { get; set; }

        /// <summary>
        /// Méthode de lecture d'une matrice depuis une chaîne de texte
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        private T[,] lireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] lMatrice;
            // A null or empty text yields a null matrix, which verifierEntree later rejects.
            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                // Lecture des lignes
                string[] lLignes = ipMatriceTexte.Split(';');
                // Rows are split on ';' and values on single spaces, and the first row fixes the
                // column count. For example, "1 2 3;4 5 6" gives a 2x3 matrix. A shorter later row
                // leaves its last cells at 0, and a longer one raises IndexOutOfRangeException.
                // Double spaces create empty tokens that become 0.
                int lNbColonnes = lLignes[0].Trim().Split(' ').Length;
                lMatrice = new T[lLignes.Length, lNbColonnes];
                // Remplissage de la matrice
                for (int i = 0; i < lLignes.Length; i++)
                {
                    string[] lValeurs = lLignes[i].Trim().Split(' ');
                    for (int j = 0; j < lValeurs.Length; j++)
                    {
                        lMatrice[i, j] = convertirChaine<T>(lValeurs[j]);
                    }
                }
            }
            else
            {
                lMatrice = null;
            }
            return lMatrice;

        }
        #region Méthode de convertion des chaines en double ou int
        private T convertirChaine<T>(string ipChaine)
        {
            if (typeof(T) == typeof(double))
            {
                Double lDouble;
                // The three attempts accept either decimal mark whatever the current culture,
                // because NumberStyles.Float does not allow group separators. In a comma-decimal
                // culture, "1.5" fails the first try and parses as "1,5". In a dot-decimal
                // culture, "1,5" parses on the third try as "1.5".
                if (!Double.TryParse(ipChaine, NumberStyles.Float, CultureInfo.CurrentCulture, out lDouble) &&
                    !Double.TryParse(ipChaine.Replace('.', ','), NumberStyles.Float, CultureInfo.CurrentCulture, out lDouble)&& 
                    !Double.TryParse(ipChaine.Replace(',', '.'), NumberStyles.Float, CultureInfo.CurrentCulture, out lDouble))
                {
                    lDouble = 0; // On passe à 0 tout ce qui n'est pas un double
                }
                return (T)(object)lDouble;
            }
            if (typeof(T) == typeof(int))
            {
                Int32 lInt32;
                // Uses the current culture with default integer styles; any failure gives 0.
                if (!Int32.TryParse(ipChaine, out lInt32))
                {
                    lInt32 = 0; // On passe à 0 tout ce qui n'est pas un entier
                }
                return (T)(object)lInt32;
            }
            else
            {
                // Types other than double and int yield their default value without reading the
                // text.
                return default(T);
            }

        }
        #endregion

        /// <summary>
        /// Initialisation des matrices d'entrée
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        protected void InitialiserMatriceDepuisEntree()
        {

            // For non-certified data, each matrix is rebuilt at the subclass's size with only the
            // pivot cell set from Val_Pabs or Val_EerOuCop. The correction matrix stays all zero,
            // and any matrix assigned earlier is replaced.
            if (this.StatutDonnee == EnumStatutDonnee.ValPerfNonCertif)
            {
                _TableauPabs = new double[_tailleTableauIndiceTam, _tailleTableauIndiceTav];
                _TableauPabs[_indexPivotTam, _indexPivotTav] = Val_Pabs;
                _TableauPerformance = new double[_tailleTableauIndiceTam, _tailleTableauIndiceTav];
                _TableauPerformance[_indexPivotTam, _indexPivotTav] = Val_EerOuCop;
                _TableauCOR = new double[_tailleTableauIndiceTam, _tailleTableauIndiceTav];
            }
            else
            {
                // Each matrix is read from text only while still null, so a matrix assigned
                // beforehand is kept as is.
                if (_TableauPabs == null)
                {
                    _TableauPabs = lireMatriceTexte<double>(MatriceTexteEntreePabs);
                    // When both temperature choices are 1, only the pivot value of the text matrix
                    // is kept.
                    if (this.ChoixTempAmont == 1 && this.ChoixTempAval == 1)
                    {
                        mettreMatriceAZeroSaufPivot(ref _TableauPabs);
                    }
                }
                if (_TableauPerformance == null)
                {
                    _TableauPerformance = lireMatriceTexte<double>(MatriceTexteEntreePerformance);
                    if (this.ChoixTempAmont == 1 && this.ChoixTempAval == 1)
                    {
                        mettreMatriceAZeroSaufPivot(ref _TableauPerformance);
                    }
                }
                if (_TableauCOR == null)
                {
                    _TableauCOR = lireMatriceTexte<double>(MatriceTexteEntreeCor);
                    if (this.ChoixTempAmont == 1 && this.ChoixTempAval == 1)
                    {
                        mettreMatriceAZeroSaufPivot(ref _TableauCOR);
                    }
                }
            }

        }


        /// <summary>
        /// A cell survives only when both its row equals _indexPivotTam and its column equals
        /// _indexPivotTav. Worked example: with pivot (1,2) in a 3x4 matrix, 11 of the 12 cells
        /// become 0.
        /// </summary>
        private void mettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            for (int i = 0; i < iopMatrice.GetLength(0); i++)
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j++)
                {
                    if (i != _indexPivotTam || j != _indexPivotTav)
                    {
                        iopMatrice[i, j] = 0;
                    }
                }
            }
        }
        #endregion

        #region Indexs de valeurs de matrices dans le cas d'ajustement non linéaire.
        /// <since>RT2012-1.0.0.12</since>
        protected abstract int _indexPivotTam { get; }

        /// <since>RT2012-1.0.0.12</since>
        protected abstract int _indexPivotTav { get; }

        /// <since>RT2012-1.0.0.12</since>
        protected abstract int _tailleTableauIndiceTam { get; }

        /// <since>RT2012-1.0.0.12</since>
        protected abstract int _tailleTableauIndiceTav { get; }

        /// <since>RT2012-1.0.0.12</since>
        protected abstract double _COP_util_max { get; }
        #endregion



        #region Matrices génériques temporaires séléctionnées Statut Qualité donnée
        #region Performances
        /// <since>RT2012-1.0.0.12</since>
        protected double[,] _TableauGenereMatricePerformances;
        #endregion
        #region Pabs
        /// <since>RT2012-1.0.0.12</since>
        protected double[,] _TableauGenereMatricePuissanceAbsorbeePleineCharge;
        #endregion
        #region Ajustement temperatures amont
        /// <since>RT2012-1.0.0.12</since>
        protected double[] _TableauGenereValTempAmont;
        #endregion
        #region Ajustement temperatures aval
        /// <since>RT2012-1.0.0.12</since>
        protected double[] _TableauGenereValTempAval;
        #endregion
        #endregion
        #region Matrices d'entrée
        #region Matrices d'entrées des performances
        /// <since>RT2012-1.0.0.12</since>
        protected double[,] _TableauPerformance;
        #endregion
        #region Matrices d'entrées des pabs
        /// <since>RT2012-1.0.0.12</since>
        protected double[,] _TableauPabs;
        #endregion
        #region Matrices d'entrées de COR
        /// <since>RT2012-1.0.0.12</since>
        protected double[,] _TableauCOR;
        #endregion
        #endregion

        /// <summary>
        /// Permet de vérifier la cohérence des données d'entrée
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        protected void verifierEntree()
        {
            // Should run after InitialiserMatriceDepuisEntree, since that method is what fills
            // these three matrices.
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
            {
                throw new T5Exception(string.Format("Au moins une matrice d'entrée n'est pas spécifiée"));
            }
            // 0 is the int default, so an amont or aval choice that was never assigned fails here.
            if (ChoixTempAmont == 0 || ChoixTempAval == 0)
            {
                throw new T5Exception(string.Format("Au moins une balise Theta_Aval_Air_Eau_ n'est pas spécifiée"));
            }
        }

        #region Donnees
        /// <summary>
        /// One instance per generator, created with the object and never replaced; it is exposed
        /// read-only through Donnees.
        /// </summary>
        private ClasseDonnees _Donnees = new ClasseDonnees();
        internal enum EnumStatutTaux
        {
            Certifie = 0,
            Justifie = 1,
            ParDefaut = 2
        }

        /// <summary>
        /// Statut de la donnée du mode récupération
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        internal enum E_Statut_Donnee_Recup
        {
            /// <summary>
            /// Certifié.
            /// </summary>
            /// <since>RT2012-1.0.0.12</since>
            Certifie = 0,
            /// <summary>
            /// Justifié
            /// </summary>
            /// <since>RT2012-1.0.0.12</since>
            Justifie = 1,
            /// <summary>
            /// Par défaut
            /// </summary>
            /// <since>RT2012-1.0.0.12</since>
            Par_defaut = 2
        }

        /// <summary>
        /// These properties are static, so each value is shared by every GenPacBase instance in the
        /// process, including the heating, cooling and hot-water generators. This is how one
        /// service's figures can reach another.
        /// </summary>
        public static E_Statut_Donnee_Recup Statut_Donnee_Recup { get; set; }
        internal static double Pfou_pc_Ecs_aero { get; set; }
        internal static double Pfou_pc_Fr { get; set; }
        internal static double Qcons_Ecs_aero { get; set; }
        internal static double Qcons_Ecs_recup { get; set; }
        internal static double Qcons_Ecs_maj { get; set; }
        internal static double Qcons_Fr_maj { get; set; }
        internal static double Qcons_Fr_aero { get; set; }
        internal static double Qfou_ECS_recup { get; set; }
        internal static double Qcons_Fr_recup { get; set; }
        internal static double Qcons_Ch_aero { get; set; }
        internal static double Qcons_Ch_recup { get; set; }
        internal static double Qrest_act_ECS { get; set; }
        internal static double Qrest_act_Fr { get; set; }
        internal static double R_puis_dispo { get; set; }
        internal static double Tcharge_Ecs_aero { get; set; }
        internal static double Tcharge_Ecs_aero_maj { get; set; }
        internal static double Tcharge_Fr_aero { get; set; }
        internal static double Tcharge_Fr_aero_maj { get; set; }
        internal static double Tcharge_Ch_aero { get; set; }
        internal static double Tcharge_EcsFr_recup { get; set; }
        internal static double Tcharge_ChFr_recup { get; set; }
        internal static double Corr_cons_Ecs { get; set; }
        internal static double Corr_cons_Ecs_h_moins_1 { get; set; }
        internal static double Corr_cons_Fr { get; set; }
        internal static double Corr_cons_Fr_h_moins_1 { get; set; }
        /// IRT_Data_Source_Ballon_Base Membres
        internal class ClasseDonnees
            : IData_Source_Ballon_Base_Extension
        {
            /// IRT_Data_Source_Ballon_Base Membres
            public RT_Id_Fl_Amont Id_Fl_Amont
            {
                // Always reports water, whatever was assigned.
                get
                {
                    //Eau Glacée
                    return RT_Id_Fl_Amont.Eau;
                }
                set
                {
                    // Assigning any value other than water throws; assigning water is accepted and
                    // changes nothing.
                    if (value != this.Id_Fl_Amont)
                    {
                        throw new T5Exception(string.Format("Id_Fl_Amont non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Amont));
                    }

                }
            }

            /// IRT_Data_Source_Ballon_Base Membres
            public int Rdim
            {
                get;
                set;
            }


            #region IRT_Data_Source_Ballon_Base Membres

            /// <summary>
            /// Id du fluide aval
            ///= Ecs
            /// <para />
            /// IRT_Data_Source_Ballon_Base Membres et autres
            /// </summary>
            /// <since>RT2012</since>
            public E_Id_Fluide Id_Fl_Aval
            {
                // Fixed to water in the same way as Id_Fl_Amont; the setter only checks the value.
                get { return E_Id_Fluide.Eau; }
                set
                {
                    if (value != this.Id_Fl_Aval)
                    {
                        throw new T5Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Aval));
                    }
                }
            }

            #endregion

            #region IRT_Data_Generateur Membres
            #region  IRT_Data_Generateur Membres
            /// <summary>
            /// Id_Fou_Gen 
            /// </summary>
            /// <version>RT2012-V1.0.0.36</version>
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
            {
                get;
                set; 
            }

            /// <summary>
            /// Index
            /// </summary>
            /// <since>RT2012</since>
            public int Index
            {
                get;
                set;
            }
            /// <since>RT2012-1.0.0.12</since>
            public string Name
            {
                get;
                set;
            }
            /// <since>RT2012-1.0.0.12</since>
            public double Pth_recup { get; set; }
            /// <since>RT2012-1.0.0.12</since>
            public double Pabs_recup { get; set; }
            #endregion
            #endregion
        }

        /// <summary>
        /// ValPerfNonCertif makes InitialiserMatriceDepuisEntree build pivot-only matrices instead
        /// of reading the text matrices.
        /// </summary>
        internal enum EnumStatutDonnee
        {
            ValPerfCertif = 1,
            ValPerfNonCertif = 2
        }

        internal enum EnumStatutValPivot
        {
            ValDeclaree = 1,
            ValDefaut = 2
        }

        #endregion
        #endregion

    }
}
