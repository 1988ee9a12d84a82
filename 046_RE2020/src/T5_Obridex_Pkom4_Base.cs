/*
 * Models an outdoor-air heat pump whose performance and absorbed power come from matrices indexed
 * by downstream and upstream temperature. The input matrices are either parsed from
 * semicolon-separated rows of space-separated numbers or built from a single pivot value. Derived
 * classes must fill the generated axis and result arrays before any pivot read or interpolation.
 * After that, full-load values are read at the pivot cell or bilinearly interpolated at actual
 * temperatures. The adjusted auxiliary rate is computed lazily from its status on first read and
 * then kept.
 */
using System;
using System.Globalization;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020
{

    /// <summary>
    /// générateur producteur de chaleur de type PAC air extérieur / eau avec compresseur, et ventilation de l'évaporateur  (PKOM4)
    /// </summary>
    internal abstract class T5_Obridex_Pkom4_Base :  COMETH_Objet, IMoteur_Generateur_Thermodynamique
    {
        /// <summary>
        /// Cache for TauxAjuste. It stays null until the first read, so Statut_Taux and TauxInitial
        /// must be set before that read.
        /// </summary>
        double? _TauxAjuste = null;
        /// <summary>
        /// Input matrices, indexed [downstream index, upstream index]. They are passed as-is to the
        /// generator in derived classes.
        /// </summary>
        protected double[,] _TableauPabs;
        protected double[,] _TableauPerformance;
        protected double[,] _TableauCOR;
        /// <summary>
        /// Generated temperature axes and result matrices, filled by reference in derived
        /// Initialise methods. They stay null until then.
        /// </summary>
        protected double[] _TableauGenereValTempAmont;
        protected double[] _TableauGenereValTempAval;
        protected double[,] _TableauGenereMatricePerformances;
        protected double[,] _TableauGenereMatricePuissanceAbsorbeePleineCharge;

        protected T5_Obridex_Pkom4_Base() { }

        /// <summary>
        /// The pivot indices locate the rated point inside the generated matrices. The sizes give
        /// the dimensions used when input matrices are built from a single pivot value.
        /// </summary>
        protected abstract int _indexPivotTav { get; }
        protected abstract int _indexPivotTam { get; }
        protected abstract int _tailleTableauIndiceTav { get; }
        protected abstract int _tailleTableauIndiceTam { get; }
        protected abstract double _COP_util_max { get; }


        public abstract RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }

        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }
        public double Paux_Commune { get; set; }
        public double TauxInitial { get; set; }
        /// <summary>
        /// Computed once and then returned unchanged. Later changes to Statut_Taux or TauxInitial
        /// have no effect after the first read.
        /// </summary>
        public double TauxAjuste
        {
            get
            {
                if (!this._TauxAjuste.HasValue)
                {
                    this.initialiserTauxAjuste(out this._TauxAjuste);
                }
                return this._TauxAjuste.Value;
            }
        }
        private void initialiserTauxAjuste(out double? opTauxAjuste)
        {
            switch (this.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    // The default status ignores TauxInitial and uses a fixed rate of 0.02.
                    opTauxAjuste = 0.02;
                    break;

                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    // A justified value is raised by 10 percent, so an initial rate of 0.05
                    // becomes 0.055.
                    opTauxAjuste = this.TauxInitial * 1.1;
                    break;

                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    opTauxAjuste = this.TauxInitial;
                    break;

                default:
                    // Any status outside the three handled ones makes the first read of TauxAjuste
                    // throw.
                    throw new Exception("Valeur de Statut_Taux non pris en charge");
            }
        }
        public E_Existe_Valeur_Certifiee_Mesuree StatutDonnee { get; set; }
        public double Val_EerOuCop { get; set; }
        public double Val_Pabs { get; set; }

        /// <summary>
        /// Reads the pivot cell of the generated performance matrix. It throws if the derived class
        /// has not yet generated it.
        /// </summary>
        protected double _ValCopOuEerAjuste
        {
            get 
            {
                if (this._TableauGenereMatricePerformances is null)
                    throw new Exception("Matrice de performance non renseignée");
                return this._TableauGenereMatricePerformances[this._indexPivotTav, this._indexPivotTam]; 
            } 
        }
        protected double _ValPabsAjuste
        {
            get 
            {
                if (this._TableauGenereMatricePuissanceAbsorbeePleineCharge is null)
                    throw new Exception("Matrice Pabs non renseignée");
                // Division by 1000 converts the stored value to the unit that Pn_Gen_Ch and
                // Paux_Commune_Ch multiply back by 1000. For example, a cell of 2000 gives 2.0.
                return this._TableauGenereMatricePuissanceAbsorbeePleineCharge[this._indexPivotTav, this._indexPivotTam] / 1000.0; 
            }
        }

        public E_Valeur_Declaree_Defaut StatutValPivot { get; set; }


        /// <summary>
        /// Holds the descriptive data, including Name, which is passed to the generator. It is
        /// created once per instance.
        /// </summary>
        T5_Obridex_Pkom4_Base.ClasseDonnees _Donnees =  new T5_Obridex_Pkom4_Base.ClasseDonnees();


        internal T5_Obridex_Pkom4_Base.ClasseDonnees Donnees { get { return _Donnees; } }
        internal int ChoixTempAval { get; set; }
        internal int ChoixTempAmont { get; set; }
        public NORBEMEX_Data_Generateur Data
        {
            get
            {
                throw new Exception("Non implémenté");
            }

            set
            {
                throw new Exception("Non implémenté");
            }
        }
        /// <summary>
        /// The energy type is fixed to electricity, and this matches the key under which
        /// consumption is recorded.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }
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
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        /// <summary>
        /// Bilinear interpolation over the generated axes, with rows indexed by downstream
        /// temperature and columns by upstream temperature. Both generated axes must be filled
        /// before this is called.
        /// </summary>
        protected double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            var lTVE_Amont = new PointInterpolationTheta(this._TableauGenereValTempAmont, ipTheta_Amont);
            var lTVE_Aval = new PointInterpolationTheta(this._TableauGenereValTempAval, ipTheta_Aval);
            // Each corner is weighted by the product of the two C factors or their complements, so
            // the four weights always add to 1. With both C equal to 0 the result is the [I1, I1]
            // cell, and with both equal to 1 it is the [I2, I2] cell.
            double lResultat = (1 - lTVE_Amont.C) * (1 - lTVE_Aval.C) * ipMatriceAvalAmont [lTVE_Aval.I1, lTVE_Amont.I1]
                               + lTVE_Amont.C       * (1 - lTVE_Aval.C) * ipMatriceAvalAmont [lTVE_Aval.I1, lTVE_Amont.I2]
                               + lTVE_Aval.C        * (1 - lTVE_Amont.C) * ipMatriceAvalAmont[lTVE_Aval.I2, lTVE_Amont.I1]
                               + lTVE_Amont.C       * lTVE_Aval.C * ipMatriceAvalAmont [lTVE_Aval.I2, lTVE_Amont.I2];
            return lResultat;
        }




        #region Initialisation des courbes avec valeurs d'entrée

        public string MatriceTexteEntreePerformance {get;set;}
        public string MatriceTexteEntreePabs {get;set;}
        public string MatriceTexteEntreeCor {get;set;}

        public int Id_Parent_Production_Stockage { get; set; }
        #region Méthodes de lecture chaine/matrice et conversion chaine

        /// <summary>
        /// Parses text such as "1 2;3 4" into a 2x2 matrix. Semicolons split rows, single spaces
        /// split values, and each row is trimmed first. Null or empty text gives null, which
        /// verifierEntree then rejects.
        /// </summary>
        private T[,] lireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] retour;
            if (!String.IsNullOrEmpty(ipMatriceTexte))
            {
                var lignes = ipMatriceTexte.Split(';');
                // The column count is taken from the first row only.
                int nbColonnes = lignes [0].Trim().Split(' ').Length;
                retour = new T[lignes.Length, nbColonnes];
                for (int i = 0; i < lignes.Length; i++)
                {
                    var chaineValeurs = lignes[i].Trim().Split(' ');
                    for (int j = 0; j < chaineValeurs.Length; j++)
                    {
                        retour[i, j] = convertirChaine<T>(chaineValeurs[j]);
                    }
                }
            }
            else
            {
                retour = null;
            }
            return retour;
        }

        /// <summary>
        /// Only double and int are converted. Any other type yields its default value.
        /// </summary>
        private T convertirChaine <T>(string ipChaine)
        {
            T retour;
            if (typeof(T) == typeof(double))
            {
                double valeur_Convertie;
                // Tries the current culture first, then with dots turned into commas, then with
                // commas turned into dots. A text that parses in none of the three ways becomes 0
                // instead of throwing.
                if (!double.TryParse(ipChaine, NumberStyles.Float, CultureInfo.CurrentCulture, out valeur_Convertie) && !double.TryParse(ipChaine.Replace('.', ','), NumberStyles.Float, CultureInfo.CurrentCulture, out valeur_Convertie) && !double.TryParse(ipChaine.Replace(',', '.'), NumberStyles.Float, CultureInfo.CurrentCulture, out valeur_Convertie))
                {
                    valeur_Convertie = 0;
                }
                // The cast through object converts the parsed double back to the generic type T.
                retour = (T)(object)valeur_Convertie;
            }
            else if(typeof(T) == typeof(int))
            {
                int valeur_Convertie;
                if (!int.TryParse(ipChaine, out valeur_Convertie))
                {
                    valeur_Convertie = 0;
                }
                retour = (T)(object)valeur_Convertie;
            }
            else
            {
                retour = default(T);
            }
            return retour;
        }

        /// <summary>
        /// Fills the three input matrices from the certification status, and must run before
        /// verifierEntree and the generator call.
        /// </summary>
        protected void InitialiserMatriceDepuisEntree()
        {
            // With no certified or measured performance, each matrix is all zeros except Val_Pabs
            // or Val_EerOuCop at the pivot cell. The COR matrix stays entirely zero.
            if (StatutDonnee == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                this._TableauPabs = new double[_tailleTableauIndiceTav, _tailleTableauIndiceTam];
                this._TableauPabs[_indexPivotTav, _indexPivotTam] = Val_Pabs;

                this._TableauPerformance = new double[_tailleTableauIndiceTav, _tailleTableauIndiceTam];
                this._TableauPerformance[_indexPivotTav, _indexPivotTam] = Val_EerOuCop;

                this._TableauCOR = new double[_tailleTableauIndiceTav, _tailleTableauIndiceTam];
            }
            else
            {
                // Text is parsed only while the matrix is still null, so a matrix already assigned
                // is kept.
                if (this._TableauPabs == null)
                {
                    this._TableauPabs = lireMatriceTexte<double>(MatriceTexteEntreePabs);
                    // When both temperature choices equal 1, only the pivot cell of the parsed
                    // matrix is kept. That test uses the choice values as they stand when this
                    // method runs.
                    if (this.ChoixTempAmont == 1 && this.ChoixTempAval == 1)
                    {
                        mettreMatriceAZeroSaufPivot(ref this._TableauPabs);
                    }
                }

                if (this._TableauPerformance == null)
                {
                    this._TableauPerformance = lireMatriceTexte<double>(MatriceTexteEntreePerformance);
                    if (this.ChoixTempAmont == 1 && this.ChoixTempAval == 1)
                    {
                        mettreMatriceAZeroSaufPivot(ref this._TableauPerformance);
                    }
                }
                if (this._TableauCOR == null)
                {
                    this._TableauCOR = lireMatriceTexte<double>(MatriceTexteEntreeCor);
                    if (this.ChoixTempAmont == 1 && this.ChoixTempAval == 1)
                    {
                        mettreMatriceAZeroSaufPivot(ref this._TableauCOR);
                    }
                }
            }
        }

        /// <summary>
        /// Zeroes every cell except [pivot downstream, pivot upstream]. A matrix smaller than the
        /// pivot indices keeps no value at all.
        /// </summary>
        private void mettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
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
        /// <summary>
        /// Throws if any of the three input matrices is still null, for example when its text was
        /// empty.
        /// </summary>
        protected void verifierEntree()
        {
            if (_TableauCOR is null
                || _TableauPerformance is null
                || _TableauPabs is null)
            {
                throw new Exception(String.Format ($"Au moins une matrice d'entrée n'est pas spécifiée"));
            }
        }
        #endregion

        #endregion

        /// <summary>
        /// Descriptive data for the generator. Rdim is read by the load calculation in derived
        /// classes.
        /// </summary>
        internal class ClasseDonnees : IData_Source_Ballon_Base_Extension
        {
            public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }
            /// <summary>
            /// Rdim is always 1 and its setter discards the value, so dividing or multiplying by it
            /// leaves flows unchanged.
            /// </summary>
            public int Rdim { get { return 1; } set { } }
            public E_Id_Fluide Id_Fl_Aval { get; set; }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
            public int Index { get; set; }
            public string Name { get; set; }
            public int Id_Parent_Production_Stockage { get; set; }
        }
    }
}
