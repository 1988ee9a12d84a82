/*
 * Code-behind of an information dialog that has no view model. On first load it gives a hosting
 * parent Window a taskbar entry, the application title and the icon. A button click closes it.
 */
using System.Windows;
using Telerik.Windows.Controls;
using DalsaTia.Helpers.Core;

namespace DalsaTia.Views
{
    public partial class ReseauInformationWindow
    {
        #region Propriétés

        #endregion


        #region Constructeurs

        public ReseauInformationWindow()
        {
            this.InitializeComponent();

            Loaded += this.MainWindowLoaded;
        }

        #endregion


        #region Méthodes

        #endregion


        #region Surcharges
        
        private void MainWindowLoaded(object sender, RoutedEventArgs e)
        {
            // Signaler à la fenêtre parent qu'il faut apparaitre dans la barre des tâches
            var window = this.Parent as Window;
            // When the parent is not a Window, nothing is changed and only the handler removal
            // below happens.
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

            this.Loaded -= MainWindowLoaded;
        }

        /// <summary>
        /// Click handler for a button declared in the XAML. It closes the dialog.
        /// </summary>
        private void ButtonBase_OnClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        #endregion
    }
}
