/*
 * Holds the inputs and outputs of a study: Domaine, TypeFlux, Regle, dwellings, level and column
 * counts, an EtudeDebits block and result objects. Setters skip unchanged values. Every
 * notification Etude raises also fires AskCalcul, except the one for EtudeAquacosyResultat, so a
 * listener can recompute after any input change. Changing Domaine, TypeFlux or Regle can force
 * dependent values: HygroB sets the flux and a default extraction pressure, Tertiaire sets the
 * rule, and UpdateAquacosy switches Aquacosy off for the combinations it excludes. EtudeDebits
 * raises only its own PropertyChanged, and the remaining classes are plain containers.
 */
using DalsaTia.Models.Data;
using SoltaRix;
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace DalsaTia.Models
{
    public class Etude : INotifyPropertyChanged
    {
        private Domaine _domaine;
        private TypeFlux _typeFlux;
        private Regle _regle;
        private List<Logement> _logements;
        private bool _aquacosy;
        private int _nbNiveaux;
        private int _nbColonnes;
        private double _crbBnr;
        private TypeEtancheite _typeEtancheite;
        private EtudeAquacosyResultat _etudeAquacosyResultat;
        public Domaine Domaine
        {
            get => _domaine;
            set
            {
                if (value == _domaine)
                {
                    return;
                }
                _domaine = value;
                // HygroB writes the TypeFlux field directly, bypassing its setter, so
                // UpdateAquacosy runs only once below and the TypeFlux notification is raised by
                // hand.
                if (value == Domaine.HygroB)
                {
                    _typeFlux = TypeFlux.InsufflationOuverture;
                    // Only a zero extraction pressure is replaced with 140; a value already set is
                    // kept. Debits is read without a null check, so it must stay non-null.
                    if (Debits.PressionExtraction == 0)
                        Debits.PressionExtraction = 140;

                    OnPropertyChanged(nameof(TypeFlux));
                }
                else if (value == Domaine.Tertiaire)
                {
                    // Tertiaire forces the rule the same way, through the field and a notification
                    // that is raised even if the rule was already R32015ARTBB.
                    _regle = Regle.R32015ARTBB;
                    OnPropertyChanged(nameof(Regle));
                }

                // UpdateAquacosy runs after the forced values so its checks see the new domain,
                // flux and rule. Each notification fires AskCalcul, so one change can request
                // several calculations. For example, switching to Tertiaire while TypeFlux is
                // InsufflationFentre and Aquacosy is on raises Regle, Aquacosy and Domaine, which
                // gives three AskCalcul events.
                UpdateAquacosy();
                OnPropertyChanged(nameof(Domaine));
            }
        }

        public TypeFlux TypeFlux
        {
            get => _typeFlux;
            set
            {
                if (value == _typeFlux)
                {
                    return;
                }
                _typeFlux = value;
                UpdateAquacosy();
                OnPropertyChanged(nameof(TypeFlux));
            }
        }


        public Regle Regle
        {
            get => _regle;
            set
            {
                if (value == _regle)
                {
                    return;
                }
                _regle = value;
                OnPropertyChanged(nameof(Regle));
                // Unlike TypeFlux, Regle notifies before UpdateAquacosy runs, so listeners can see
                // the new rule while Aquacosy still holds its old value.
                UpdateAquacosy();
            }
        }

        private void UpdateAquacosy()
        {
            // Both clears write the field, so AquacosyChanged is not raised, only PropertyChanged
            // and AskCalcul. The second test rereads Aquacosy, so it is skipped once the first
            // test has cleared it.
            if (Aquacosy && TypeFlux == TypeFlux.InsufflationFentre)
            {
                _aquacosy = false;
                OnPropertyChanged(nameof(Aquacosy));
            }

            // For example, Domaine HygroA with TypeFlux InsufflationOuverture and Regle
            // R32015ARTBB turns an active Aquacosy off.
            if (Aquacosy && Domaine == Domaine.HygroA && TypeFlux == TypeFlux.InsufflationOuverture && Regle == Data.Regle.R32015ARTBB)
            {
                _aquacosy = false;
                OnPropertyChanged(nameof(Aquacosy));
            }
        }

        public List<Logement> Logements
        {
            get => _logements;
            set
            {
                // Reference comparison, so editing the current list neither notifies nor requests
                // a calculation.
                if (Equals(value, _logements))
                {
                    return;
                }
                _logements = value;
                OnPropertyChanged(nameof(Logements));
            }
        }
        public bool Aquacosy
        {
            get => _aquacosy;
            set
            {
                if (value == _aquacosy)
                {
                    return;
                }
                _aquacosy = value;
                // AquacosyChanged fires before PropertyChanged, and only for changes made through
                // this setter.
                OnAquacosyChanged();
                OnPropertyChanged(nameof(Aquacosy));
            }
        }

        public EtudeAquacosyResultat EtudeAquacosyResultat
        {
            get => _etudeAquacosyResultat;
            set
            {
                if (Equals(value, _etudeAquacosyResultat))
                {
                    return;
                }
                _etudeAquacosyResultat = value;
                OnPropertyChanged(nameof(EtudeAquacosyResultat));
            }
        }

        /// <summary>
        /// These auto-properties raise nothing, so changing them neither notifies bindings nor
        /// requests a calculation.
        /// </summary>
        public string TypeBoucheCuisine { get; set; } = "Electrique";

        public string TypeBoucheWc { get; set; } = "Electrique";

        public bool T3Optimise { get; set; }

        public EtudeDebits Debits { get; set; } = new() ;
        public int NbNiveaux
        {
            get => _nbNiveaux;
            set
            {
                if (value == _nbNiveaux)
                {
                    return;
                }
                _nbNiveaux = value;
                OnPropertyChanged(nameof(NbNiveaux));
            }
        }

        public int NbColonnes
        {
            get => _nbColonnes;
            set
            {
                if (value == _nbColonnes)
                {
                    return;
                }
                _nbColonnes = value;
                OnPropertyChanged(nameof(NbColonnes));
            }
        }

        public TypeEtancheite TypeEtancheite
        {
            get => _typeEtancheite;
            set
            {
                if (value == _typeEtancheite)
                {
                    return;
                }
                _typeEtancheite = value;
                OnPropertyChanged(nameof(TypeEtancheite));
            }
        }

        public double CrbBnr
        {
            get => _crbBnr;
            set
            {
                // double.Equals treats NaN as equal to NaN, so assigning NaN twice notifies only
                // once.
                if (value.Equals(_crbBnr))
                {
                    return;
                }
                _crbBnr = value;
                OnPropertyChanged(nameof(CrbBnr));
            }
        }

        /// <summary>
        /// Caisson and Resultat are replaced without any notification or AskCalcul.
        /// </summary>
        public EtudeCaisson Caisson { get; set; }

        public EtudeResultat Resultat { get; set; }

        /// <summary>
        /// AskCalcul carries no data, so handlers read the study itself.
        /// </summary>
        public event EventHandler AskCalcul;

        private void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            // Without this exclusion, storing a result from an AskCalcul handler would request
            // another calculation.
            if (propertyName != nameof(EtudeAquacosyResultat))
                OnAskCalcul();
        }

        private void OnAskCalcul()
        {
            AskCalcul?.Invoke(this, EventArgs.Empty);
        }

        public event EventHandler AquacosyChanged;

        /// <summary>
        /// Virtual so that a derived class can change what happens when Aquacosy is set.
        /// </summary>
        protected virtual void OnAquacosyChanged()
        {
            AquacosyChanged?.Invoke(this, EventArgs.Empty);
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }

    /// <summary>
    /// Holds plain result values in two groups suffixed 100 and 200; setting them raises nothing.
    /// </summary>
    public class EtudeAquacosyResultat
    {
        public double QvRepMoy100 { get; set; }

        public double UaAquacosy100 { get; set; }

        public double CopAquacosy100 { get; set; }

        public double PabsAquacosy100 { get; set; }

        public double QvRepMoy200 { get; set; }

        public double UaAquacosy200 { get; set; }

        public double CopAquacosy200 { get; set; }

        public double PabsAquacosy200 { get; set; }
    }

    /// <summary>
    /// Each setter skips values equal by Equals and raises only this class's PropertyChanged.
    /// Nothing in Etude forwards these changes to AskCalcul.
    /// </summary>
    public class EtudeDebits: INotifyPropertyChanged
    {
        private double _qMax;
        private double _qMin;
        private int _pressionExtraction;
        private double _qMaxIns;
        private double _qMinIns;
        private int _pressionInsufflation;
        private double _qvRep;
        private double _debitRep1;
        private double _debitRep2;
        private double _debitRep3A;
        private double _debitRep3B;

        public double QMax
        {
            get => _qMax;
            set
            {
                if (value.Equals(_qMax))
                {
                    return;
                }
                _qMax = value;
                OnPropertyChanged(nameof(QMax));
            }
        }

        public double QMin
        {
            get => _qMin;
            set
            {
                if (value.Equals(_qMin))
                {
                    return;
                }
                _qMin = value;
                OnPropertyChanged(nameof(QMin));
            }
        }

        /// <summary>
        /// The Domaine setter fills this with 140 when it is zero.
        /// </summary>
        public int PressionExtraction
        {
            get => _pressionExtraction;
            set
            {
                if (value == _pressionExtraction)
                {
                    return;
                }
                _pressionExtraction = value;
                OnPropertyChanged(nameof(PressionExtraction));
            }
        }

        public double QMaxIns
        {
            get => _qMaxIns;
            set
            {
                if (value.Equals(_qMaxIns))
                {
                    return;
                }
                _qMaxIns = value;
                OnPropertyChanged(nameof(QMaxIns));
            }
        }

        public double QMinIns
        {
            get => _qMinIns;
            set
            {
                if (value.Equals(_qMinIns))
                {
                    return;
                }
                _qMinIns = value;
                OnPropertyChanged(nameof(QMinIns));
            }
        }

        public int PressionInsufflation
        {
            get => _pressionInsufflation;
            set
            {
                if (value == _pressionInsufflation)
                {
                    return;
                }
                _pressionInsufflation = value;
                OnPropertyChanged(nameof(PressionInsufflation));
            }
        }

        public double QvRep
        {
            get => _qvRep;
            set
            {
                if (value.Equals(_qvRep))
                {
                    return;
                }
                _qvRep = value;
                OnPropertyChanged(nameof(QvRep));
            }
        }

        public double DebitRep1
        {
            get => _debitRep1;
            set
            {
                if (value.Equals(_debitRep1))
                {
                    return;
                }
                _debitRep1 = value;
                OnPropertyChanged(nameof(DebitRep1));
            }
        }

        public double DebitRep2
        {
            get => _debitRep2;
            set
            {
                if (value.Equals(_debitRep2))
                {
                    return;
                }
                _debitRep2 = value;
                OnPropertyChanged(nameof(DebitRep2));
            }
        }

        public double DebitRep3A
        {
            get => _debitRep3A;
            set
            {
                if (value.Equals(_debitRep3A))
                {
                    return;
                }
                _debitRep3A = value;
                OnPropertyChanged(nameof(DebitRep3A));
            }
        }

        public double DebitRep3B
        {
            get => _debitRep3B;
            set
            {
                if (value.Equals(_debitRep3B))
                {
                    return;
                }
                _debitRep3B = value;
                OnPropertyChanged(nameof(DebitRep3B));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Every setter passes its own name; the null default would signal that all properties
        /// changed.
        /// </summary>
        private void OnPropertyChanged(string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    /// <summary>
    /// Holds a single result value and raises no notification.
    /// </summary>
    public class EtudeResultat
    {
        public double SmeaStandard { get; set; }
    }
}
