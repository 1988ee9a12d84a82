using System;
using COMETH.Moteur;
using RE2020.Entree;
using RE2020.Extensions;

namespace RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase
{
    /// <summary>
    /// Implementation de l'element de base de pkom3 avec qu'elle que soit le service (chauffage, froid, ecs). 
    /// </summary>
    abstract class T5_Obridex_Pkom4_Base : COMETH_Objet, IMoteur_Generateur_Thermodynamique
    {
        #region Attributs
        /// <summary>
        /// Input tables are indexed [aval, amont]. When built from single user values they are
        /// sized _tailleTableauIndiceTav × _tailleTableauIndiceTam.
        /// </summary>
        protected double[,] _TableauPabs = null;
        protected double[,] _TableauPerformance = null;
        protected double[,] _TableauCOR = null;
        protected double[] _TableauGenereValTempAmont = null;
        protected double[] _TableauGenereValTempAval = null;
        protected double[,] _TableauGenereMatricePerformances = null;
        protected double[,] _TableauGenereMatricePuissanceAbsorbeePleineCharge = null;
        private ClasseDonnees _Donnees = new ClasseDonnees();
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }
        public double Paux_Commune { get; set; }
        public double TauxInitial { get; set; }

        #region TauxAjuste
        /// <summary>
        /// Taux de fonctionnement auxiliaire spécifique à cette PAC ajusté en fonction du label et de l'existence de certification ou justification (taux d'auxiliaire -TAC_-).
        /// Cette variable vaudra 2% en valeur forfaitaire, 110% du taux initial si mesuré ou justifié ou 100% du taux initial si certifié. 
        /// Declenchera une erreur si différends états sont présents en entrée.
        /// </summary>
        public double TauxAjuste 
        {
            // Computed once, on the first read. Statut_Taux and TauxInitial must be set before
            // that read; later changes are ignored.
            get
            {
                if (!_TauxAjuste.HasValue)
                {
                    initialiserTauxAjuste(out _TauxAjuste);
                }
                return _TauxAjuste.Value;
            }
        }
        private double? _TauxAjuste;
        /// <summary>
        /// Permet d'initialiser la valeur unique de TauxAjuste en fonction des entrées de l'utilisateur.
        /// </summary>
        /// <param name="opTauxAjuste"></param>
        private void initialiserTauxAjuste(out double? opTauxAjuste)
        {
            // Example: a measured TauxInitial of 0.03 gives 0.033, and a certified 0.03 stays
            // 0.03. Forfaitaire is always 0.02. Any other status throws on the first read.
            switch (this.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Forfaitaire:
                    opTauxAjuste = 0.02;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Mesuree_Justifiee_Hors_NF_VP:
                    opTauxAjuste = TauxInitial * 1.1;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifie_NF_VP:
                    opTauxAjuste = TauxInitial;
                    break;
                default:
                    throw new Exception("Valeur de Statut_Taux non pris en charge");
            }
        }
        #endregion

        #region Val_EerOuCop, StatutDonnee
        /// <summary>
        /// valeurs de cop ou d'eer mesurée pour la pac
        /// </summary>
        public double Val_EerOuCop { get; set; }
        /// <summary>
        /// précise si la puissance absorbees mesurée aux conditions nominales est connue
        /// </summary>
        public E_Existe_Valeur_Certifiee_Mesuree StatutDonnee { get; set; }
        #endregion

        #region Val_Pabs, StatutValPivot
        /// <summary>
        /// puissance absorbée à pleine charge en kW
        /// </summary>
        public double Val_Pabs { get; set; }
        /// <summary>
        /// permet de connaître le statut des valeurs entrées par l'utilisateur. 
        /// si defaut, utilsation du CEP, sinon la donnée est connue
        /// </summary>
        public E_Valeur_Declaree_Defaut StatutValPivot { get; set; }
        #endregion

        #region _ValCopOuEerAjuste, _ValPabsAjuste

        /// <summary>
        /// Permet d'obtenir la valeur ajustée de l'EER ou du COP. 
        /// Doit être appelée après avoir généré les matrices normées c'est à dire après Initialise
        /// </summary>
        protected double _ValCopOuEerAjuste
        {
            // Reads the pivot cell [pivot aval, pivot amont] and throws if Initialise has not
            // generated the matrix.
            get
            {
                if (_TableauGenereMatricePerformances == null) throw new Exception("Matrice de performance non renseignée");
                return _TableauGenereMatricePerformances[this._indexPivotTav, this._indexPivotTam];
            }
        }
        /// <summary>
        /// Permet d'obtenir la valeur ajustée de la puissance absorbée. 
        /// Doit être appelée après avoir généré les matrices normées c'est à dire après Initialise
        /// </summary>
        protected double _ValPabsAjuste 
        {
            get
            {
                if (_TableauGenereMatricePuissanceAbsorbeePleineCharge == null) throw new Exception("Matrice Pabs non renseignée");
                // The generated matrix holds W, and this returns kW, e.g. 2500 gives 2.5.
                return _TableauGenereMatricePuissanceAbsorbeePleineCharge[this._indexPivotTav, this._indexPivotTam] / 1000.0; // en kW
            }
        }
        /// <summary>
        /// index du pivot pour la température aval.
        /// Implementation pour un moteur de chauffage et de froid
        /// </summary>
        protected abstract int _indexPivotTav { get; }
        /// <summary>
        /// index du pivot pour la température amont.
        /// Implementation pour un moteur de chauffage et de froid
        /// </summary>
        protected abstract int _indexPivotTam { get; }
        /// <summary>
        /// Taille du tableau des indices TempAval 
        /// Implementation pour un moteur de chauffage et de froid
        /// </summary>
        protected abstract int _tailleTableauIndiceTav { get; }
        /// <summary>
        /// Taille du tableau des indices TempAmont 
        /// Implementation pour un moteur de chauffage et de froid
        /// </summary>
        protected abstract int _tailleTableauIndiceTam { get; }
        /// <summary>
        /// Cop max utilisé pour remplir les matrices de performance
        /// Implementation pour un moteur de chauffage et de froid
        /// </summary>
        protected abstract double _COP_util_max { get; }
        #endregion

        /// <summary>
        /// Données entrées par l'utilisateur et utilisables dans le moteur.
        /// </summary>
        internal ClasseDonnees Donnees { get { return _Donnees; } }

        internal int ChoixTempAval { get; set; }

        internal int ChoixTempAmont { get; set; }

        internal class ClasseDonnees : RE2020.Extensions.IData_Source_Ballon_Base_Extension
        {
            public RE2020.Extensions.RT_Id_Fl_Amont Id_Fl_Amont { get; set; }

            public int Rdim { get { return 1; } set { } }

            public RE2020.Extensions.E_Id_Fluide Id_Fl_Aval { get; set; }

            public RE2020.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

            public int Index { get; set; }

            public string Name { get; set; }

            public int Id_Parent_Production_Stockage { get; set; }
        }
        #endregion

        #region Devoir de conception
        public abstract RE2020.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
        #endregion

        #region Implementation de IMoteur_Generateur

        /// <summary>
        /// Both accessors always throw, so callers must not use Data on these engines.
        /// </summary>
        public RE2020.Extensions.NORBEMEX_Data_Generateur Data { get { throw new Exception("Non implémenté"); } set { throw new Exception("Non implémenté"); } }

        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Elec; } }

        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Q_cons { get; internal set; }

        public double Q_fou { get; set; }

        public double Qprelec { get; internal set; }

        public double Qrest { get; internal set; }

        public double Taux_Charge { get; internal set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }

        public double Phi_Rejet { get; internal set; }

        #endregion Implementation de IMoteur_Generateur

        #region Implémentation IMoteur_Generateur_Thermo
        /// <summary>
        /// Source amont pour le calcul de la PAC aérothermique
        /// Implémentation de IMoteur_Generateur_Thermo
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }
        /// <summary>
        /// Température du milieu amont en considérant la source de ce milieu.
        /// Implémentation de IMoteur_Generateur_Thermo
        /// </summary>
        public double Theta_amont { get; set; }

        public double Waux_Am { get; set; }

        #endregion

        #region Methodes partagees
        /// <summary>
        /// Methode partagée avec le chauffage et le refroidissement
        /// </summary>
        protected double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            double lPerformanceAvantPerformanceMax = 0;
            PointInterpolationTheta PerformanceAmont = new PointInterpolationTheta(_TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta PerformanceAval = new PointInterpolationTheta(_TableauGenereValTempAval, ipTheta_Aval);
            lPerformanceAvantPerformanceMax =
                (1 - PerformanceAmont.C) * (1 - PerformanceAval.C) * ipMatriceAvalAmont[PerformanceAval.I1, PerformanceAmont.I1]
                + PerformanceAmont.C * (1 - PerformanceAval.C) * ipMatriceAvalAmont[PerformanceAval.I1, PerformanceAmont.I2]
                + PerformanceAval.C * (1 - PerformanceAmont.C) * ipMatriceAvalAmont[PerformanceAval.I2, PerformanceAmont.I1]
                + PerformanceAmont.C * PerformanceAval.C * ipMatriceAvalAmont[PerformanceAval.I2, PerformanceAmont.I2];

            return lPerformanceAvantPerformanceMax;
        }
        #endregion
        #region Methodes de preprocencitionnement des donnees d'entrée
        /// <summary>
        /// Methodes d'implementation permettant de convertir les formats texte de matrice d'entrée en matrice. 
        /// Les matrices texte d'entrée doivent être renseignees aussi bien pour du froid que du chauffage.
        /// Les matrices de sortie existent forcemment la generation.
        /// Ces matrices seront utilisées partout au long du calcul.
        /// </summary>

        public string MatriceTexteEntreePerformance { get; set; }
        public string MatriceTexteEntreePabs { get; set; }
        public string MatriceTexteEntreeCor { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }
        /// <summary>
        /// Rows are separated by ';' and values by single spaces. The column count comes from the
        /// first row, so "1 2;3 4" gives a 2×2 matrix. A shorter row leaves zeros, and a longer row
        /// throws IndexOutOfRangeException. Consecutive spaces yield empty tokens that become 0 and
        /// take a column. Null or empty text returns null.
        /// </summary>
        private T[,] lireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] lMatriceAValeurs;
            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                string[] NombreLignes = ipMatriceTexte.Split(';');
                int nombreColonnes = NombreLignes[0].Trim().Split(' ').Length;
                lMatriceAValeurs = new T[NombreLignes.Length, nombreColonnes];
                for (int lNumeroLigne = 0; lNumeroLigne < NombreLignes.Length; lNumeroLigne++)
                {
                    string[] lValeursFlottantesSplitees = NombreLignes[lNumeroLigne].Trim().Split(' ');
                    for (int lNumeroValeur = 0; lNumeroValeur < lValeursFlottantesSplitees.Length; lNumeroValeur++)
                    {
                        lMatriceAValeurs[lNumeroLigne, lNumeroValeur] = convertirChaine<T>(lValeursFlottantesSplitees[lNumeroValeur]);
                    }
                }
            }
            else
            {
                lMatriceAValeurs = null;
            }
            return lMatriceAValeurs;

        }
        /// <summary>
        /// Methode pour convertir les valeurs textes en double ou en entier.
        /// Renvoie la valeur par défaut quand le type demande n'est pas pris en charge
        /// </summary>
        private T convertirChaine<T>(string ipChaine)
        {
            //méthode pour convertir en double
            // on essaye d'abord la conversion avec la culture courante
            // on essaye ensuite la conversion en remplacant les points par les virgules puis les virgules par les points
            T lValeurTypee;
            // Tries the current culture first, then with '.' replaced by ',', then ',' by '.'.
            // Text that still fails becomes 0 with no error raised.
            if (typeof(T) == typeof(double))
            {
                double lValeurFlottante;
                if (!double.TryParse(ipChaine, out lValeurFlottante))
                {
                    if (!double.TryParse(ipChaine.Replace('.', ','), out lValeurFlottante))
                    {
                        if (!double.TryParse(ipChaine.Replace(',', '.'), out lValeurFlottante))
                        {
                            lValeurFlottante = 0;
                        }
                    }
                }
                lValeurTypee = (T)(object)lValeurFlottante;
            }
            else if (typeof(T) == typeof(int))
            {
                int lValeurInteger;
                if (!int.TryParse(ipChaine, out lValeurInteger))
                {
                    lValeurInteger = 0;
                }
                lValeurTypee = (T)(object)lValeurInteger;
            }
            else
            {
                // Types other than double and int get their default value.
                lValeurTypee = default(T);
            }
            return lValeurTypee;
        }

        /// <summary>
        /// For a single user-entered value, only the pivot cell of Pabs and performance is set;
        /// every other cell, and the whole COR table, stays 0. Otherwise each table is parsed only
        /// while still null, so repeated calls keep the first parse. ChoixTempAval and
        /// ChoixTempAmont are read as they stand at call time.
        /// </summary>
        protected void InitialiserMatriceDepuisEntree()
        {
            if (StatutDonnee == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Saisie_Utilisateur)
            {
                _TableauPabs = new double[_tailleTableauIndiceTav, this._tailleTableauIndiceTam];
                _TableauPabs[this._indexPivotTav, this._indexPivotTam] = Val_Pabs;
                _TableauPerformance = new double[_tailleTableauIndiceTav, this._tailleTableauIndiceTam];
                _TableauPerformance[this._indexPivotTav, this._indexPivotTam] = Val_EerOuCop;
                _TableauCOR = new double[_tailleTableauIndiceTav, this._tailleTableauIndiceTam];
            }
            else
            {
                if (_TableauPabs == null)
                {
                    _TableauPabs = lireMatriceTexte<double>(MatriceTexteEntreePabs);
                    // When both choices equal 1, every cell except the pivot is zeroed.
                    if (ChoixTempAmont == 1 && ChoixTempAval == 1) mettreMatriceAZeroSaufPivot(ref _TableauPabs);
                }
                if (_TableauPerformance == null)
                {
                    _TableauPerformance = lireMatriceTexte<double>(MatriceTexteEntreePerformance);
                    if (ChoixTempAmont == 1 && ChoixTempAval == 1) mettreMatriceAZeroSaufPivot(ref _TableauPerformance);
                }
                if (_TableauCOR == null)
                {
                    _TableauCOR = lireMatriceTexte<double>(MatriceTexteEntreeCor);
                    if (ChoixTempAmont == 1 && ChoixTempAval == 1) mettreMatriceAZeroSaufPivot(ref _TableauCOR);
                }
            }
        }
        /// <summary>
        /// mets la matrice à 0 sauf pour le pivot selon les conditions techniques explicitées dans le devoir de conception
        /// </summary>
        /// <param name="iopMatrice"></param>
        private void mettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            // If the pivot indexes fall outside the matrix, every cell is zeroed.
            for (int i = 0; i < iopMatrice.GetLength(0); i++)
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j++)
                {
                    if (i != this._indexPivotTav || j != this._indexPivotTam)
                    {
                        iopMatrice[i, j] = 0;
                    }
                }
            }
        }
        #endregion
        #region vérification des données d'entrée
        protected void verifierEntree()
        {
            // All three tables are required, whichever branch filled them.
            if ((_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null))
                throw new Exception(string.Format("Au moins une matrice d'entrée n'est pas spécifiée"));
        }
        #endregion


    }
}
