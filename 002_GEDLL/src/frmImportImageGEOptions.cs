/*
 * Collects image-capture and coordinate-grid options in a two-tab dialog and turns them into one
 * parenthesised, space-separated string exposed through LispString. The constructor builds the
 * controls, then RestoreSettings loads saved values from AppConfig.cfg into the controls and grid
 * fields, then SetGridInfo derives the UTM zone and hemisphere from the EPSG code. m_EPSG,
 * m_gridName and m_countryName are shared by the restore step, the grid dialog, the zone and
 * hemisphere handlers, Accept and SaveSettings. Accept builds the string and writes the current
 * choices back to the same file; Cancel does neither.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using AMS.Profile;


namespace GEDLL
{
	/// <summary>
	/// Summary description for frmImportImageGEOptions.
	/// </summary>
	public class frmImportImageGEOptions : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.TabPage tabPage2;
		private System.Windows.Forms.GroupBox groupBox5;
		private System.Windows.Forms.NumericUpDown numUTMZone;
		private System.Windows.Forms.Button btnZoneUTMCalc;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.GroupBox grpHemisphere;
		private System.Windows.Forms.RadioButton rbtnSouthHem;
		private System.Windows.Forms.RadioButton rbtnNorthHem;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.RadioButton rbtnUnitsFeet;
		private System.Windows.Forms.RadioButton rbtnUnitsMeters;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.GroupBox grpClipImage;
		private System.Windows.Forms.Label label12;
		private GEDLL.NumericTextBox ntxbMaxSegLength;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.NumericUpDown numDeflectionAngle;
		private System.Windows.Forms.CheckBox chkClipImage;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.RadioButton rbtnSaveImage;
		private System.Windows.Forms.RadioButton rbtnAutoSaveImage;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox cboImageFormat;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.RadioButton rbtnImageCaptureGrayScale;
		private System.Windows.Forms.RadioButton rbtnImageCaptureColor;
		private System.Windows.Forms.Button btnAccept;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnHelp;
		private System.Windows.Forms.CheckBox chkHideImageFrame;
		private System.Windows.Forms.Button btnSelectGrid;
		private System.Windows.Forms.Label lblGrid;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label lblMargin;
		private System.Windows.Forms.NumericUpDown numMargin;
		private System.Windows.Forms.Label lblImageRes;
		private System.Windows.Forms.ComboBox cboImageRes;
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// EPSG code of the current grid. It is set by RestoreSettings, by the grid dialog and by
		/// ref through Functions.SetWGS84Data, and it is written both into the command string and
		/// into the settings file.
		/// </summary>
		private int m_EPSG;
		private string m_gridName;
		private string m_countryName;

		/// <summary>
		/// Stays "" until Accept succeeds, so a cancelled dialog leaves an empty string.
		/// </summary>
		private string _lispString = "";

		public frmImportImageGEOptions()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();


			// Initialize options
			this.LispString = "";

			// Initialize help provider
			Functions.InitHelp();

			// Filled before RestoreSettings, which selects the saved resolution. Accept writes the
			// selected index, 0 to 3, rather than the text.
			this.cboImageRes.Items.Add("Normal");
			this.cboImageRes.Items.Add("Mediana");
			this.cboImageRes.Items.Add("Alta");
			this.cboImageRes.Items.Add("La mas alta");

			cboImageRes.SelectedIndex = 0;

			// Must run before SetGridInfo, which reads the m_EPSG, m_gridName and m_countryName
			// values restored here.
			RestoreSettings();
			this.SetGridInfo();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}


		public string LispString
		{
			get
			{
				return _lispString;
			}
			set
			{
				_lispString = value;
			}
		}

		/// <summary>
		/// When rbtnSaveImage is checked, the user is asked for a path first. If they cancel that
		/// file dialog, the method returns with this form still open and LispString untouched. With
		/// auto-save, imageFileName stays "" and is written as an empty quoted string.
		/// </summary>
		private void btnAccept_Click(object sender, System.EventArgs e)
		{
			string imageFileName = "";

			if (this.rbtnSaveImage.Checked == true)
			{
				SaveFileDialog sFd = new System.Windows.Forms.SaveFileDialog();
				sFd.Title = "Guardar archivo de imagen";
				sFd.FileName = "";

				// The filter follows the format text. Any text other than "BMP" or "JPEG",
				// including a value typed into the combo, gets the TIFF filter.
				if (this.cboImageFormat.Text == "BMP")
				{
					sFd.Filter = "Archivo BMP|*.bmp";
				}
				else if (this.cboImageFormat.Text == "JPEG")
				{
					sFd.Filter = "Archivo JPEG|*.jpeg";
				}
				else
				{
					sFd.Filter = "Archivo TIFF|*.tiff";
				}

				sFd.FilterIndex = 1;

				if (sFd.ShowDialog() == DialogResult.OK)
				{
					imageFileName = sFd.FileName;
				}
				else
				{
					return;
				}
			}


			// The string carries no field names, only values in a fixed order, so moving or
			// inserting one shifts every later field. Example with defaults, zone 14 and m_EPSG
			// 32614: ("" 1 "BMP" 1 20 15 14 32614 0 0 0 1 1 1 2000 0 5). Backslashes in the path
			// become forward slashes. Hemisphere is 0 for north and units are 0 for metres. The 0,
			// 1, 1 and 2000 fields are constants.
			this.LispString = "(";

			// file name to be saved
			this.LispString += "\"" + imageFileName.Replace('\\','/') + "\"";

			// Image Capture full color
			this.LispString += this.rbtnImageCaptureColor.Checked ? " 1" : " 0";

			// image format
			this.LispString += " \"" + this.cboImageFormat.Text + "\"";

			// clip image
			this.LispString += this.chkClipImage.Checked ? " 1" : " 0";

			// max segment lengh
			this.LispString += " " + this.ntxbMaxSegLength.DoubleValue.ToString(CultureInfo.InvariantCulture); 

			// max deflection angle
			this.LispString += " " + this.numDeflectionAngle.Value.ToString(CultureInfo.InvariantCulture);

			// UTM zone
			this.LispString += " " + (int)this.numUTMZone.Value;

			// EPSG Value
			this.LispString += " " + this.m_EPSG.ToString();

			// Northern or Southern hemisphere
			this.LispString += this.rbtnNorthHem.Checked ? " 0" : " 1";

			// Units meters or feet
			this.LispString += this.rbtnUnitsMeters.Checked ? " 0" : " 1";

			// dcl
			this.LispString += " 0";

			// Hide image frame
			this.LispString += this.chkHideImageFrame.Checked ? " 1" : " 0";

			// Fit to window
			this.LispString += " 1";

			// Create thumbnail
			this.LispString += " 1";

			// thumbnail width
			this.LispString += " 2000";

			// Image Resolution
			this.LispString += " " + this.cboImageRes.SelectedIndex.ToString();
			
			// The margin percentage goes last, just before the closing parenthesis.
			this.LispString += " " + this.numMargin.Value.ToString(CultureInfo.InvariantCulture);
			// Add last end paranthesis
			this.LispString += ")";

			// Save Settings because the user has clicked OK

			this.SaveSettings();

			// Settings are saved only on this path. btnCancel closes the form through its own
			// DialogResult without building the string or saving.
			this.DialogResult = DialogResult.OK;

			this.Close();

		}

		/// <summary>
		/// Clip parameters can be edited only while clipping is on. Restoring the checkbox fires
		/// this handler too.
		/// </summary>
		private void chkClipImage_CheckedChanged(object sender, System.EventArgs e)
		{
			this.grpClipImage.Enabled = this.chkClipImage.Checked;
		}


		/// <summary>
		/// Copying _utmZone into numUTMZone fires numUTMZone_ValueChanged, so the grid name and
		/// EPSG follow the calculated zone. NumericUpDown throws for values outside its 1 to 60
		/// range.
		/// </summary>
		private void btnZoneUTMCalc_Click(object sender, System.EventArgs e)
		{
			frmUTMZoneCalc frmUTM = new frmUTMZoneCalc();

			DialogResult dlg = frmUTM.ShowDialog();

			if (dlg == DialogResult.OK)
			{
				this.numUTMZone.Value = frmUTM._utmZone;
			}
			frmUTM.Dispose();
		}
		
		/// <summary>
		/// Opens topic "3110" in the help file held by Functions.helpProv, which the constructor
		/// set up through Functions.InitHelp.
		/// </summary>
		private void btnHelp_Click(object sender, System.EventArgs e)
		{
			Help.ShowHelp(this, Functions.helpProv.HelpNamespace, HelpNavigator.TopicId,
                    "3110");
		}

		/// <summary>
		/// Writes to AppConfig.cfg in the application folder under the sections GridDatum and
		/// GEImage. Both buttons of each radio pair are stored. Any exception is swallowed, so a
		/// failed save is silent.
		/// </summary>
		private void SaveSettings()
		{
			try
			{
				AMS.Profile.Xml cfgFile = new AMS.Profile.Xml(GEDLL.Functions.GetAppPath()+@"\AppConfig.cfg");
				
				cfgFile.SetValue("GridDatum","EPSG", this.m_EPSG);
				cfgFile.SetValue("GridDatum","GridName", this.m_gridName);
				cfgFile.SetValue("GridDatum","CountryName", this.m_countryName);
				cfgFile.SetValue("GridDatum","DatumUnitsMeters", this.rbtnUnitsMeters.Checked);
				cfgFile.SetValue("GridDatum","DatumUnitsFeet", this.rbtnUnitsFeet.Checked);

				cfgFile.SetValue("GEImage","ImageSaveFilesAutomatically", this.rbtnAutoSaveImage.Checked);
				cfgFile.SetValue("GEImage","ImageSelectWhereToSave", this.rbtnSaveImage.Checked);
				cfgFile.SetValue("GEImage","ImageCaptureFullColor", this.rbtnImageCaptureColor.Checked);
				cfgFile.SetValue("GEImage","ImageCaptureGrayScale", this.rbtnImageCaptureGrayScale.Checked);
				cfgFile.SetValue("GEImage","ImageFormat", this.cboImageFormat.Text);
				cfgFile.SetValue("GEImage","ImageClip", this.chkClipImage.Checked);
				cfgFile.SetValue("GEImage","ImageHideFrame", this.chkHideImageFrame.Checked);
				cfgFile.SetValue("GEImage","ImageClipCurveMaxSegLength", this.ntxbMaxSegLength.DoubleValue);
				cfgFile.SetValue("GEImage","ImageClipMaxDefAngle", this.numDeflectionAngle.Value);
				cfgFile.SetValue("GEImage","ImageResolution", this.cboImageRes.SelectedIndex);
				cfgFile.SetValue("GEImage","ImageMarginPercent", this.numMargin.Value);
			}
			catch
			{
			}

		}

		/// <summary>
		/// Each value is read as a string and parsed, with numbers parsed through
		/// Interface._cInfoEnUS. A missing entry or a parse failure throws, and the empty catch
		/// then skips every later line, so those controls keep their designer defaults. For
		/// example, if the first entry, EPSG, is missing, nothing is restored.
		/// </summary>
		private void RestoreSettings()
		{
			try
			{
				AMS.Profile.Xml cfgFile = new AMS.Profile.Xml(GEDLL.Functions.GetAppPath()+@"\AppConfig.cfg");
				

				this.m_EPSG = Int32.Parse((string)cfgFile.GetValue("GridDatum","EPSG"));
				this.m_gridName = (string)cfgFile.GetValue("GridDatum","GridName");
				this.m_countryName = (string)cfgFile.GetValue("GridDatum","CountryName");
				this.rbtnAutoSaveImage.Checked = Boolean.Parse((string)cfgFile.GetValue("GEImage","ImageSaveFilesAutomatically"));
				this.rbtnSaveImage.Checked = Boolean.Parse((string)cfgFile.GetValue("GEImage","ImageSelectWhereToSave"));
				this.rbtnImageCaptureColor.Checked = Boolean.Parse((string)cfgFile.GetValue("GEImage","ImageCaptureFullColor"));
				this.rbtnImageCaptureGrayScale.Checked = Boolean.Parse((string)cfgFile.GetValue("GEImage","ImageCaptureGrayScale"));
				this.cboImageFormat.Text = (string)cfgFile.GetValue("GEImage","ImageFormat");
				this.chkClipImage.Checked = Boolean.Parse((string)cfgFile.GetValue("GEImage","ImageClip"));
				this.chkHideImageFrame.Checked = Boolean.Parse((string)cfgFile.GetValue("GEImage","ImageHideFrame"));
				this.ntxbMaxSegLength.DoubleValue = Double.Parse((string)cfgFile.GetValue("GEImage","ImageClipCurveMaxSegLength"),Interface._cInfoEnUS);
				this.numDeflectionAngle.Value = Decimal.Parse((string)cfgFile.GetValue("GEImage","ImageClipMaxDefAngle"),Interface._cInfoEnUS);
				this.rbtnUnitsMeters.Checked = Boolean.Parse((string)cfgFile.GetValue("GridDatum","DatumUnitsMeters"));
				this.rbtnUnitsFeet.Checked = Boolean.Parse((string)cfgFile.GetValue("GridDatum","DatumUnitsFeet"));
				this.cboImageRes.SelectedIndex = Int32.Parse((string)cfgFile.GetValue("GEImage","ImageResolution"),Interface._cInfoEnUS);
				this.numMargin.Value = Decimal.Parse((string)cfgFile.GetValue("GEImage","ImageMarginPercent"),Interface._cInfoEnUS);
			}
			catch
			{
			}

		}

		/// <summary>
		/// Returns true only for the two code ranges 32601–32660 and 32701–32760. For example,
		/// 32614 gives true and 4326 gives false.
		/// </summary>
		private bool IsWGS84(int EPSG)
		{
			if (((EPSG >= 32601) && (EPSG <= 32660)) || ((EPSG >= 32701) && (EPSG <= 32760)))
			{
				return true;
			}
			else
			{
				return false;
			}
		}
		
		/// <summary>
		/// Example: 32614 sets zone 14 and north; 32719 sets zone 19 and south. Setting the zone
		/// fires numUTMZone_ValueChanged with the old hemisphere. A hemisphere change that follows
		/// then fires rbtnNorthHem_CheckedChanged, which passes the new hemisphere. For any other
		/// code, the zone and hemisphere controls are only disabled: the zone keeps its value and
		/// is still written into the string.
		/// </summary>
		private void SetGridInfo()
		{
			this.lblGrid.Text = m_countryName + ", " + m_gridName;

			if (this.IsWGS84(m_EPSG))
			{
				this.numUTMZone.Enabled = true;
				this.btnZoneUTMCalc.Enabled = true;
				this.grpHemisphere.Enabled = true;

				if ((this.m_EPSG >= 32601) && (this.m_EPSG <= 32660))
				{
					this.numUTMZone.Value = (this.m_EPSG - 32600);
					this.rbtnSouthHem.Checked = false;
					this.rbtnNorthHem.Checked = true;
				}
				else
				{
					this.numUTMZone.Value = (this.m_EPSG - 32700);
					this.rbtnSouthHem.Checked = true;
					this.rbtnNorthHem.Checked = false;
				}
			}
			else
			{
				this.numUTMZone.Enabled = false;
				this.btnZoneUTMCalc.Enabled = false;
				this.grpHemisphere.Enabled = false;

			}
		}

		/// <summary>
		/// Passes the zone, the south flag, and m_gridName and m_EPSG by ref to
		/// Functions.SetWGS84Data, then shows the result in lblGrid.
		/// </summary>
		private void numUTMZone_ValueChanged(object sender, System.EventArgs e)
		{
			Functions.SetWGS84Data((int)this.numUTMZone.Value,this.rbtnSouthHem.Checked, ref this.m_gridName, ref this.m_EPSG);
			this.lblGrid.Text = m_countryName + ", " + m_gridName;

		}

		/// <summary>
		/// Only the north button has a handler. It fires on both check and uncheck, so choosing
		/// south still reaches this code with the negated flag.
		/// </summary>
		private void rbtnNorthHem_CheckedChanged(object sender, System.EventArgs e)
		{
			Functions.SetWGS84Data((int)this.numUTMZone.Value,!this.rbtnNorthHem.Checked, ref this.m_gridName, ref this.m_EPSG);
			this.lblGrid.Text = m_countryName + ", " + m_gridName;
		}

		/// <summary>
		/// Runs after the constructor, when the form is first shown.
		/// </summary>
		private void frmImportImageGEOptions_Load(object sender, System.EventArgs e)
		{
			this.lblGrid.Text = m_countryName + ", " + m_gridName; 
		}

		/// <summary>
		/// The grid fields are copied only when frmSelectGridDatum returns OK. SetGridInfo then
		/// derives the zone and hemisphere and enables or disables their controls.
		/// </summary>
		private void btnSelectGrid_Click(object sender, System.EventArgs e)
		{
			frmSelectGridDatum frm = new frmSelectGridDatum();
			
			frm.ShowDialog();
			if (frm.DialogResult == DialogResult.OK)
			{
				this.m_gridName = frm.m_gridName;
				this.m_EPSG = frm.m_EPSG;
				this.m_countryName = frm.m_countryName;
				this.SetGridInfo();

			}
			frm.Dispose();
		}		

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.chkHideImageFrame = new System.Windows.Forms.CheckBox();
            this.grpClipImage = new System.Windows.Forms.GroupBox();
            this.label12 = new System.Windows.Forms.Label();
            this.ntxbMaxSegLength = new NumericTextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.numDeflectionAngle = new System.Windows.Forms.NumericUpDown();
            this.chkClipImage = new System.Windows.Forms.CheckBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.rbtnSaveImage = new System.Windows.Forms.RadioButton();
            this.rbtnAutoSaveImage = new System.Windows.Forms.RadioButton();
            this.label1 = new System.Windows.Forms.Label();
            this.cboImageFormat = new System.Windows.Forms.ComboBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.rbtnImageCaptureGrayScale = new System.Windows.Forms.RadioButton();
            this.rbtnImageCaptureColor = new System.Windows.Forms.RadioButton();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.btnSelectGrid = new System.Windows.Forms.Button();
            this.lblGrid = new System.Windows.Forms.Label();
            this.numUTMZone = new System.Windows.Forms.NumericUpDown();
            this.btnZoneUTMCalc = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.grpHemisphere = new System.Windows.Forms.GroupBox();
            this.rbtnSouthHem = new System.Windows.Forms.RadioButton();
            this.rbtnNorthHem = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rbtnUnitsFeet = new System.Windows.Forms.RadioButton();
            this.rbtnUnitsMeters = new System.Windows.Forms.RadioButton();
            this.btnAccept = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.lblMargin = new System.Windows.Forms.Label();
            this.numMargin = new System.Windows.Forms.NumericUpDown();
            this.lblImageRes = new System.Windows.Forms.Label();
            this.cboImageRes = new System.Windows.Forms.ComboBox();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.grpClipImage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDeflectionAngle)).BeginInit();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numUTMZone)).BeginInit();
            this.grpHemisphere.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numMargin)).BeginInit();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Location = new System.Drawing.Point(12, 10);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(317, 440);
            this.tabControl1.TabIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox4);
            this.tabPage1.Controls.Add(this.groupBox3);
            this.tabPage1.Controls.Add(this.label1);
            this.tabPage1.Controls.Add(this.cboImageFormat);
            this.tabPage1.Controls.Add(this.groupBox2);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(309, 414);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Imagen";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.chkHideImageFrame);
            this.groupBox4.Controls.Add(this.grpClipImage);
            this.groupBox4.Controls.Add(this.chkClipImage);
            this.groupBox4.Location = new System.Drawing.Point(5, 245);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(295, 162);
            this.groupBox4.TabIndex = 34;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Recorte de imagen";
            // 
            // chkHideImageFrame
            // 
            this.chkHideImageFrame.AutoSize = true;
            this.chkHideImageFrame.Checked = true;
            this.chkHideImageFrame.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkHideImageFrame.Location = new System.Drawing.Point(67, 42);
            this.chkHideImageFrame.Name = "chkHideImageFrame";
            this.chkHideImageFrame.Size = new System.Drawing.Size(144, 17);
            this.chkHideImageFrame.TabIndex = 35;
            this.chkHideImageFrame.Text = "Ocultar marco de imagen";
            this.chkHideImageFrame.UseVisualStyleBackColor = true;
            // 
            // grpClipImage
            // 
            this.grpClipImage.Controls.Add(this.label12);
            this.grpClipImage.Controls.Add(this.ntxbMaxSegLength);
            this.grpClipImage.Controls.Add(this.label4);
            this.grpClipImage.Controls.Add(this.numDeflectionAngle);
            this.grpClipImage.Location = new System.Drawing.Point(4, 69);
            this.grpClipImage.Name = "grpClipImage";
            this.grpClipImage.Size = new System.Drawing.Size(285, 85);
            this.grpClipImage.TabIndex = 33;
            this.grpClipImage.TabStop = false;
            this.grpClipImage.Text = "Recorte de curvas";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(19, 22);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(153, 13);
            this.label12.TabIndex = 3;
            this.label12.Text = "Longitud máxima de segmento:";
            // 
            // ntxbMaxSegLength
            // 
            this.ntxbMaxSegLength.AllowNegative = true;
            this.ntxbMaxSegLength.AllowZero = true;
            this.ntxbMaxSegLength.DecimalPlaces = 2;
            this.ntxbMaxSegLength.DecimalValue = new decimal(new int[] {
            20,
            0,
            0,
            0});
            this.ntxbMaxSegLength.DoubleValue = 20;
            this.ntxbMaxSegLength.Format = "0.00";
            this.ntxbMaxSegLength.IntValue = 20;
            this.ntxbMaxSegLength.Location = new System.Drawing.Point(193, 19);
            this.ntxbMaxSegLength.MaxValue = new decimal(new int[] {
            -1744830464,
            1364693707,
            -12368715,
            0});
            this.ntxbMaxSegLength.MinValue = new decimal(new int[] {
            1,
            0,
            0,
            65536});
            this.ntxbMaxSegLength.Name = "ntxbMaxSegLength";
            this.ntxbMaxSegLength.Size = new System.Drawing.Size(47, 20);
            this.ntxbMaxSegLength.TabIndex = 2;
            this.ntxbMaxSegLength.Text = "20.00";
            this.ntxbMaxSegLength.ValidNumber = false;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(31, 57);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(141, 13);
            this.label4.TabIndex = 1;
            this.label4.Text = "Angulo de deflexión máxima:";
            // 
            // numDeflectionAngle
            // 
            this.numDeflectionAngle.Location = new System.Drawing.Point(194, 55);
            this.numDeflectionAngle.Maximum = new decimal(new int[] {
            360,
            0,
            0,
            0});
            this.numDeflectionAngle.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numDeflectionAngle.Name = "numDeflectionAngle";
            this.numDeflectionAngle.Size = new System.Drawing.Size(46, 20);
            this.numDeflectionAngle.TabIndex = 0;
            this.numDeflectionAngle.Value = new decimal(new int[] {
            15,
            0,
            0,
            0});
            // 
            // chkClipImage
            // 
            this.chkClipImage.AutoSize = true;
            this.chkClipImage.Checked = true;
            this.chkClipImage.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkClipImage.Location = new System.Drawing.Point(67, 19);
            this.chkClipImage.Name = "chkClipImage";
            this.chkClipImage.Size = new System.Drawing.Size(104, 17);
            this.chkClipImage.TabIndex = 3;
            this.chkClipImage.Text = "Recortar imagen";
            this.chkClipImage.UseVisualStyleBackColor = true;
            this.chkClipImage.CheckedChanged += new System.EventHandler(this.chkClipImage_CheckedChanged);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.rbtnSaveImage);
            this.groupBox3.Controls.Add(this.rbtnAutoSaveImage);
            this.groupBox3.Location = new System.Drawing.Point(6, 6);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(294, 71);
            this.groupBox3.TabIndex = 4;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Archivo de imagen";
            // 
            // rbtnSaveImage
            // 
            this.rbtnSaveImage.AutoSize = true;
            this.rbtnSaveImage.Location = new System.Drawing.Point(34, 42);
            this.rbtnSaveImage.Name = "rbtnSaveImage";
            this.rbtnSaveImage.Size = new System.Drawing.Size(191, 17);
            this.rbtnSaveImage.TabIndex = 1;
            this.rbtnSaveImage.Text = "Seleccionar dónde guardar archivo";
            this.rbtnSaveImage.UseVisualStyleBackColor = true;
            // 
            // rbtnAutoSaveImage
            // 
            this.rbtnAutoSaveImage.AutoSize = true;
            this.rbtnAutoSaveImage.Checked = true;
            this.rbtnAutoSaveImage.Location = new System.Drawing.Point(34, 19);
            this.rbtnAutoSaveImage.Name = "rbtnAutoSaveImage";
            this.rbtnAutoSaveImage.Size = new System.Drawing.Size(185, 17);
            this.rbtnAutoSaveImage.TabIndex = 0;
            this.rbtnAutoSaveImage.TabStop = true;
            this.rbtnAutoSaveImage.Text = "Guardar archivo automáticamente";
            this.rbtnAutoSaveImage.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(76, 143);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(100, 13);
            this.label1.TabIndex = 2;
            this.label1.Text = "Formato de imagen:";
            // 
            // cboImageFormat
            // 
            this.cboImageFormat.FormattingEnabled = true;
            this.cboImageFormat.Items.AddRange(new object[] {
            "BMP",
            "JPEG",
            "TIFF"});
            this.cboImageFormat.Location = new System.Drawing.Point(182, 139);
            this.cboImageFormat.Name = "cboImageFormat";
            this.cboImageFormat.Size = new System.Drawing.Size(67, 21);
            this.cboImageFormat.TabIndex = 1;
            this.cboImageFormat.Text = "BMP";
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.label3);
            this.groupBox2.Controls.Add(this.lblMargin);
            this.groupBox2.Controls.Add(this.numMargin);
            this.groupBox2.Controls.Add(this.lblImageRes);
            this.groupBox2.Controls.Add(this.cboImageRes);
            this.groupBox2.Controls.Add(this.rbtnImageCaptureGrayScale);
            this.groupBox2.Controls.Add(this.rbtnImageCaptureColor);
            this.groupBox2.Location = new System.Drawing.Point(6, 83);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(294, 155);
            this.groupBox2.TabIndex = 0;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Captura de imagen";
            // 
            // rbtnImageCaptureGrayScale
            // 
            this.rbtnImageCaptureGrayScale.AutoSize = true;
            this.rbtnImageCaptureGrayScale.Location = new System.Drawing.Point(141, 19);
            this.rbtnImageCaptureGrayScale.Name = "rbtnImageCaptureGrayScale";
            this.rbtnImageCaptureGrayScale.Size = new System.Drawing.Size(117, 17);
            this.rbtnImageCaptureGrayScale.TabIndex = 1;
            this.rbtnImageCaptureGrayScale.Text = "En escala de grises";
            this.rbtnImageCaptureGrayScale.UseVisualStyleBackColor = true;
            // 
            // rbtnImageCaptureColor
            // 
            this.rbtnImageCaptureColor.AutoSize = true;
            this.rbtnImageCaptureColor.Checked = true;
            this.rbtnImageCaptureColor.Location = new System.Drawing.Point(37, 19);
            this.rbtnImageCaptureColor.Name = "rbtnImageCaptureColor";
            this.rbtnImageCaptureColor.Size = new System.Drawing.Size(58, 17);
            this.rbtnImageCaptureColor.TabIndex = 0;
            this.rbtnImageCaptureColor.TabStop = true;
            this.rbtnImageCaptureColor.Text = "A color";
            this.rbtnImageCaptureColor.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.groupBox5);
            this.tabPage2.Controls.Add(this.grpHemisphere);
            this.tabPage2.Controls.Add(this.groupBox1);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(309, 414);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Datos";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.btnSelectGrid);
            this.groupBox5.Controls.Add(this.lblGrid);
            this.groupBox5.Controls.Add(this.numUTMZone);
            this.groupBox5.Controls.Add(this.btnZoneUTMCalc);
            this.groupBox5.Controls.Add(this.label2);
            this.groupBox5.Location = new System.Drawing.Point(16, 10);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(275, 108);
            this.groupBox5.TabIndex = 31;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Sistema de coordenadas";
            // 
            // btnSelectGrid
            // 
            this.btnSelectGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnSelectGrid.Location = new System.Drawing.Point(36, 45);
            this.btnSelectGrid.Name = "btnSelectGrid";
            this.btnSelectGrid.Size = new System.Drawing.Size(216, 26);
            this.btnSelectGrid.TabIndex = 28;
            this.btnSelectGrid.Text = "Seleccione sistema de coordenadas...";
            this.btnSelectGrid.UseVisualStyleBackColor = true;
            this.btnSelectGrid.Click += new System.EventHandler(this.btnSelectGrid_Click);
            // 
            // lblGrid
            // 
            this.lblGrid.Location = new System.Drawing.Point(7, 73);
            this.lblGrid.Name = "lblGrid";
            this.lblGrid.Size = new System.Drawing.Size(259, 27);
            this.lblGrid.TabIndex = 27;
            this.lblGrid.Text = "label3";
            this.lblGrid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // numUTMZone
            // 
            this.numUTMZone.Location = new System.Drawing.Point(82, 16);
            this.numUTMZone.Maximum = new decimal(new int[] {
            60,
            0,
            0,
            0});
            this.numUTMZone.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numUTMZone.Name = "numUTMZone";
            this.numUTMZone.Size = new System.Drawing.Size(38, 20);
            this.numUTMZone.TabIndex = 19;
            this.numUTMZone.Value = new decimal(new int[] {
            14,
            0,
            0,
            0});
            this.numUTMZone.ValueChanged += new System.EventHandler(this.numUTMZone_ValueChanged);
            // 
            // btnZoneUTMCalc
            // 
            this.btnZoneUTMCalc.Location = new System.Drawing.Point(135, 13);
            this.btnZoneUTMCalc.Name = "btnZoneUTMCalc";
            this.btnZoneUTMCalc.Size = new System.Drawing.Size(130, 26);
            this.btnZoneUTMCalc.TabIndex = 18;
            this.btnZoneUTMCalc.Text = "Calcular zona UTM...";
            this.btnZoneUTMCalc.UseVisualStyleBackColor = true;
            this.btnZoneUTMCalc.Click += new System.EventHandler(this.btnZoneUTMCalc_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(13, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(62, 13);
            this.label2.TabIndex = 12;
            this.label2.Text = "Zona UTM:";
            // 
            // grpHemisphere
            // 
            this.grpHemisphere.Controls.Add(this.rbtnSouthHem);
            this.grpHemisphere.Controls.Add(this.rbtnNorthHem);
            this.grpHemisphere.Location = new System.Drawing.Point(16, 124);
            this.grpHemisphere.Name = "grpHemisphere";
            this.grpHemisphere.Size = new System.Drawing.Size(276, 49);
            this.grpHemisphere.TabIndex = 29;
            this.grpHemisphere.TabStop = false;
            this.grpHemisphere.Text = "Hemisferio";
            // 
            // rbtnSouthHem
            // 
            this.rbtnSouthHem.AutoSize = true;
            this.rbtnSouthHem.Location = new System.Drawing.Point(155, 17);
            this.rbtnSouthHem.Name = "rbtnSouthHem";
            this.rbtnSouthHem.Size = new System.Drawing.Size(41, 17);
            this.rbtnSouthHem.TabIndex = 1;
            this.rbtnSouthHem.TabStop = true;
            this.rbtnSouthHem.Text = "Sur";
            this.rbtnSouthHem.UseVisualStyleBackColor = true;
            // 
            // rbtnNorthHem
            // 
            this.rbtnNorthHem.AutoSize = true;
            this.rbtnNorthHem.Checked = true;
            this.rbtnNorthHem.Location = new System.Drawing.Point(34, 17);
            this.rbtnNorthHem.Name = "rbtnNorthHem";
            this.rbtnNorthHem.Size = new System.Drawing.Size(51, 17);
            this.rbtnNorthHem.TabIndex = 0;
            this.rbtnNorthHem.TabStop = true;
            this.rbtnNorthHem.Text = "Norte";
            this.rbtnNorthHem.UseVisualStyleBackColor = true;
            this.rbtnNorthHem.CheckedChanged += new System.EventHandler(this.rbtnNorthHem_CheckedChanged);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rbtnUnitsFeet);
            this.groupBox1.Controls.Add(this.rbtnUnitsMeters);
            this.groupBox1.Location = new System.Drawing.Point(15, 179);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(277, 45);
            this.groupBox1.TabIndex = 28;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Unidades";
            // 
            // rbtnUnitsFeet
            // 
            this.rbtnUnitsFeet.AutoSize = true;
            this.rbtnUnitsFeet.Location = new System.Drawing.Point(158, 19);
            this.rbtnUnitsFeet.Name = "rbtnUnitsFeet";
            this.rbtnUnitsFeet.Size = new System.Drawing.Size(45, 17);
            this.rbtnUnitsFeet.TabIndex = 1;
            this.rbtnUnitsFeet.Text = "Pies";
            this.rbtnUnitsFeet.UseVisualStyleBackColor = true;
            // 
            // rbtnUnitsMeters
            // 
            this.rbtnUnitsMeters.AutoSize = true;
            this.rbtnUnitsMeters.Checked = true;
            this.rbtnUnitsMeters.Location = new System.Drawing.Point(37, 19);
            this.rbtnUnitsMeters.Name = "rbtnUnitsMeters";
            this.rbtnUnitsMeters.Size = new System.Drawing.Size(57, 17);
            this.rbtnUnitsMeters.TabIndex = 0;
            this.rbtnUnitsMeters.TabStop = true;
            this.rbtnUnitsMeters.Text = "Metros";
            this.rbtnUnitsMeters.UseVisualStyleBackColor = true;
            // 
            // btnAccept
            // 
            this.btnAccept.Location = new System.Drawing.Point(42, 459);
            this.btnAccept.Name = "btnAccept";
            this.btnAccept.Size = new System.Drawing.Size(67, 24);
            this.btnAccept.TabIndex = 1;
            this.btnAccept.Text = "Aceptar";
            this.btnAccept.UseVisualStyleBackColor = true;
            this.btnAccept.Click += new System.EventHandler(this.btnAccept_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(126, 459);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(67, 24);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancelar";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnHelp
            // 
            this.btnHelp.Location = new System.Drawing.Point(206, 459);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(67, 24);
            this.btnHelp.TabIndex = 3;
            this.btnHelp.Text = "Ayuda...";
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label3.Location = new System.Drawing.Point(262, 123);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(15, 13);
            this.label3.TabIndex = 54;
            this.label3.Text = "%";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblMargin
            // 
            this.lblMargin.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblMargin.Location = new System.Drawing.Point(17, 117);
            this.lblMargin.Name = "lblMargin";
            this.lblMargin.Size = new System.Drawing.Size(153, 18);
            this.lblMargin.TabIndex = 53;
            this.lblMargin.Text = "Margen alredor de imagen:";
            this.lblMargin.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // numMargin
            // 
            this.numMargin.Location = new System.Drawing.Point(176, 118);
            this.numMargin.Maximum = new decimal(new int[] {
            500,
            0,
            0,
            0});
            this.numMargin.Name = "numMargin";
            this.numMargin.Size = new System.Drawing.Size(81, 20);
            this.numMargin.TabIndex = 51;
            this.numMargin.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
            // 
            // lblImageRes
            // 
            this.lblImageRes.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblImageRes.Location = new System.Drawing.Point(18, 86);
            this.lblImageRes.Name = "lblImageRes";
            this.lblImageRes.Size = new System.Drawing.Size(152, 18);
            this.lblImageRes.TabIndex = 52;
            this.lblImageRes.Text = "Resolución de imagen:";
            this.lblImageRes.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cboImageRes
            // 
            this.cboImageRes.FormattingEnabled = true;
            this.cboImageRes.Location = new System.Drawing.Point(176, 87);
            this.cboImageRes.Name = "cboImageRes";
            this.cboImageRes.Size = new System.Drawing.Size(101, 21);
            this.cboImageRes.TabIndex = 50;
            // 
            // frmImportImageGEOptions
            // 
            this.AcceptButton = this.btnAccept;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(339, 499);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnAccept);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmImportImageGEOptions";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Importar imagen de Google Earth";
            this.Load += new System.EventHandler(this.frmImportImageGEOptions_Load);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.grpClipImage.ResumeLayout(false);
            this.grpClipImage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDeflectionAngle)).EndInit();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numUTMZone)).EndInit();
            this.grpHemisphere.ResumeLayout(false);
            this.grpHemisphere.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numMargin)).EndInit();
            this.ResumeLayout(false);

		}
		#endregion
	}
}
