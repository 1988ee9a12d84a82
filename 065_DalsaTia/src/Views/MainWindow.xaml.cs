/*
 * Code-behind of the main window. The constructor takes the three services from
 * IocService.Instance and sets a MainWindowViewModel as data context. That view model already
 * reads the input file, and may compute results, before the window is shown. On first load, a
 * parent Window, if there is one, gets a taskbar entry, the application title and the icon.
 */
using System.Windows;
using Telerik.Windows.Controls;
using DalsaTia.Helpers.Core;
using DalsaTia.Services;
using DalsaTia.ViewModels;

namespace DalsaTia.Views
{
    public partial class MainWindow
    {
        #region Propriétés

        #endregion


        #region Constructeurs

        public MainWindow()
        {
            this.InitializeComponent();

            Loaded += this.MainWindowLoaded;

            this.DataContext = new MainWindowViewModel(IocService.Instance.Get<InputOutputService>(),
                IocService.Instance.Get<CalculService>(), IocService.Instance.Get<LuaService>());
        }

        #endregion


        #region Méthodes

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

            // Removed after one run, so later Loaded events do not reapply the parent settings.
            this.Loaded -= MainWindowLoaded;
        }

        #endregion
    }
}
