/*
 * Backs the dwelling dialog, where the user edits copies of a study's dwellings. LogementChanged
 * keeps each dwelling's list of allowed TypeAquacosy values in step with its type and room counts,
 * and LuaService checks each configuration. Nothing is written back to the Etude until validation
 * succeeds, and then AskClose is raised. When Etude.Aquacosy is set, LogementChanged is registered
 * on the collection through AddHandler. It is also called directly to seed new and copied rows.
 * The window must call OnExit while closing so the handler is detached and the rows are cleared.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System;
using System.Linq;
using System.Windows;
using DalsaTia.Helpers.Commands;
using DalsaTia.Helpers.Core;
using DalsaTia.Models.Data;
using DalsaTia.Models;
using DalsaTia.Services;
using SoltaRix;
using RelayCommand = DalsaTia.Helpers.Commands.RelayCommand;

namespace DalsaTia.ViewModels
{
    public class LogementWindowViewModel : INotifyPropertyChanged
    {
        #region Pulbic

        #region Constructeurs

        public LogementWindowViewModel(LuaService luaService, Etude etude)
        {
            this.Etude = etude;
            this._luaService = luaService;

            // The collection and its dwellings are copies, so rows added, removed or edited here
            // leave etude.Logements unchanged until validation.
            this.Logements = new ObservableCollection<Logement>(etude.Logements.Select(x => new Logement
            {
                TypeLogement = x.TypeLogement, NbSalleDeBainWc = x.NbSalleDeBainWc, NbSalleDeBain = x.NbSalleDeBain, NbWc = x.NbWc,
                NbSalleEau = x.NbSalleEau, TypeAquacosy = x.TypeAquacosy, TypeAquacosys = x.TypeAquacosys, Quantite = x.Quantite
            }));

            // With Aquacosy enabled, the handler is attached and then run once per row as a
            // TypeLogement change. Every copied dwelling therefore gets its allowed list and a
            // valid selection before the grid shows it.
            if (etude.Aquacosy)
            {
                Logements.AddHandler(LogementChanged);

                foreach (var logement in Logements)
                {
                    LogementChanged(logement, new PropertyChangedEventArgs(nameof(Logement.TypeLogement)));
                }
            }
            else
            {
                // Without Aquacosy, every row is set to Aucun. LogementsIsValid rejects that value
                // only when Aquacosy is on.
                foreach (var logement in Logements)
                {
                    logement.TypeAquacosy = TypeAquacosy.Aucun;
                }
            }
        }

        #endregion
        #endregion


        #region Privé

        #region Champs

        /// <summary>
        /// Every TypeLogement value, in declaration order, for the type picker.
        /// </summary>
        public List<TypeLogement> TypeLogements { get; } = Enum.GetValues(typeof(TypeLogement)).OfType<TypeLogement>().ToList();
        private readonly LuaService _luaService;
        #endregion

        #region Méthodes

        /// <summary>
        /// Rebuilds the allowed TypeAquacosy list when the type or one of the four room counts
        /// changes. Other property changes are ignored, including TypeAquacosy itself, so setting
        /// the selection below does not re-enter this method. T1 allows only Sans, T3 allows Sans
        /// or L200, and T4 to T7 allow only L200. T2 depends on flow data from LuaService. Any
        /// other type throws.
        /// </summary>
        private void LogementChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == nameof(Logement.TypeLogement) ||
                e.PropertyName == nameof(Logement.NbSalleDeBain) ||
                e.PropertyName == nameof(Logement.NbSalleDeBainWc) ||
                e.PropertyName == nameof(Logement.NbWc) ||
                e.PropertyName == nameof(Logement.NbSalleEau))
            {
                var logement = (Logement)sender;

                List<TypeAquacosy> types = null;
                switch (logement.TypeLogement)
                {
                    case TypeLogement.T1:
                        types = new List<TypeAquacosy> { TypeAquacosy.Sans };
                        break;

                    case TypeLogement.T3:
                        types = new List<TypeAquacosy> { TypeAquacosy.Sans, TypeAquacosy.L200 };
                        break;

                    case TypeLogement.T4:
                    case TypeLogement.T5:
                    case TypeLogement.T6:
                    case TypeLogement.T7:
                        types = new List<TypeAquacosy> { TypeAquacosy.L200 };
                        break;

                    case TypeLogement.T2:
                        // The domain is passed both as the enum and as a code string: "2" for
                        // Rénové, "1" for Neuf, and empty otherwise.
                        var list = this._luaService.InfoAquacosy(Etude.Regle, string.Empty, logement.TypeLogement, logement.NbSalleDeBain,
                            logement.NbWc, logement.NbSalleEau,
                            logement.NbSalleDeBainWc, Etude.Domaine,
                            Etude.Domaine == Domaine.Rénové ? "2" : Etude.Domaine == Domaine.Neuf ? "1" : string.Empty);
                        if (list != null)
                        {
                            // L200 is offered only if some returned entry has a debit strictly
                            // above 50. For example, entries with debit 45 and 60 give {Sans,
                            // L200}, while a highest debit of exactly 50 gives {Sans}.
                            if (list.Any(x => x.debit > 50))
                            {
                                types = new List<TypeAquacosy> { TypeAquacosy.Sans, TypeAquacosy.L200 };
                            }
                            else
                            {
                                types = new List<TypeAquacosy> { TypeAquacosy.Sans };
                            }
                        }
                        else
                        {
                            // A null answer from the script is handled like a low flow, so only
                            // Sans is allowed.
                            types = new List<TypeAquacosy> { TypeAquacosy.Sans };
                        }
                        break;

                    default:
                        throw new Exception("Type logement invalide");
                }

                // The list is replaced before the selection is checked, so a selection that is no
                // longer offered falls back to the first allowed value. For example, a T3 row set
                // to L200 that becomes T1 is switched to Sans.
                logement.TypeAquacosys = types;
                if (!logement.TypeAquacosys.Contains(logement.TypeAquacosy))
                {
                    logement.TypeAquacosy = logement.TypeAquacosys.First();
                }
            }
        }
        #endregion

        #region Propriétés

        /// <summary>
        /// The edited study. It is changed only by ValiderAction, which replaces its Logements.
        /// </summary>
        public Etude Etude { get; set; }

        private ObservableCollection<Logement> _logements;
        public ObservableCollection<Logement> Logements
        {
            get { return _logements; }
            set
            {
                if (Equals(value, _logements))
                    return;
                _logements = value;
                OnPropertyChanged(nameof(Logements));
            }
        }

        #endregion

        #region Commandes

        private RelayCommand _validerCommand;

        public RelayCommand ValiderCommand
        {
            get { return _validerCommand ?? (_validerCommand = new RelayCommand(ValiderAction, LogementsIsValid)); }
        }

        /// <summary>
        /// Returns false for an empty list. Otherwise it clears each row's errors, records new ones
        /// under the Quantite key, and returns true only if every row passes both checks. Every row
        /// is visited even after a failure, so each faulty row gets its own message.
        /// </summary>
        private bool LogementsIsValid()
        {
            if (!this.Logements.Any())
            {
                return false;
            }

            var isValid = true;
            foreach (var logement in Logements)
            {
                logement.ClearValidation();

                if (!IsConfigurationCorrecte(logement, Etude))
                {
                    // The integer value of TypeLogement follows the "T". NbSalleEau is not
                    // included in the message.
                    var message = $"Configuration T{(int)logement.TypeLogement} {logement.NbSalleDeBainWc} Sdb/Wc {logement.NbSalleDeBain} Sdb {logement.NbWc} Wc introuvable";
                    logement.AddError("Quantite", message);
                    isValid = false;
                }

                if (Etude.Aquacosy && logement.TypeAquacosy == TypeAquacosy.Aucun)
                {
                    var messageAqua = "Aquacosy non valide";
                    logement.AddError("Quantite", messageAqua);
                    isValid = false;
                }
            }

            return isValid;
        }

        private bool IsConfigurationCorrecte(Logement logement, Etude etude)
        {
            // A configuration counts as known when the script returns insufflation outlet data for
            // the row's Code under the study's rule and domain. MainWindowViewModel.ClearEtude
            // uses the same test to drop rows.
            return this._luaService.GetInfoBouche(TypeFlux.Insufflation, etude.Regle, logement.Code, 0, etude.Domaine, false) != null;
        }

        /// <summary>
        /// For Neuf, the total Quantite over all rows may not exceed 1. For example, two rows of
        /// Quantite 1 are refused with a message and nothing is saved. Otherwise the edited copies
        /// replace the study's list and AskClose is raised.
        /// </summary>
        public void ValiderAction()
        {
            if (this.Etude.Domaine == Domaine.Neuf)
            {
                if (this.Logements.Sum(x => x.Quantite) > 1)
                {
                    MessageBox.Show("Un seul logement pour maison individuelle", "Erreur");
                    return;
                }
            }

            // ToList assigns a new list, so the study no longer shares this collection. When
            // OnExit later clears Logements, the study's dwellings are left intact.
            Etude.Logements = Logements.ToList();
            this.OnAskClose();
        }
        private RelayCommand _ajouterLogementCommand;

        public RelayCommand AjouterLogementCommand
        {
            get { return _ajouterLogementCommand ?? (_ajouterLogementCommand = new RelayCommand(AjouterLogementAction)); }
        }

        private void AjouterLogementAction()
        {
            // A new row starts as T3 with one bathroom, one WC and a quantity of 1.
            var logement = new Logement { TypeLogement = TypeLogement.T3, NbSalleDeBain = 1, Quantite = 1, NbWc = 1 };
            if (Etude.Aquacosy)
            {
                // The row is not yet in the collection, so its allowed list is seeded by calling
                // the handler directly.
                LogementChanged(logement, new PropertyChangedEventArgs(nameof(Logement.TypeLogement)));
            }
            else
            {
                logement.TypeAquacosy = TypeAquacosy.Aucun;
            }

            Logements.Add(logement);
        }

        private RelayCommand<Logement> _supprimerLogementCommand;

        public RelayCommand<Logement> SupprimerLogementCommand
        {
            get { return _supprimerLogementCommand ?? (_supprimerLogementCommand = new RelayCommand<Logement>(SupprimerLogementAction)); }
        }

        private void SupprimerLogementAction(Logement logement)
        {
            // Remove does nothing if the row is not in the collection.
            Logements.Remove(logement);
        }
        #endregion

        #endregion


        #region Implémentations

        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string propertyName)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion
        #endregion
        /// <summary>
        /// Raised only by ValiderAction after a successful save. The window subscribes to it in
        /// order to close itself.
        /// </summary>
        public event EventHandler AskClose;
        protected virtual void OnAskClose()
        {
            AskClose?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Called by the window while it closes. It detaches LogementChanged and empties the
        /// collection. This collection is no longer the study's list, because ValiderAction copies
        /// it with ToList and otherwise the study was never touched.
        /// </summary>
        public void OnExit()
        {
            Logements.RemoveHandler(LogementChanged);
            Logements.Clear();
        }
    }
}
