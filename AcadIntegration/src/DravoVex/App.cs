/*
 * Keeps the program to one running copy through a named mutex, then builds the main window and
 * shows it unless that window closed during its own setup.
 */
using System.Threading;
using System.Windows;
using Localization;


namespace DravoVex
{
    public partial class App : Application
    {
        private Mutex appMutex;

        protected override void OnStartup(StartupEventArgs e)
        {
            bool isNewInstance;
            appMutex = new Mutex(true, StringTable.GetString84(), out isNewInstance);
            if (!isNewInstance)
            {
                MessageBox.Show(StringTable.GetString85(), StringTable.GetString11(), MessageBoxButton.OK, MessageBoxImage.Asterisk);
                Shutdown();
                return;
            }
            base.OnStartup(e);
            var mainWindow = new MainWindow();
            if (mainWindow.ClosedOnInit)
            {
                Shutdown();
                return;
            }
            mainWindow.Show();
        }

        protected override void OnExit(ExitEventArgs e)
        {
            // A second copy never owned the mutex, so its ReleaseMutex throws; the empty catch
            // absorbs that and exit carries on.
            try { appMutex?.ReleaseMutex(); appMutex?.Dispose(); } catch { }
            base.OnExit(e);
        }
    }
}
