/*
 * Drives the main window. On construction it reads a study from Batiment.txt and drops dwellings
 * for which LuaService returns no insufflation data. If the domain is known, it then runs the
 * calculations and the box search. Later, the Etude's AskCalcul event reruns both, and
 * AquacosyChanged reopens the dwelling dialog. Commands let the user search again, validate,
 * close, or open help and information windows. Validating writes result.xml and quits only if
 * writing succeeds; closing deletes that file instead.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows;
using DalsaTia.Helpers.Commands;
using DalsaTia.Helpers.Core;
using DalsaTia.Models;
using DalsaTia.Models.Data;
using DalsaTia.Services;
using System.ComponentModel;
using System.IO;
using System.Linq;
using DalsaTia.Views;
using SoltaRix;

namespace DalsaTia.ViewModels
{
    public class MainWindowViewModel : INotifyPropertyChanged
    {
        #region Pulbic

        #region Constructeurs

        public MainWindowViewModel(InputOutputService inputOutputService, CalculService calculService, LuaService luaService)
        {
            // Index 0 is the executable, so the first argument gives the input folder and the
            // second the output folder. Each falls back to the application's base directory. For
            // example, "app.exe dirA" reads dirA\Batiment.txt and writes result.xml into the base
            // directory.
            var args = Environment.GetCommandLineArgs();
            var dirIn = args.Length >= 2 ? args[1] : AppDomain.CurrentDomain.BaseDirectory;
            var dirOut = args.Length >= 3 ? args[2] : AppDomain.CurrentDomain.BaseDirectory;

            this._inputPath = Path.Combine(dirIn, Input);
            this._outputPath = Path.Combine(dirOut, Output);

            this._inputOutputService = inputOutputService;
            this._calculService = calculService;
            this._luaService = luaService;

            // Etude must be loaded before ClearEtude and the event subscriptions below, since all
            // of them dereference it.
            Etude = this._inputOutputService.LireDonneesEntrees(this._inputPath);

            ClearEtude();

            Etude.AskCalcul += EtudeAskCalcul;
            Etude.AquacosyChanged += EtudeAquacosyChanged;

            // Ne pas faire le calcul si domaine non connu
            if (Etude.Domaine != Domaine.Inconnu)
            {
                this.EtudeAskCalcul(Etude, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Rows are collected first and removed afterwards, because removing from Etude.Logements
        /// while enumerating it would break the foreach. The warning is not shown when the domain
        /// is Inconnu.
        /// </summary>
        private void ClearEtude()
        {
            var logementTodelete = new List<Logement>();

            foreach (var logement in Etude.Logements)
            {
                if (this._luaService.GetInfoBouche(TypeFlux.Insufflation, Etude.Regle, logement.Code, 0, Etude.Domaine, false) == null)
                {
                    logementTodelete.Add(logement);
                }
            }

            if (logementTodelete.Any())
            {
                foreach (var logement in logementTodelete)
                {
                    Etude.Logements.Remove(logement);
                }

                if (Etude.Domaine != Domaine.Inconnu)
                {
                    MessageBox.Show("Des configurations de logement ne sont pas compatibles et ont été ignoré");
                }
            }
        }

        /// <summary>
        /// Opens the dwelling dialog whenever the study's Aquacosy setting changes, so each row's
        /// allowed list is rebuilt under the new setting.
        /// </summary>
        private void EtudeAquacosyChanged(object sender, EventArgs e)
        {
            ConfigurerLogementsAction();
        }
        #endregion

        /// <summary>
        /// With a known domain and no dwellings, nothing is computed and Caissons keeps its
        /// previous value. With Inconnu, the calculation runs even when there are no dwellings.
        /// RealiseCalculs runs first, then the search runs on the same study.
        /// </summary>
        private void EtudeAskCalcul(object sender, EventArgs e)
        {
            if (Etude.Domaine != Domaine.Inconnu && !Etude.Logements.Any())
            {
                return;
            }

            this._calculService.RealiseCalculs(Etude);
            this.Caissons = this._calculService.Rechercher(Etude);
        }
        #endregion


        #region Privé

        #region Champs

        /// <summary>
        /// Enum value lists in declaration order, used as choices in the view.
        /// </summary>
        public List<Domaine> Domaines { get; } = Enum.GetValues(typeof(Domaine)).OfType<Domaine>().ToList();
        public List<TypeFlux> TypeFluxs { get; } = Enum.GetValues(typeof(TypeFlux)).OfType<TypeFlux>().ToList();
        public List<Regle> Regles { get; } = Enum.GetValues(typeof(Regle)).OfType<Regle>().ToList();
        public List<TypeEtancheite> TypeEtancheites { get; } = Enum.GetValues(typeof(TypeEtancheite)).OfType<TypeEtancheite>().ToList();
        private readonly InputOutputService _inputOutputService;
        private readonly CalculService _calculService;
        private readonly LuaService _luaService;
        private const string Input = "Batiment.txt";
        private const string Output = "result.xml";
        private readonly string _inputPath;
        private readonly string _outputPath;
        #endregion

        #region Méthodes

        #endregion

        #region Propriétés

        /// <summary>
        /// The title combines the version and environment strings from VersionHelper.
        /// </summary>
        public string Title => $"Garrelix DLL {VersionHelper.GetVersion()}{VersionHelper.GetEnv()}";

        public Etude Etude { get; set; }

        /// <summary>
        /// Search results. The setter raises PropertyChanged only when a different list instance is
        /// assigned.
        /// </summary>
        private List<EtudeCaisson> _caissons;
        public List<EtudeCaisson> Caissons
        {
            get { return _caissons; }
            set
            {
                if (Equals(value, _caissons))
                    return;
                _caissons = value;
                OnPropertyChanged(nameof(Caissons));
            }
        }
        #endregion

        #region Commandes

        private RelayCommand _configurerLogementsCommand;

        public RelayCommand ConfigurerLogementsCommand
        {
            get { return _configurerLogementsCommand ?? (_configurerLogementsCommand = new RelayCommand(ConfigurerLogementsAction)); }
        }

        /// <summary>
        /// ShowDialog blocks until the dialog closes. By the time it returns, the study's Logements
        /// have either been replaced or left unchanged. The LuaService is taken from the container,
        /// not from the injected field.
        /// </summary>
        public void ConfigurerLogementsAction()
        {
            new LogementWindow(IocService.Instance.Get<LuaService>(), Etude).ShowDialog();
        }

        private RelayCommand _fermerCommand;

        public RelayCommand FermerCommand
        {
            get { return _fermerCommand ?? (_fermerCommand = new RelayCommand(FermerAction)); }
        }

        /// <summary>
        /// Removes any result file before quitting. File.Delete does not throw when the file does
        /// not exist.
        /// </summary>
        public void FermerAction()
        {
            File.Delete(_outputPath);
            Application.Current.Shutdown();
        }


        private RelayCommand _afficherAideCommand;

        public RelayCommand AfficherAideCommand
        {
            get { return _afficherAideCommand ?? (_afficherAideCommand = new RelayCommand(AfficherAideAction)); }
        }

        /// <summary>
        /// Opens the help PDF from the application folder with the shell's associated program.
        /// Disposing the Process object afterwards does not stop the viewer.
        /// </summary>
        public void AfficherAideAction()
        {
            using (var p = new Process())
            {
                p.StartInfo = new ProcessStartInfo
                {
                    FileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Aide dll.pdf"),
                    UseShellExecute = true
                };
                p.Start();
            }
        }

        private RelayCommand _validerCommand;

        public RelayCommand ValiderCommand
        {
            // Validation is enabled only once a box has been set in Etude.Caisson.
            get { return _validerCommand ?? (_validerCommand = new RelayCommand(ValiderAction, () => Etude.Caisson != null)); }
        }

        public void ValiderAction()
        {
            // If writing returns false, the window stays open.
            if (this._inputOutputService.EcrireDonneesSorties(Etude, this._outputPath))
            {
                Application.Current.Shutdown();
            }
        }
        private RelayCommand _rechercherCaissonCommand;

        public RelayCommand RechercherCaissonCommand
        {
            get { return _rechercherCaissonCommand ?? (_rechercherCaissonCommand = new RelayCommand(RechercherCaissonAction)); }
        }

        /// <summary>
        /// Uses the same guard as EtudeAskCalcul, but reruns only the search, not the calculations.
        /// The user is told when there are no dwellings or no results.
        /// </summary>
        public void RechercherCaissonAction()
        {
            if (this.Etude.Domaine != Domaine.Inconnu && !this.Etude.Logements.Any())
            {
                MessageBox.Show("Aucun logement renseigné, merci de configurer des logements");
                return;
            }
            this.Caissons = this._calculService.Rechercher(this.Etude);

            if (!Caissons.Any())
            {
                MessageBox.Show("Aucun caisson compatible avec vos critères de recherche");
            }
        }

        private RelayCommand _showReseauCommand;

        public RelayCommand ShowReseauCommand
        {
            get { return _showReseauCommand ?? (_showReseauCommand = new RelayCommand(ShowReseauAction)); }
        }

        public void ShowReseauAction()
        {
            new ReseauInformationWindow().ShowDialog();
        }

        private RelayCommand _navigationSacCommand;

        public RelayCommand NavigationSacCommand
        {
            get { return _navigationSacCommand ?? (_navigationSacCommand = new RelayCommand(NavigationSacAction)); }
        }

        /// <summary>
        /// Opens the external site in the default browser through the shell.
        /// </summary>
        public void NavigationSacAction()
        {
            Process.Start(new ProcessStartInfo
            {
                FileName = "https://selectaircontrol.example",
                UseShellExecute = true
            });
        }
        #endregion
        #endregion


        #region Implémentations

        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged. In this class only the Caissons setter calls it.
        /// </summary>
        private void OnPropertyChanged(string propertyName)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion

        #endregion
    }
}
