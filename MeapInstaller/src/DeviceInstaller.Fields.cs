/*
 * Declares the controls, dialogs, background workers and a few collections that the partial
 * DeviceInstaller form works with. The handlers in the form's other part read and change these
 * fields directly. For example, they switch wizard pages through tabWizardDeployment, lock
 * panel12's children and start bwMFPInstallationLogic when an install begins, and fill
 * cbTimeZoneMFP and cbTimeZoneListIndiSf on load. Besides the UI controls, a few fields hold plain
 * state: the two ScanFront lists and SaveFileDialogInstallerLogs. These are created by their
 * initializers when the form is constructed.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using ScanFrontLib;

namespace MeapInstaller
{
    partial class DeviceInstaller
    {
        /// <summary>
        /// Container that owns the form's components, in the usual Windows Forms pattern where
        /// disposing the form also disposes whatever was added to it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.OpenFileDialog fileDialogMFPSys;
        /// <summary>
        /// Main wizard control. Code moves between pages by assigning a page control's Tab to
        /// SelectedTab, as ProcessLicenseFromCSV does with tabMFPSetupIPLicenseInstallationPart1.
        /// </summary>
        private DraveVel.BRIVOBEXTabControl tabWizardDeployment;
        /// <summary>
        /// An Infragistics shared-controls page holds controls that appear on every tab of its tab
        /// control, not on a single page.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
        /// <summary>
        /// Each UltraTabPageControl is the content area of one tab; its Tab property gives the tab
        /// object that the tab control selects.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabDeviceChoice;
        private DraveVel.BRIVOBEXButton btnInstallGen3Devices;
        private DraveVel.BRIVOBEXButton btnInstllScanFrontDevices;
        /// <summary>
        /// Declared internal rather than private, so other types in the same assembly can reach
        /// this label and the other internal controls.
        /// </summary>
        internal DraveVel.BRIVOBEXLabel lblIntroTitle;
        internal DraveVel.BRIVOBEXLabel lblIntro;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabCloseSetup;
        internal DraveVel.BRIVOBEXPanel pnlCompleted;
        internal Button btnCompletedClose;
        internal DraveVel.BRIVOBEXLabel lblCompleted;
        internal DraveVel.BRIVOBEXLabel lblCompletedTitle;
        internal Button btnBackDeviceChoice;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabConnectedToInternetMFP;
        private Button btnConnectedInternetBack;
        internal Button btnConnectedToInternetNo;
        internal Button btnConnectedToInternetYes;
        private Label lblConnectToInternetDescriptionText;
        private Label lblTitleInternetConnectionMFP;
        internal DraveVel.BRIVOBEXPanel brivobexPanel1;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabMFPLicenseInputType;
        private Button btnBackMFPLicenseInput;
        internal Button btnTextInputMFPLicense;
        internal Button btnCSVUploadMFPLicense;
        private Label label1;
        private Label label9;
        internal DraveVel.BRIVOBEXPanel brivobexPanel2;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabMFPLicenseInputText;
        private Button btnBackLicenseRegisterText;
        private Button btnRegisterLicenseUserInput;
        private Label label42;
        private Label label43;
        private Panel panel1;
        private Label label44;
        /// <summary>
        /// The ten serial-number boxes are declared out of numeric order. Field order has no effect
        /// in C#; any layout or tab order comes from the properties set on each control.
        /// </summary>
        private TextBox txtBoxSerialNumber9;
        private TextBox txtBoxSerialNumber7;
        private TextBox txtBoxSerialNumber8;
        private TextBox txtBoxSerialNumber10;
        private TextBox txtBoxSerialNumber6;
        private TextBox txtBoxSerialNumber4;
        private TextBox txtBoxSerialNumber2;
        private TextBox txtBoxSerialNumber3;
        private TextBox txtBoxSerialNumber5;
        private TextBox txtBoxSerialNumber1;
        internal DraveVel.BRIVOBEXPanel brivobexPanel7;
        private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage2;
        /// <summary>
        /// Generic designer names from here on (ultraTabPageControl2, button1, textBox1 and so on)
        /// say nothing about purpose. Check where each control is set up and wired before changing
        /// or removing one.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
        private Button button1;
        private Button button2;
        private Label label11;
        private Button button3;
        private Label label12;
        private Panel panel6;
        private Label label13;
        private TextBox textBox1;
        private TextBox textBox2;
        private TextBox textBox3;
        private TextBox textBox4;
        private TextBox textBox5;
        private TextBox textBox6;
        private TextBox textBox7;
        private TextBox textBox8;
        private TextBox textBox9;
        private TextBox textBox10;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;
        private Button button4;
        private Button button5;
        private Label label14;
        private Panel panel7;
        private LinkLabel linkLabel2;
        private Button button6;
        private Label label15;
        private Button button7;
        private ComboBox comboBox1;
        private Label label16;
        private TextBox textBox11;
        private Label label17;
        private TextBox textBox12;
        private Button button8;
        private Label label18;
        private Label label19;
        private Panel panel8;
        private Label label20;
        private Button button9;
        private ComboBox comboBox2;
        private Label label21;
        private Label label22;
        private TextBox textBox13;
        private Label label23;
        private TextBox textBox14;
        private Button button10;
        private Label label24;
        private Button button11;
        private TextBox textBox15;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl4;
        private Button button12;
        private Button button13;
        private Label label25;
        private Button button14;
        private Panel panel9;
        private LinkLabel linkLabel3;
        private Button button15;
        private Label label26;
        private Label label27;
        private ComboBox comboBox3;
        private Label label28;
        private Label label29;
        private TextBox textBox16;
        private TextBox textBox17;
        private Label label30;
        private Label label31;
        private Label label32;
        private Button button16;
        private TextBox textBox18;
        private Button button17;
        private TextBox textBox19;
        private Panel panel10;
        private Label label33;
        private Label label34;
        private RadioButton radioButton1;
        private RadioButton radioButton2;
        private RadioButton radioButton3;
        private RadioButton radioButton4;
        private TextBox textBox20;
        private TextBox textBox21;
        private Label label35;
        private Label label36;
        private Label label37;
        private TextBox textBox22;
        private Button button18;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl5;
        internal DraveVel.BRIVOBEXPanel brivobexPanel3;
        private DraveVel.BRIVOBEXButton brivobexButton1;
        private DraveVel.BRIVOBEXButton brivobexButton2;
        internal DraveVel.BRIVOBEXLabel brivobexLabel1;
        internal DraveVel.BRIVOBEXLabel brivobexLabel2;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl6;
        internal Button button19;
        internal DraveVel.BRIVOBEXPanel brivobexPanel4;
        internal Button button20;
        internal DraveVel.BRIVOBEXLabel brivobexLabel3;
        internal DraveVel.BRIVOBEXLabel brivobexLabel4;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl7;
        private Button button21;
        internal Button button22;
        internal Button button23;
        private Label label38;
        private Label label39;
        internal DraveVel.BRIVOBEXPanel brivobexPanel5;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl8;
        private Button button24;
        internal Button button25;
        internal Button button26;
        private Label label40;
        private Label label41;
        internal DraveVel.BRIVOBEXPanel brivobexPanel6;
        /// <summary>
        /// A second tab control, separate from tabWizardDeployment; selecting a page in one does
        /// not change the other.
        /// </summary>
        private DraveVel.BRIVOBEXTabControl brivobexTabControl1;
        /// <summary>
        /// Target page of ProcessLicenseFromCSV once a generated license zip has been copied to the
        /// path the user chose.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabMFPSetupIPLicenseInstallationPart1;
        private LinkLabel linkLabel5;
        private Button btnMFPInstallationRegister;
        private Label label46;
        private Panel panel11;
        private Button btnDetectTimeZoneMFP;
        private Label label47;
        /// <summary>
        /// Filled on form load by populateTimeZoneList with an empty string as the first argument,
        /// the same call used for cbTimeZoneListIndiSf.
        /// </summary>
        private ComboBox cbTimeZoneMFP;
        private TextBox txtScanWebClientAddress;
        private Label lblMFPTenantName;
        private Label label53;
        private Button btnUploadIpAddress;
        private Button btnUploadLicenseZip;
        /// <summary>
        /// Receives a zip path in two ways: from the save dialog after a CSV license is processed,
        /// or from the picker in btnUploadLicenseZip_Click. Both paths then set ReadOnly, so the
        /// box changes only through those dialogs.
        /// </summary>
        private TextBox txtLicenseZipFolderDir;
        /// <summary>
        /// Initialized at declaration, so the list exists before the constructor body runs and is
        /// never null on first use.
        /// </summary>
        private List<string> installedScanFrontIPAddreses = new List<string>(); // this is to store ip addresses that are scan front installed.
        internal DraveVel.BRIVOBEXPanel brivobexPanel9;
        private Button btnNextMFPAuthenticationManagement;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabMFPInstallationAuthenticationManagement;
        /// <summary>
        /// Disabled together with btnMFPInstallation and btnBackMFPMachineSetup when an MFP install
        /// starts.
        /// </summary>
        private Button btnCopyLogText;
        private TextBox txtLoggingMFP;
        private Button btnMFPInstallation;
        private Label label59;
        /// <summary>
        /// When an install starts, btnMFPInstallation_Click disables every direct child of this
        /// panel, whatever controls it holds.
        /// </summary>
        private Panel panel12;
        private Label label54;
        private Label label55;
        /// <summary>
        /// Set as the default choice in DeviceInstaller_Load.
        /// </summary>
        private RadioButton rdAutoDetectAuth;
        private RadioButton rdDeptIDAuth;
        private RadioButton rdUniFlowAuth;
        private RadioButton rdUserAdminAuth;
        private TextBox txtMFPPassword;
        private TextBox txtMFPUsername;
        private Label label56;
        private Label label57;
        private Label label58;
        internal DraveVel.BRIVOBEXPanel brivobexPanel10;
        private Button btnMFPFinishSetup;
        private Button btnBackMFPMachineSetup;
        private Button BtnNextSkipLicense;
        /// <summary>
        /// Started with RunWorkerAsync only after the user acknowledges the install notice. The
        /// start button is disabled first, because calling RunWorkerAsync on a worker that is still
        /// busy throws InvalidOperationException.
        /// </summary>
        private System.ComponentModel.BackgroundWorker bwMFPInstallationLogic;
        /// <summary>
        /// Switched to Marquee style when an install starts. Marquee shows ongoing activity rather
        /// than a percentage; MarqueeAnimationSpeed 50 means one animation step every 50
        /// milliseconds.
        /// </summary>
        private ProgressBar pbMFPInstallationLogic;
        private System.ComponentModel.BackgroundWorker bwUploadLicenseCSVlogic;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabSfIndiviualSetup;
        internal DraveVel.BRIVOBEXPanel brivobexPanel11;
        private Label lblSfInstallation;
        private Panel panel2;
        private Button BtnDetectTimeZone;
        /// <summary>
        /// Filled with time zones in DeviceInstaller_Load, just like cbTimeZoneMFP.
        /// </summary>
        private ComboBox cbTimeZoneListIndiSf;
        private Label label5;
        /// <summary>
        /// Cleared to an empty string in the constructor.
        /// </summary>
        private TextBox txtScanWebUrl;
        private Label lblTenantName;
        private Button btnStartinstallationSf;
        private Button btnSfApproachChoice;
        private Button btnCopyLogScanFront;
        private TextBox txtScanFrontInstallationLogs;
        private DraveVel.BRIVOBEXLabel brivobexLabel6;
        /// <summary>
        /// Hidden in the constructor, as is lblMFPTimezoneMessage; both start invisible until code
        /// shows them.
        /// </summary>
        private DraveVel.BRIVOBEXLabel lblSfDectectTimeZoneMessage;
        private DraveVel.BRIVOBEXLabel lblMFPTimezoneMessage;
        internal DraveVel.BRIVOBEXPanel brivobexPanel13;
        private Label label3;
        private Label label4;
        private Button btnAddScanFrontDevices;
        /// <summary>
        /// Machine comes from ScanFrontLib. Like the IP-address list above, the list is created at
        /// declaration and starts empty.
        /// </summary>
        private List<Machine> installedScanFrontMachines = new List<Machine>();
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabEnviornmentInstallation;
        internal Button btnLocalInstallation;
        internal Button btnCloudInstallaton;
        private Label label2;
        private Label label6;
        internal DraveVel.BRIVOBEXPanel brivobexPanel8;
        /// <summary>
        /// Created by its initializer during construction, unlike the designer controls, so it is
        /// usable from the first moment the form exists.
        /// </summary>
        private SaveFileDialog SaveFileDialogInstallerLogs = new SaveFileDialog();
        private Button btnBackEnvChoice;
        private Button btnHelpTenantSf;
        private Button btnTenantHelpMFP;
        private LinkLabel linkLabel1;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl sfOptionalSettingsApply;
        private Panel panel3;
        private TextBox txtOsBrowserTimeout;
        private DraveVel.BRIVOBEXLabel brivobexLabel9;
        private DraveVel.BRIVOBEXLabel brivobexLabel8;
        /// <summary>
        /// Set to DropDownList in the constructor, so the user can only pick existing entries and
        /// cannot type free text.
        /// </summary>
        private ComboBox cbScanFrontIPAddresses;
        internal DraveVel.BRIVOBEXLabel brivobexLabel5;
        internal DraveVel.BRIVOBEXLabel brivobexLabel7;
        internal DraveVel.BRIVOBEXPanel brivobexPanel12;
        private Button btnNextSfSettings;
        private Button btnApplySettingsSf;
        private Button btnSfFinishSetup;
        private Button btnBackSettings;
        /// <summary>
        /// The constructor selects index 1 and then sets DropDownList. Index 1 needs at least two
        /// items, otherwise setting SelectedIndex throws ArgumentOutOfRangeException.
        /// </summary>
        private ComboBox cbSFHttpProtocol;
        private DraveVel.BRIVOBEXLabel brivobexLabel11;
        private ComboBox cbOsNTPServerStatus;
        private TextBox txtOsNTPPrimary;
        private DraveVel.BRIVOBEXLabel brivobexLabel10;
        private Label lblMFPAuthKey;
        /// <summary>
        /// Declared next to lblMFPAuthKey; the handlers in this form's other part do not read it.
        /// </summary>
        private TextBox txtAuthenticationKey;
        private Button openZipFile;
        private Label label7;
    }
}
