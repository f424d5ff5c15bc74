/*
 * Drives a WPF settings window that shows up to four registered Acad versions as rows. For each
 * row the user picks the bim and elec Api and Vlx entries, a run-as-admin flag for the version's
 * launcher and a LISPSYS value; two global flags sit beside the rows. Initialize reads the
 * registrations into GetAcadRegList and fills the rows. The checkbox handlers record pending
 * changes in each entry's ISCheck flags, either by flipping them or by recomputing them against
 * the stored ISPrinevik state. CheckBoxEvt writes everything through AcadRegistryManager and the
 * helper classes, then calls Initialize again to reload. List index i maps to the controls whose
 * names end in i, and entries past the fourth get no row.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Microsoft.Win32;

using AcadIntegration;
using Localization;

namespace DravoVex
{
    public partial class MainWindow : System.Windows.Window
    {
        /// <summary>
        /// Filled by Initialize from AcadRegistryManager.ReadAcadRegistrations and replaced on
        /// every call. Entry i backs the row whose controls end in i, and its ISCheck flags carry
        /// the pending changes that CheckBoxEvt applies.
        /// </summary>
        private List<GetAcadReg> GetAcadRegList;

        /// <summary>
        /// Set only when Initialize finds no registrations before the window has loaded. The window
        /// does not close itself in that case, so this flag is how the empty result is reported.
        /// </summary>
        public bool ClosedOnInit { get; private set; } = false;

        public MainWindow()
        {
            // InitializeComponent has to run first because InitDefaultState and Initialize touch
            // the named XAML controls, which are unset until it returns. Called from here,
            // Initialize sees IsLoaded false, so an empty registration list only raises
            // ClosedOnInit.
            this.InitializeComponent();
            this.InitDefaultState();
            this.Initialize();
        }

        private void InitDefaultState()
        {
            // The reserve and cancel buttons start hidden while close and minimize stay available;
            // no other code in this class makes those two visible again.
            this.reserveButton.Visibility = System.Windows.Visibility.Collapsed;
            this.cancelButton.Visibility = System.Windows.Visibility.Collapsed;
            this.closeButton.Visibility = System.Windows.Visibility.Visible;
            this.minimizeButton.Visibility = System.Windows.Visibility.Visible;

            this.ShowInTaskbar = true;
            this.Topmost = false;
        }

        private void Initialize()
        {
            // AutoCAD von File
            bool AttachBimvlxExist = System.IO.File.Exists(AcadRegistryManager.BimVlxPath);
            // The three shared files are checked once here and the results are reused for every
            // row, so their checkboxes appear on all rows or on none. Only the bim Api box is
            // decided per version below.
            bool AttachElecApiExist = System.IO.File.Exists(AcadRegistryManager.ElecApiPath);
            bool AttachElecvlxExist = System.IO.File.Exists(AcadRegistryManager.ElecVlxPath);

            // AutoCad 버전 확인
            GetAcadRegList = AcadRegistryManager.ReadAcadRegistrations();
            // An empty list leaves no row to fill, so the rest of setup is skipped. On any call
            // after loading, such as a reload from CheckBoxEvt, the settings dialog or the master
            // box, the window is already loaded and closes at once.
            if (GetAcadRegList.Count <= 0)
            {
                // 로드 이벤트 맥락에서는 Close()가 "창이 로드 되기 전에 닫을 수 없음"을 유발할 수 있으므로,
                // IsLoaded가 false일 때는 일단 플래그만 올려 두었다가 Load 직후 닫는다.
                if (this.IsLoaded)
                {
                    this.Close();
                }
                else
                {
                    this.ClosedOnInit = true;
                }

                return;
            }
            // Both global flag panels depend on the single file from GetString00 existing. When it
            // is absent they keep their previous visibility, and CheckBoxEvt also skips writing
            // them.
            if (System.IO.File.Exists(StringTable.GetString00()))
            {
                this.apiFlagBorder.Visibility = System.Windows.Visibility.Visible;
                // The api flag box shows whether the GetString00 file is currently marked to run
                // as administrator; the vlx flag box shows whether the launcher named by
                // GetString01 is registered.
                this.apiFlagCheckBox.IsChecked = RunAsAdminFlags.IsRunAsAdmin(StringTable.GetString00());


                this.vlxFlagBorder.Visibility = System.Windows.Visibility.Visible;
                this.vlxFlagCheckBox.IsChecked = ShellRegistration.IsLauncherRegistered(StringTable.GetString01());
            }

            // Only indexes 0 to 3 have controls; the default case ignores further entries. A fifth
            // registration is therefore read but never shown or edited, though CheckBoxEvt still
            // passes it to the manager.
            for (int i = 0; i < GetAcadRegList.Count; i++)
            {
                switch (i)
                {
                    default:
                        break;
                    case 0:
                        this.version0Label.Visibility = System.Windows.Visibility.Visible;
                        this.language0Label.Visibility = System.Windows.Visibility.Visible;
                        this.rowToggle0.Visibility = System.Windows.Visibility.Visible;

                        // The bim Api box is the one feature checked per version. Its path is
                        // BimApiPath, then a fixed part, the row's Version and a fixed suffix, so
                        // a version without its own file gets no bim Api box.
                        if (System.IO.File.Exists(AcadRegistryManager.BimApiPath + StringTable.GetString02() + GetAcadRegList[0].Version + StringTable.GetString03()))
                        {
                            this.bimApiCheckBox0.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachBimvlxExist)
                        {
                            this.bimVlxCheckBox0.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecApiExist)
                        {
                            this.elecApiCheckBox0.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecvlxExist)
                        {
                            this.elecVlxCheckBox0.Visibility = System.Windows.Visibility.Visible;
                        }

                        this.version0Label.Content = GetAcadRegList[0].Version;
                        // Only two Language codes map to display text; any other code leaves the
                        // label content null.
                        this.language0Label.Content = GetAcadRegList[0].Language == StringTable.GetString04() ? StringTable.GetString07() :
                                                      GetAcadRegList[0].Language == StringTable.GetString05() ? StringTable.GetString06() : null;
                        // A null Version stops the row here. Its boxes keep their visibility but
                        // are neither loaded from the registration nor wired to Cb_Click, and the
                        // run-as-admin box and LISPSYS combo are left as they were.
                        if (this.version0Label.Content == null)
                        {
                            break;
                        }
                        // Detaching first keeps exactly one Cb_Click subscription per box across
                        // repeated Initialize calls. It also lets DicGet set IsChecked without
                        // Cb_Click flipping the pending flags as if the user had clicked.
                        this.bimApiCheckBox0.Checked -= this.Cb_Click;
                        this.bimVlxCheckBox0.Checked -= this.Cb_Click;
                        this.elecApiCheckBox0.Checked -= this.Cb_Click;
                        this.elecVlxCheckBox0.Checked -= this.Cb_Click;
                        this.DicGet(0, GetAcadRegList[0], bimApiCheckBox0, bimVlxCheckBox0, elecApiCheckBox0, elecVlxCheckBox0);
                        this.bimApiCheckBox0.Checked += this.Cb_Click;
                        this.bimVlxCheckBox0.Checked += this.Cb_Click;
                        this.elecApiCheckBox0.Checked += this.Cb_Click;
                        this.elecVlxCheckBox0.Checked += this.Cb_Click;
                        // LoadCb shows the run-as-admin box only when the launcher file exists.
                        // SetCombo always shows the combo and clamps the stored LISPSYS value.
                        this.LoadCb(this.acadPathCheckBox0, GetAcadRegList[0].AcadPath);
                        this.SetCombo(this.lispSysComboBox0, GetAcadRegList[0].LISPSYS);

                        break;
                    // Rows 1 to 3 repeat case 0 step for step against their own controls, so a
                    // change to one case has to be made in the others too.
                    case 1:
                        this.version1Label.Visibility = System.Windows.Visibility.Visible;
                        this.language1Label.Visibility = System.Windows.Visibility.Visible;
                        this.rowToggle1.Visibility = System.Windows.Visibility.Visible;

                        if (System.IO.File.Exists(AcadRegistryManager.BimApiPath + StringTable.GetString02() + GetAcadRegList[1].Version + StringTable.GetString03()))
                        {
                            this.bimApiCheckBox1.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachBimvlxExist)
                        {
                            this.bimVlxCheckBox1.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecApiExist)
                        {
                            this.elecApiCheckBox1.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecvlxExist)
                        {
                            this.elecVlxCheckBox1.Visibility = System.Windows.Visibility.Visible;
                        }

                        this.version1Label.Content = GetAcadRegList[1].Version;
                        this.language1Label.Content = GetAcadRegList[1].Language == StringTable.GetString04() ? StringTable.GetString07() :
                                                      GetAcadRegList[1].Language == StringTable.GetString05() ? StringTable.GetString06() : null;
                        if (this.version1Label.Content == null)
                        {
                            break;
                        }
                        this.bimApiCheckBox1.Checked -= this.Cb_Click;
                        this.bimVlxCheckBox1.Checked -= this.Cb_Click;
                        this.elecApiCheckBox1.Checked -= this.Cb_Click;
                        this.elecVlxCheckBox1.Checked -= this.Cb_Click;
                        this.DicGet(1, GetAcadRegList[1], bimApiCheckBox1, bimVlxCheckBox1, elecApiCheckBox1, elecVlxCheckBox1);
                        this.bimApiCheckBox1.Checked += this.Cb_Click;
                        this.bimVlxCheckBox1.Checked += this.Cb_Click;
                        this.elecApiCheckBox1.Checked += this.Cb_Click;
                        this.elecVlxCheckBox1.Checked += this.Cb_Click;
                        this.LoadCb(this.acadPathCheckBox1, GetAcadRegList[1].AcadPath);
                        this.SetCombo(this.lispSysComboBox1, GetAcadRegList[1].LISPSYS);

                        break;

                    case 2:
                        this.version2Label.Visibility = System.Windows.Visibility.Visible;
                        this.language2Label.Visibility = System.Windows.Visibility.Visible;
                        this.rowToggle2.Visibility = System.Windows.Visibility.Visible;

                        if (System.IO.File.Exists(AcadRegistryManager.BimApiPath + StringTable.GetString02() + GetAcadRegList[2].Version + StringTable.GetString03()))
                        {
                            this.bimApiCheckBox2.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachBimvlxExist)
                        {
                            this.bimVlxCheckBox2.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecApiExist)
                        {
                            this.elecApiCheckBox2.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecvlxExist)
                        {
                            this.elecVlxCheckBox2.Visibility = System.Windows.Visibility.Visible;
                        }

                        this.version2Label.Content = GetAcadRegList[2].Version;
                        this.language2Label.Content = GetAcadRegList[2].Language == StringTable.GetString04() ? StringTable.GetString07() :
                                                      GetAcadRegList[2].Language == StringTable.GetString05() ? StringTable.GetString06() : null;
                        if (this.version2Label.Content == null)
                        {
                            break;
                        }
                        this.bimApiCheckBox2.Checked -= this.Cb_Click;
                        this.bimVlxCheckBox2.Checked -= this.Cb_Click;
                        this.elecApiCheckBox2.Checked -= this.Cb_Click;
                        this.elecVlxCheckBox2.Checked -= this.Cb_Click;
                        this.DicGet(2, GetAcadRegList[2], bimApiCheckBox2, bimVlxCheckBox2, elecApiCheckBox2, elecVlxCheckBox2);
                        this.bimApiCheckBox2.Checked += this.Cb_Click;
                        this.bimVlxCheckBox2.Checked += this.Cb_Click;
                        this.elecApiCheckBox2.Checked += this.Cb_Click;
                        this.elecVlxCheckBox2.Checked += this.Cb_Click;
                        this.LoadCb(this.acadPathCheckBox2, GetAcadRegList[2].AcadPath);
                        this.SetCombo(this.lispSysComboBox2, GetAcadRegList[2].LISPSYS);

                        break;

                    case 3:
                        this.version3Label.Visibility = System.Windows.Visibility.Visible;
                        this.language3Label.Visibility = System.Windows.Visibility.Visible;
                        this.rowToggle3.Visibility = System.Windows.Visibility.Visible;

                        if (System.IO.File.Exists(AcadRegistryManager.BimApiPath + StringTable.GetString02() + GetAcadRegList[3].Version + StringTable.GetString03()))
                        {
                            this.bimApiCheckBox3.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachBimvlxExist)
                        {
                            this.bimVlxCheckBox3.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecApiExist)
                        {
                            this.elecApiCheckBox3.Visibility = System.Windows.Visibility.Visible;
                        }
                        if (AttachElecvlxExist)
                        {
                            this.elecVlxCheckBox3.Visibility = System.Windows.Visibility.Visible;
                        }


                        this.version3Label.Content = GetAcadRegList[3].Version;
                        this.language3Label.Content = GetAcadRegList[3].Language == StringTable.GetString04() ? StringTable.GetString07() :
                                                      GetAcadRegList[3].Language == StringTable.GetString05() ? StringTable.GetString06() : null;
                        if (this.version3Label.Content == null)
                        {
                            break;
                        }
                        this.bimApiCheckBox3.Checked -= this.Cb_Click;
                        this.bimVlxCheckBox3.Checked -= this.Cb_Click;
                        this.elecApiCheckBox3.Checked -= this.Cb_Click;
                        this.elecVlxCheckBox3.Checked -= this.Cb_Click;
                        this.DicGet(3, GetAcadRegList[3], bimApiCheckBox3, bimVlxCheckBox3, elecApiCheckBox3, elecVlxCheckBox3);
                        this.bimApiCheckBox3.Checked += this.Cb_Click;
                        this.bimVlxCheckBox3.Checked += this.Cb_Click;
                        this.elecApiCheckBox3.Checked += this.Cb_Click;
                        this.elecVlxCheckBox3.Checked += this.Cb_Click;
                        this.LoadCb(this.acadPathCheckBox3, GetAcadRegList[3].AcadPath);
                        this.SetCombo(this.lispSysComboBox3, GetAcadRegList[3].LISPSYS);

                        break;
                }
            }

            // If the master box is still checked after a load, select-all is applied again: both
            // global flags are checked when shown and the newest version's row is cascaded. A
            // reload after saving therefore keeps that selection in the boxes rather than showing
            // the stored state.
            if (this.masterCheckBox != null)
            {
                if (this.masterCheckBox.IsChecked == true)
                {
                    if (this.vlxFlagBorder.Visibility == System.Windows.Visibility.Visible)
                    {
                        this.vlxFlagCheckBox.IsChecked = true;
                    }
                    if (this.apiFlagBorder.Visibility == System.Windows.Visibility.Visible)
                    {
                        this.apiFlagCheckBox.IsChecked = true;
                    }

                    // GetLatestAcadIndex returns -1 when no version string parses, and then no row
                    // is cascaded.
                    int latestIndex = GetLatestAcadIndex();
                    if (latestIndex >= 0)
                        CascadeCheckbox(latestIndex, true);
                }
            }
        }
        /// <summary>
        /// Reads the sender's Name as the XAML gives it (bimApiCheckBox0 … elecVlxCheckBox3): the
        /// prefix picks the group (bim or elec), Api or Vlx picks API versus VLX, and the last
        /// character is the row index. Renaming a checkbox in the XAML changes what this handler
        /// reads.
        /// </summary>
        private void Cb_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // For example, a click on elecApiCheckBox2 gives IsSAPI false, IsAPI true and
            // CodeIndex 2. SetDicAt then flips ISCheckPrinevikEAPI on entry 2, and CheckDicStr
            // enables elecVlxCheckBox2. A name whose last character is not a digit makes int.Parse
            // throw.
            string Name = ((System.Windows.Controls.CheckBox)sender).Name;
            // cb 다음 index 하나가 S or E
            bool IsSAPI = Name.StartsWith("bim");
            bool IsAPI = Name.Contains("Api");
            int CodeIndex = int.Parse(Name.Substring(Name.Length - 1));
            // 데이터 기준 바뀌면 무조건 리스트 변경 info 클래스 내 변경 버튼으로
            this.SetDicAt(IsSAPI, IsAPI, CodeIndex);
            // 체크 박스에 따라 true false
            bool IsChecked = ((System.Windows.Controls.CheckBox)sender).IsChecked.GetValueOrDefault();
            // 리스트 먼저 변경하고 사용자 눈으로 보는 string은 파일 쓰고나서 그때 바꾸기
            this.CheckDicStr(IsSAPI, IsAPI, IsChecked, CodeIndex);
        }
        #region checkbox list setter
        /// <summary>
        /// setup infomation data list for writing
        /// default infomation data고 데이터가 우선시 되며 눈으로 보는(string) 데이터는 파일을 바꾸고나서 바꿈 
        /// </summary>
        private void SetDicAt(bool IsSAPI, bool IsAPI, int CodeIndex)
        {
            // Flips the flag rather than setting it, so two calls for the same box cancel out.
            // CodeIndex must lie within GetAcadRegList or the indexer throws.
            if (IsSAPI)
            {
                if (IsAPI)
                {
                    this.GetAcadRegList[CodeIndex].ISCheckPrinevikAPI = !this.GetAcadRegList[CodeIndex].ISCheckPrinevikAPI;
                }
                else
                {
                    this.GetAcadRegList[CodeIndex].ISCheckPrinevikVLX = !this.GetAcadRegList[CodeIndex].ISCheckPrinevikVLX;
                }
            }
            else
            {
                if (IsAPI)
                {
                    this.GetAcadRegList[CodeIndex].ISCheckPrinevikEAPI = !this.GetAcadRegList[CodeIndex].ISCheckPrinevikEAPI;
                }
                else
                {
                    this.GetAcadRegList[CodeIndex].ISCheckPrinevikEVLX = !this.GetAcadRegList[CodeIndex].ISCheckPrinevikEVLX;
                }
            }
        }
        /// <summary>
        /// Acts only for Api boxes. Checking one enables the Vlx box of the same group and row;
        /// unchecking it disables that Vlx box and clears it, so a Vlx entry can be chosen only
        /// together with its Api entry. Vlx clicks and indexes above 3 change nothing here.
        /// </summary>
        private void CheckDicStr(bool IsSAPI, bool IsAPI, bool IsChecked, int CodeIndex)
        {
            if (IsAPI)
            {
                switch (CodeIndex)
                {
                    default:
                        break;
                    case 0:
                        if (IsSAPI)
                        {
                            this.bimVlxCheckBox0.IsEnabled = IsChecked;
                            if (!IsChecked)
                            {
                                this.bimVlxCheckBox0.IsChecked = false;
                            }
                        }
                        else
                        {
                            this.elecVlxCheckBox0.IsEnabled = IsChecked;

                            if (!IsChecked)
                            {
                                this.elecVlxCheckBox0.IsChecked = false;
                            }
                        }
                        break;
                    case 1:

                        if (IsSAPI)
                        {
                            this.bimVlxCheckBox1.IsEnabled = IsChecked;
                            if (!IsChecked)
                            {
                                this.bimVlxCheckBox1.IsChecked = false;
                            }
                        }
                        else
                        {
                            this.elecVlxCheckBox1.IsEnabled = IsChecked;

                            if (!IsChecked)
                            {
                                this.elecVlxCheckBox1.IsChecked = false;
                            }
                        }
                        break;

                    case 2:
                        if (IsSAPI)
                        {
                            this.bimVlxCheckBox2.IsEnabled = IsChecked;
                            if (!IsChecked)
                            {
                                this.bimVlxCheckBox2.IsChecked = false;
                            }
                        }
                        else
                        {
                            this.elecVlxCheckBox2.IsEnabled = IsChecked;

                            if (!IsChecked)
                            {
                                this.elecVlxCheckBox2.IsChecked = false;
                            }
                        }
                        break;

                    case 3:
                        if (IsSAPI)
                        {
                            this.bimVlxCheckBox3.IsEnabled = IsChecked;
                            if (!IsChecked)
                            {
                                this.bimVlxCheckBox3.IsChecked = false;
                            }
                        }
                        else
                        {
                            this.elecVlxCheckBox3.IsEnabled = IsChecked;

                            if (!IsChecked)
                            {
                                this.elecVlxCheckBox3.IsChecked = false;
                            }
                        }
                        break;
                }
            }
        }
        /// <summary>
        /// Saves every row. Each row's checked registrations are toggled first and its primary
        /// values set, then the elec repair and trusted paths are written from the current checkbox
        /// states. A box that is missing for a row (index above 3) counts as unchecked.
        /// </summary>
        private void CheckBoxEvt(object sender, System.Windows.RoutedEventArgs e)
        {
            // One manager instance serves every row. Index follows the list position so it picks
            // the same-numbered controls that Initialize filled.
            AcadRegistryManager manager = new AcadRegistryManager();
            int Index = -1;
            foreach (GetAcadReg reg in GetAcadRegList)
            {
                Index++;
                // ToggleCheckedRegistrations reads the ISCheck flags prepared by Cb_Click and
                // CascadeCheckbox. It runs before the repair and path steps, which read the
                // checkbox states directly instead.
                manager.ToggleCheckedRegistrations(reg);
                manager.SetPrimaryAcadValues(reg);

                System.Windows.Controls.CheckBox api = this.GetApiCheckBox(Index);
                System.Windows.Controls.CheckBox vlx = this.GetVlxCheckBox(Index);
                System.Windows.Controls.CheckBox apiE = this.GetApiECheckBox(Index);
                System.Windows.Controls.CheckBox vlxE = this.GetVlxECheckBox(Index);

                manager.RepairElecRegistration(reg, apiE != null && apiE.IsChecked.GetValueOrDefault(), 
                                        vlxE != null && vlxE.IsChecked.GetValueOrDefault());
                // RegisterTrustedPaths receives the raw checked state of all four boxes, whether
                // shown or hidden.
                manager.RegisterTrustedPaths(reg, api != null && api.IsChecked.GetValueOrDefault(),
                                        vlx != null && vlx.IsChecked.GetValueOrDefault(),
                                        apiE != null && apiE.IsChecked.GetValueOrDefault(),
                                        vlxE != null && vlxE.IsChecked.GetValueOrDefault());

                System.Windows.Controls.CheckBox runAsAdminBox = this.GetAcadPathCheckBox(Index);
                // Run-as-admin is written only when the row has a box and the launcher file built
                // from AcadPath exists, the same test LoadCb uses to show the box.
                string startUpPath = RunAsAdminFlags.CombineWithLauncher(reg.AcadPath);
                if (runAsAdminBox != null && startUpPath != null && System.IO.File.Exists(startUpPath))
                {
                    RunAsAdminFlags.SetRunAsAdmin(startUpPath, runAsAdminBox.IsChecked.GetValueOrDefault());
                }

                System.Windows.Controls.ComboBox comboBox = this.GetComboBox(Index);
                // The combo's SelectedIndex is stored as the LISPSYS value, so index 0 is written
                // as "0". A row with no selection, a hidden combo or no product registry string is
                // left unchanged.
                if (comboBox != null && comboBox.Visibility == System.Windows.Visibility.Visible && comboBox.SelectedIndex >= 0)
                {
                    if (reg.AcadProductRegStr != null)
                    {
                        LispSysRegistry.SetLispSys(reg.AcadProductRegStr, comboBox.SelectedIndex.ToString());
                    }
                }
            }

            // The global flags are saved only when the GetString00 file exists, the same condition
            // under which Initialize shows them. A checked vlx flag registers the launcher under
            // the newest version's display name, which is null when none can be derived.
            if (System.IO.File.Exists(StringTable.GetString00()))
            {
                RunAsAdminFlags.SetRunAsAdmin(StringTable.GetString00(), this.apiFlagCheckBox.IsChecked.GetValueOrDefault());

                if (this.vlxFlagCheckBox.IsChecked.GetValueOrDefault())
                {
                    ShellRegistration.RegisterLauncher(StringTable.GetString01(), this.GetLatestCadDisplayName());
                }else{
                    ShellRegistration.UnregisterLauncher(StringTable.GetString01());
                }
            }

            // Replaces GetAcadRegList with a fresh read and refills the rows, so the edited
            // entries and their flags are dropped before the message box appears.
            this.Initialize();

            // Shown after the reload, so the rows already reflect the written state when the
            // message appears.
            System.Windows.MessageBox.Show(StringTable.GetString10(), StringTable.GetString11(),
                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Asterisk);
        }
        #endregion
        private void ExitBtn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            this.Close();
        }

        private void BorderMove(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // WPF's DragMove is valid only while the left button is down and throws otherwise,
            // hence the button check.
            if (e.ChangedButton == System.Windows.Input.MouseButton.Left)
            {
                this.DragMove();
            }
        }

        private void MinimalBtn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            this.WindowState = System.Windows.WindowState.Minimized;
        }

        private void btn_FindLic_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            
        }

        private void SettingBtn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Opens a modal dialog owned by this window. Only a true result reloads, so cancelling
            // or closing the dialog keeps the current unsaved edits.
            SettingsWindow settingsWindow = new SettingsWindow();
            settingsWindow.Owner = this;
            if (settingsWindow.ShowDialog().GetValueOrDefault())
            {
                this.Initialize();
            }
        }

        /// <summary>
        /// Acad 리스트 중 가장 최신 버전(major.minor)을 가진 항목의 인덱스를 반환합니다.
        /// 예: 2020, 2023 → 2023(index 1). 숫자 없는 버전은 가장 낮게 취급합니다.
        /// </summary>
        private int GetLatestAcadIndex()
        {
            // Only the first four entries are compared because only they have rows. The comparison
            // is strict, so on equal versions the earlier index wins. An entry whose version does
            // not parse gives double.MinValue, which never beats the start value, so a list made
            // only of such entries returns -1.
            if (GetAcadRegList == null || GetAcadRegList.Count == 0)
                return -1;
            int maxIndex = -1;
            double maxNum = double.MinValue;
            for (int i = 0; i < GetAcadRegList.Count && i < 4; i++)
            {
                double versionNum = VersionToComparableNum(GetAcadRegList[i].Version);
                if (versionNum > maxNum)
                {
                    maxNum = versionNum;
                    maxIndex = i;
                }
            }
            return maxIndex;
        }

        /// <summary>
        /// 버전 문자열(Version)에서 숫자만 추출해 비교용 double로 변환합니다 (예: "25.1" → 25.1).
        /// </summary>
        private static double VersionToComparableNum(string version)
        {
            // Appends each digit or dot to the GetString12 seed and, once that text is non-empty,
            // stops at the first other character. Parsing uses the invariant culture, so a dot is
            // read as the decimal separator; text that fails to parse, and null or empty input,
            // give double.MinValue.
            if (string.IsNullOrEmpty(version))
                return double.MinValue;
            string digits = StringTable.GetString12();
            foreach (char c in version)
            {
                if (char.IsDigit(c) || c == '.')
                    digits += c;
                else if (digits.Length > 0)
                    break;
            }
            double d;
            return double.TryParse(digits, System.Globalization.NumberStyles.Any,
                                  System.Globalization.CultureInfo.InvariantCulture, out d)
                ? d
                : double.MinValue;
        }

        /// <summary>
        /// 가장 최신 버전(GetLatestAcadIndex) 항목의 AcadPath로 만든 실행 경로를 반환합니다.
        /// </summary>
        private string GetLatestLauncherPath()
        {
            // Returns null when no version parses. Otherwise it returns the path that
            // RunAsAdminFlags.CombineWithLauncher builds from that entry's AcadPath, passed
            // through without a null check.
            int index = GetLatestAcadIndex();
            if (index < 0)
                return null;
            return RunAsAdminFlags.CombineWithLauncher(this.GetAcadRegList[index].AcadPath);
        }

        /// <summary>
        /// 가장 최신 버전 항목의 제품 레지스트리 문자열에서 릴리스 번호를 추출해 런처 등록용 이름을 반환합니다.
        /// </summary>
        private string GetLatestCadDisplayName()
        {
            // Works from the newest entry's AcadProductRegStr. It finds the GetString13 marker
            // ignoring case, takes the text starting two characters after the match and appends
            // its leading digits to the GetString12 seed; the name is the GetString14 prefix plus
            // those digits. No newest entry, an empty registry string, a missing marker or an
            // empty digit string each give null.
            int index = GetLatestAcadIndex();
            if (index < 0)
                return null;
            string productReg = this.GetAcadRegList[index].AcadProductRegStr;
            if (string.IsNullOrEmpty(productReg))
                return null;
            int rIdx = productReg.IndexOf(StringTable.GetString13(), StringComparison.OrdinalIgnoreCase);
            if (rIdx < 0)
                return null;
            string afterR = productReg.Substring(rIdx + 2);
            string releaseDigits = StringTable.GetString12();
            foreach (char c in afterR)
            {
                if (!char.IsDigit(c))
                    break;
                releaseDigits += c;
            }
            if (!string.IsNullOrEmpty(releaseDigits))
            {
                return StringTable.GetString14() + releaseDigits;
            }
            return null;
        }
        #region check list method
        private void DicGet(int Index, GetAcadReg reg,
                            System.Windows.Controls.CheckBox api,
                            System.Windows.Controls.CheckBox vlx,
                            System.Windows.Controls.CheckBox apiE,
                            System.Windows.Controls.CheckBox vlxE)
        {
            // The chained assignment enables each group's Vlx box exactly when its Api entry is
            // registered, and the Api box shows that same state. This matches the rule CheckDicStr
            // enforces on clicks.
            api.IsChecked = (vlx.IsEnabled = reg.ISPrinevikAPI);
            vlx.IsChecked = reg.ISPrinevikVLX;
            apiE.IsChecked = (vlxE.IsEnabled = reg.ISPrinevikEAPI);
            vlxE.IsChecked = reg.ISPrinevikEVLX;
        }
        private void LoadCb(System.Windows.Controls.CheckBox cb, string acadPath)
        {
            // When the launcher file is missing the box is left as it is, including any visibility
            // set on an earlier load.
            string startUpPath = RunAsAdminFlags.CombineWithLauncher(acadPath);
            if (startUpPath != null && System.IO.File.Exists(startUpPath))
            {
                cb.Visibility = System.Windows.Visibility.Visible;
                // The checked state is read from the launcher file's run-as-admin flag on every
                // load.
                cb.IsChecked = RunAsAdminFlags.IsRunAsAdmin(startUpPath);
            }
        }

        /// <summary>
        /// This getter and the ones below map row indexes 0 to 3 to the named XAML controls and
        /// return null for any other index, which callers treat as a missing control.
        /// </summary>
        private System.Windows.Controls.CheckBox GetAcadPathCheckBox(int index)
        {
            switch (index)
            {
                case 0: return this.acadPathCheckBox0;
                case 1: return this.acadPathCheckBox1;
                case 2: return this.acadPathCheckBox2;
                case 3: return this.acadPathCheckBox3;
                default: return null;
            }
        }

        private System.Windows.Controls.CheckBox GetApiCheckBox(int index)
        {
            switch (index)
            {
                case 0: return this.bimApiCheckBox0;
                case 1: return this.bimApiCheckBox1;
                case 2: return this.bimApiCheckBox2;
                case 3: return this.bimApiCheckBox3;
                default: return null;
            }
        }

        private System.Windows.Controls.CheckBox GetVlxCheckBox(int index)
        {
            switch (index)
            {
                case 0: return this.bimVlxCheckBox0;
                case 1: return this.bimVlxCheckBox1;
                case 2: return this.bimVlxCheckBox2;
                case 3: return this.bimVlxCheckBox3;
                default: return null;
            }
        }

        private System.Windows.Controls.CheckBox GetApiECheckBox(int index)
        {
            switch (index)
            {
                case 0: return this.elecApiCheckBox0;
                case 1: return this.elecApiCheckBox1;
                case 2: return this.elecApiCheckBox2;
                case 3: return this.elecApiCheckBox3;
                default: return null;
            }
        }

        private System.Windows.Controls.CheckBox GetVlxECheckBox(int index)
        {
            switch (index)
            {
                case 0: return this.elecVlxCheckBox0;
                case 1: return this.elecVlxCheckBox1;
                case 2: return this.elecVlxCheckBox2;
                case 3: return this.elecVlxCheckBox3;
                default: return null;
            }
        }

        private void SetCombo(System.Windows.Controls.ComboBox cb, string lispSysValue)
        {
            // The combo is shown for every row that reaches this call, whatever the stored value,
            // so CheckBoxEvt finds it visible for those rows.
            cb.Visibility = System.Windows.Visibility.Visible;
            int idx;
            // Anything that is not an integer from 0 to 2 falls back to 1. For example "2" selects
            // index 2, while null, "abc" or "5" select 1.
            if (!int.TryParse(lispSysValue, out idx) || idx < 0 || idx > 2)
            {
                idx = 1;
            }
            cb.SelectedIndex = idx;
        }

        private System.Windows.Controls.ComboBox GetComboBox(int index)
        {
            switch (index)
            {
                case 0: return this.lispSysComboBox0;
                case 1: return this.lispSysComboBox1;
                case 2: return this.lispSysComboBox2;
                case 3: return this.lispSysComboBox3;
                default: return null;
            }
        }

        private System.Windows.Controls.CheckBox GetRowToggle(int index)
        {
            switch (index)
            {
                case 0: return this.rowToggle0;
                case 1: return this.rowToggle1;
                case 2: return this.rowToggle2;
                case 3: return this.rowToggle3;
                default: return null;
            }
        }

        private void BtnAllCheck(object sender, System.Windows.RoutedEventArgs e)
        {
            // Finds the row by comparing references with the four row toggles. A sender that is
            // none of them, or a row with no loaded entry, is ignored.
            System.Windows.Controls.CheckBox checkbox = sender as System.Windows.Controls.CheckBox;
            if (checkbox == null)
                return;
            int index = -1;
            for (int i = 0; i < 4; i++)
            {
                if (this.GetRowToggle(i) == checkbox)
                {
                    index = i;
                    break;
                }
            }
            // The Count test matters when fewer than four versions are loaded, so a toggle for a
            // row with no entry cannot index past the list.
            if (index < 0 || index >= this.GetAcadRegList.Count)
                return;
            this.CascadeCheckbox(index, checkbox.IsChecked.GetValueOrDefault());
        }

        private void CascadeCheckbox(int index, bool isChecked)
        {
            // Also guards callers that pass GetLatestAcadIndex, such as Initialize and
            // BtnSelectAll, in case it returns -1.
            if (index < 0 || index >= this.GetAcadRegList.Count)
                return;

            GetAcadReg reg = this.GetAcadRegList[index];
            System.Windows.Controls.CheckBox rowToggle = this.GetRowToggle(index);
            if (rowToggle != null)
            {
                // Setting the row toggle keeps it in step when the cascade comes from the master
                // box rather than from the toggle itself.
                rowToggle.IsChecked = isChecked;
            }
            // Sets every visible box in the row to isChecked, then recomputes the pending flags
            // from the result. Checking a box can fire Cb_Click, whose flips depend on which
            // events fired, so the flags are overwritten afterwards instead.
            System.Windows.Controls.CheckBox api = this.GetApiCheckBox(index);
            System.Windows.Controls.CheckBox vlx = this.GetVlxCheckBox(index);
            System.Windows.Controls.CheckBox apiE = this.GetApiECheckBox(index);
            System.Windows.Controls.CheckBox vlxE = this.GetVlxECheckBox(index);

            SetCbValue(api, isChecked);
            // DicGet or CheckDicStr may have disabled the Vlx box while its Api box was unchecked.
            // It is enabled here so the user can still change it after the cascade.
            if (isChecked && vlx != null && vlx.Visibility == System.Windows.Visibility.Visible)
                vlx.IsEnabled = true;
            SetCbValue(vlx, isChecked);
            SetCbValue(apiE, isChecked);
            if (isChecked && vlxE != null && vlxE.Visibility == System.Windows.Visibility.Visible)
                vlxE.IsEnabled = true;
            SetCbValue(vlxE, isChecked);

            // 버전단위 체크박스 상태를 개별 항목과 동기화
            if (api != null && api.Visibility == System.Windows.Visibility.Visible)
                reg.ISCheckPrinevikAPI = !(api.IsChecked.GetValueOrDefault() == reg.ISPrinevikAPI);
            // Each flag becomes true exactly when the box differs from the registered state. With
            // ISPrinevikVLX true, a checked box gives false (nothing to change) and an unchecked
            // box gives true, which ToggleCheckedRegistrations later acts on. Hidden boxes keep
            // their flags.
            if (vlx != null && vlx.Visibility == System.Windows.Visibility.Visible)
                reg.ISCheckPrinevikVLX = !(vlx.IsChecked.GetValueOrDefault() == reg.ISPrinevikVLX);
            if (apiE != null && apiE.Visibility == System.Windows.Visibility.Visible)
                reg.ISCheckPrinevikEAPI = !(apiE.IsChecked.GetValueOrDefault() == reg.ISPrinevikEAPI);
            if (vlxE != null && vlxE.Visibility == System.Windows.Visibility.Visible)
                reg.ISCheckPrinevikEVLX = !(vlxE.IsChecked.GetValueOrDefault() == reg.ISPrinevikEVLX);

            System.Windows.Controls.CheckBox runAsAdminBox = this.GetAcadPathCheckBox(index);
            // The run-as-admin box follows the row only when shown, that is, when LoadCb found the
            // launcher file.
            if (runAsAdminBox != null && runAsAdminBox.Visibility == System.Windows.Visibility.Visible)
                runAsAdminBox.IsChecked = isChecked;

            // Checking a row picks LISPSYS index 0; unchecking leaves the combo as it was.
            if (isChecked)
            {
                System.Windows.Controls.ComboBox comboBox = this.GetComboBox(index);
                if (comboBox != null && comboBox.Visibility == System.Windows.Visibility.Visible)
                    comboBox.SelectedIndex = 0;
            }
        }
        private void BtnSelectAll(object sender, System.Windows.RoutedEventArgs e)
        {
            // Checking the master box applies the global flags and a cascade to the newest
            // version's row only, not to every row. Unchecking reloads everything through
            // Initialize, which drops unsaved edits in all rows.
            if (this.masterCheckBox.IsChecked.GetValueOrDefault())
            {
                if (this.vlxFlagBorder.Visibility == System.Windows.Visibility.Visible)
                {
                    this.vlxFlagCheckBox.IsChecked = true;
                }
                if (this.apiFlagBorder.Visibility == System.Windows.Visibility.Visible)
                {
                    this.apiFlagCheckBox.IsChecked = true;
                }

                int latestIndex = GetLatestAcadIndex();
                if (latestIndex >= 0)
                {
                    this.CascadeCheckbox(latestIndex, true);
                }
            }
            else
            {
                this.Initialize();
            }
        }

        private static void SetCbValue(System.Windows.Controls.CheckBox cb, bool isChecked)
        {
            // Hidden boxes are skipped, so a feature whose file is missing is never selected by a
            // cascade.
            if (cb != null && cb.Visibility == System.Windows.Visibility.Visible)
            {
                cb.IsChecked = isChecked;
            }
        }
        #endregion
    }
}
