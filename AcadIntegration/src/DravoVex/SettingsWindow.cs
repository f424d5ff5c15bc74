/*
 * Lets the user view and edit four paths, two for BIM and two for Elec, each with a browse button.
 * The constructor loads them from AcadRegistryManager into the text boxes and status labels.
 * Browsing and Reset change only the boxes, and nothing is written until Save hands the trimmed
 * texts to SettingsStore and calls SaveSettings.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media.Animation;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.IO;
using Winforms = System.Windows.Forms;
using Microsoft.Win32;
using Localization;
using AcadIntegration;

namespace DravoVex
{
    public partial class SettingsWindow : Window
    {
        public SettingsWindow()
        {
            InitializeComponent();
            string bimApiPathValue = AcadRegistryManager.BimApiPath;
            string bimVlxPathValue = AcadRegistryManager.BimVlxPath;
            string elecApiPathValue = AcadRegistryManager.ElecApiPath;
            string elecVlxPathValue = AcadRegistryManager.ElecVlxPath;
            BimApiTextBox.Text = bimApiPathValue;
            BimVlxTextBox.Text = bimVlxPathValue;
            ElecApiTextBox.Text = elecApiPathValue;
            ElecVlxTextBox.Text = elecVlxPathValue;
            BimApiStatus.Text = StringTable.GetString74() + bimApiPathValue;
            BimApiStatus.ToolTip = bimApiPathValue;
            BimVlxStatus.Text = StringTable.GetString74() + bimVlxPathValue;
            BimVlxStatus.ToolTip = bimVlxPathValue;
            ElecApiStatus.Text = StringTable.GetString74() + elecApiPathValue;
            ElecApiStatus.ToolTip = elecApiPathValue;
            ElecVlxStatus.Text = StringTable.GetString74() + elecVlxPathValue;
            ElecVlxStatus.ToolTip = elecVlxPathValue;
        }

        private void TitleBar_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // DragMove is called only for the left button because it needs that button held down
            // and throws otherwise.
            if (e.ChangedButton == MouseButton.Left)
                DragMove();
        }

        private void BtnBimApiBrowse_Click(object sender, RoutedEventArgs e)
        {
            // The BIM API entry is a folder, so it uses the directory picker, while the other
            // three pick files. A null result means the user cancelled, and the box keeps its
            // text.
            string selectedPath = BrowseDirectory(StringTable.GetString75(), BimApiTextBox.Text);
            if (selectedPath != null)
                BimApiTextBox.Text = selectedPath;
        }

        private void BtnBimVlxBrowse_Click(object sender, RoutedEventArgs e)
        {
            string selectedPath = BrowseFile(StringTable.GetString76(), StringTable.GetString77(), BimVlxTextBox.Text);
            if (selectedPath != null)
                BimVlxTextBox.Text = selectedPath;
        }

        private void BtnElecApiBrowse_Click(object sender, RoutedEventArgs e)
        {
            string selectedPath = BrowseFile(StringTable.GetString78(), StringTable.GetString79(), ElecApiTextBox.Text);
            if (selectedPath != null)
                ElecApiTextBox.Text = selectedPath;
        }

        private void BtnElecVlxBrowse_Click(object sender, RoutedEventArgs e)
        {
            string selectedPath = BrowseFile(StringTable.GetString80(), StringTable.GetString77(), ElecVlxTextBox.Text);
            if (selectedPath != null)
                ElecVlxTextBox.Text = selectedPath;
        }

        /// <summary>
        /// Shows a file-open dialog seeded from the current box text and returns the chosen path,
        /// or null when the dialog is not confirmed.
        /// </summary>
        private string BrowseFile(string title, string filter, string currentValue)
        {
            // CheckFileExists is off, so the user can choose a path to a file that does not exist
            // yet.
            OpenFileDialog dialog = new OpenFileDialog
            {
                Title = title,
                Filter = filter,
                CheckFileExists = false
            };

            try
            {
                // Seeding is best effort: if a malformed path makes the Path methods throw, the
                // dialog opens with its defaults. For C:\tools\x.vlx the dialog starts in C:\tools
                // when that folder exists, with x.vlx as the name.
                if (!string.IsNullOrWhiteSpace(currentValue))
                {
                    string directory = Path.GetDirectoryName(currentValue);
                    if (!string.IsNullOrEmpty(directory) && Directory.Exists(directory))
                        dialog.InitialDirectory = directory;

                    dialog.FileName = Path.GetFileName(currentValue);
                }
            }
            catch { }

            // ShowDialog returns a nullable bool, so comparing with true treats both false and
            // null as cancel.
            if (dialog.ShowDialog() != true)
                return null;

            return dialog.FileName;
        }

        /// <summary>
        /// Shows a folder picker seeded with the current text when that folder exists. It returns
        /// the chosen folder, or null on cancel, and the using block disposes the WinForms dialog.
        /// </summary>
        private string BrowseDirectory(string title, string currentValue)
        {
            using (Winforms.FolderBrowserDialog dialog = new Winforms.FolderBrowserDialog())
            {
                dialog.Description = title;
                dialog.ShowNewFolderButton = false;

                try
                {
                    if (!string.IsNullOrWhiteSpace(currentValue) && Directory.Exists(currentValue))
                        dialog.SelectedPath = currentValue;
                }
                catch { }

                return dialog.ShowDialog() == Winforms.DialogResult.OK
                    ? dialog.SelectedPath
                    : null;
            }
        }

        /// <summary>
        /// After a Yes, only the four boxes get the built-in defaults; nothing is stored until
        /// Save, so Cancel still discards them.
        /// </summary>
        private void BtnResetDefault_Click(object sender, RoutedEventArgs e)
        {
            MessageBoxResult answer = MessageBox.Show(
                StringTable.GetString81(),
                StringTable.GetString82(),
                MessageBoxButton.YesNo,
                MessageBoxImage.Question);

            if (answer != MessageBoxResult.Yes)
                return;

            BimApiTextBox.Text = StringTable.GetString17();
            BimVlxTextBox.Text = StringTable.GetString19();
            ElecApiTextBox.Text = StringTable.GetString21();
            ElecVlxTextBox.Text = StringTable.GetString23();
        }

        /// <summary>
        /// Each value is trimmed before storing, so spaces around a typed or pasted path are
        /// dropped. All four settings are set before the single SaveSettings call.
        /// </summary>
        private void BtnSave_Click(object sender, RoutedEventArgs e)
        {
            SettingsStore.SetSetting(StringTable.GetString16(), BimApiTextBox.Text.Trim());
            SettingsStore.SetSetting(StringTable.GetString18(), BimVlxTextBox.Text.Trim());
            SettingsStore.SetSetting(StringTable.GetString20(), ElecApiTextBox.Text.Trim());
            SettingsStore.SetSetting(StringTable.GetString22(), ElecVlxTextBox.Text.Trim());
            SettingsStore.SaveSettings();

            // DialogResult true lets a caller that opened this window with ShowDialog tell a save
            // from a cancel, where it stays unset.
            DialogResult = true;
            Close();
        }

        private void BtnCancel_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
