/*
 * Starts the application by loading the service container, installing two last-chance exception
 * handlers, then building and showing the main window. Closing that window ends the whole
 * application. The container must be loaded before the window is created, because MainWindow's
 * constructor takes its services from IocService.Instance.
 */
using System;
using System.Diagnostics.Contracts;
using System.Threading;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Threading;
using DalsaTia.Helpers.Core;
using DalsaTia.Services;
using DalsaTia.Views;
using Telerik.Windows.Controls;

namespace DalsaTia
{
    public partial class App : Application
    {
        #region Méthodes

        public App()
        {
            // Overriding the default of LanguageProperty makes bindings format numbers and dates
            // with the current UI culture rather than WPF's en-US default. It has to run once,
            // before any element exists, which the constructor ensures.
            FrameworkElement.LanguageProperty.OverrideMetadata(typeof (FrameworkElement),
                new FrameworkPropertyMetadata(XmlLanguage.GetLanguage(Thread.CurrentThread.CurrentUICulture.IetfLanguageTag)));
        }

        #endregion


        #region Propriétés

        #endregion


        #region Surcharges

        protected override void OnStartup(StartupEventArgs e)
        {
            IocService.Instance.Load();

            DispatcherUnhandledException += AppDispatcherUnhandledException;
            AppDomain.CurrentDomain.UnhandledException += CurrentDomainUnhandledException;

            MainWindow mainWindow = new MainWindow();
            mainWindow.Show();
            // Switching IsTopmost on and then off brings the newly shown window to the front
            // without keeping it pinned above other windows.
            mainWindow.IsTopmost = true;
            mainWindow.IsTopmost = false;
            mainWindow.PreviewClosed += WindowsPreviewClosed;
            mainWindow.Focus();

            base.OnStartup(e);
        }

        #endregion

        private void WindowsPreviewClosed(object sender, WindowPreviewClosedEventArgs e)
        {
            // Closing the main window ends the application through Shutdown.
            Shutdown();
        }

        private static void CurrentDomainUnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // The full exception text, including its stack trace, is shown before the application
            // is shut down.
            MessageBox.Show(e.ExceptionObject.ToString(), "Erreur");
            Current.Shutdown();
        }

        private static void AppDispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
        {
            // Unlike the domain-level handler, this one shows only the exception message before
            // shutting down.
            MessageBox.Show(e.Exception.Message, "Erreur");
            Current.Shutdown();
        }
    }
}
