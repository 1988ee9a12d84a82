/*
 * Code-behind of the dwelling dialog. It creates a LogementWindowViewModel over the given study
 * and closes itself when that view model raises AskClose. Before a close completes, it lets the
 * view model detach its handler and clear its rows. On first load, it gives a hosting parent
 * Window a taskbar entry, the application title and the icon.
 */
using System;
using System.Windows;
using Telerik.Windows.Controls;
using DalsaTia.Helpers.Core;
using DalsaTia.Services;
using DalsaTia.ViewModels;
using DalsaTia.Models;

namespace DalsaTia.Views
{
    public partial class LogementWindow
    {
        #region Propriétés

        #endregion


        #region Constructeurs

        public LogementWindow(LuaService luaService, Etude etude)
        {
            this.InitializeComponent();

            Loaded += this.MainWindowLoaded;

            var vm = new LogementWindowViewModel(luaService, etude);
            this.DataContext = vm;
            vm.AskClose += VmAskClose;
        }

        #endregion


        #region Méthodes

        void VmAskClose(object sender, EventArgs e)
        {
            ((LogementWindowViewModel) sender).AskClose -= VmAskClose;
            this.Close();
        }

        #endregion


        #region Surcharges

        private void MainWindowLoaded(object sender, RoutedEventArgs e)
        {
            // Signaler à la fenêtre parent qu'il faut apparaitre dans la barre des tâches
            var window = this.Parent as Window;
            if (window != null)
            {
                window.ShowInTaskbar = true;
                window.Title = "Garrelix DLL";

                // Icone sur l'application
                var img = Application.Current.FindResource("ApplicationIcon") as System.Windows.Media.ImageSource;
                if (img != null)
                {
                    window.Icon = img;
                }
            }

            // Removed after the first run, so later Loaded events leave the parent's settings
            // alone.
            this.Loaded -= MainWindowLoaded;
        }

        /// <summary>
        /// OnExit runs before the base decision, so the view model is released even if the base
        /// result cancels the close.
        /// </summary>
        protected override bool OnPreviewClosed()
        {
            var vm = this.DataContext as LogementWindowViewModel;
            if (vm != null)
            {
                vm.OnExit();
            }
            
            return base.OnPreviewClosed();
        }

        #endregion
    }
}
