/*
 * Shows a modal dialog that gathers options for exporting a map image capture and turns them into
 * one parenthesised, space-separated parameter string. The constructor first restores the saved
 * settings from AppConfig.cfg and then syncs the coordinate controls from the restored EPSG code.
 * While the dialog is open, the grid, zone and hemisphere handlers keep m_EPSG, m_gridName and
 * m_countryName in step with each other. On Accept, btnAccept_Click builds LispString, writes
 * every setting back to the same file and closes the dialog with OK, so callers should read
 * LispString only after an OK result.
 */
using System.Windows.Forms;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Drawing.Imaging;
using GMap.NET;
using GMap.NET.MapProviders;
using GEDLL;
using AMS.Profile;
using System.Drawing.Drawing2D;

namespace GEDLL
{
	/// <summary>
	/// Summary description for frmExportImageGEOptions.
	/// </summary>
	public class frmExportImageGEOptions : System.Windows.Forms.Form
	{
		/// <summary>
		/// EPSG code of the chosen coordinate system, written as the last token of LispString.
		/// Codes 32601–32660 and 32701–32760 are handled as UTM zones here. It can be changed by
		/// RestoreSettings, the grid selection dialog or Functions.SetWGS84Data.
		/// </summary>
		private int m_EPSG;
		private string m_gridName;
        private string m_countryName;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button btnHelp;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnAccept;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.RadioButton rbtnSaveImage;
		private System.Windows.Forms.RadioButton rbtnAutoSaveImage;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.RadioButton rbtnColConvNone;
		private System.Windows.Forms.RadioButton rbtnColConvGrayScale;
		private System.Windows.Forms.RadioButton rbtnColConvBW;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox cboImageFormat;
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
		private System.Windows.Forms.CheckBox chkMakeBackGColorTransparent;
		private System.Windows.Forms.GroupBox grpBackGColor;
		private System.Windows.Forms.Button btnDefineBackGColor;
		private System.Windows.Forms.PictureBox pboxBackGColor;
		private System.Windows.Forms.RadioButton rbtnChangeBackColor;
		private System.Windows.Forms.RadioButton rbtnKeepBackColor;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.NumericUpDown numImageOpacity;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.TextBox txbImageName;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.TextBox txbImageDescription;
		private System.Windows.Forms.GroupBox groupBox8;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label12;
		private GEDLL.NumericTextBox ntxbOffsetY;
		private GEDLL.NumericTextBox ntxbOffsetX;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Button btnSelectGrid;
		private System.Windows.Forms.Label lblGrid;

		/// <summary>
		/// Stays empty until Accept builds it, so a cancelled dialog leaves an empty string.
		/// </summary>
		private string _lispString = "";

        public frmExportImageGEOptions()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            LispString = "";

            Functions.InitHelp();

            // Must run before SetGridInfo, which reads the m_EPSG restored here. Setting Checked
            // values here can also fire the colour-mode and hemisphere handlers.
            RestoreSettings();
            // On a first run with no readable settings, m_EPSG is still 0, so the UTM controls
            // start disabled.
            SetGridInfo();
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
			get {return _lispString;}
			set{_lispString = value;}
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnHelp = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnAccept = new System.Windows.Forms.Button();
			this.tabControl1 = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.grpBackGColor = new System.Windows.Forms.GroupBox();
			this.btnDefineBackGColor = new System.Windows.Forms.Button();
			this.chkMakeBackGColorTransparent = new System.Windows.Forms.CheckBox();
			this.pboxBackGColor = new System.Windows.Forms.PictureBox();
			this.rbtnChangeBackColor = new System.Windows.Forms.RadioButton();
			this.rbtnKeepBackColor = new System.Windows.Forms.RadioButton();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.rbtnSaveImage = new System.Windows.Forms.RadioButton();
			this.rbtnAutoSaveImage = new System.Windows.Forms.RadioButton();
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.label6 = new System.Windows.Forms.Label();
			this.rbtnColConvNone = new System.Windows.Forms.RadioButton();
			this.label4 = new System.Windows.Forms.Label();
			this.numImageOpacity = new System.Windows.Forms.NumericUpDown();
			this.rbtnColConvGrayScale = new System.Windows.Forms.RadioButton();
			this.rbtnColConvBW = new System.Windows.Forms.RadioButton();
			this.label1 = new System.Windows.Forms.Label();
			this.cboImageFormat = new System.Windows.Forms.ComboBox();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.groupBox8 = new System.Windows.Forms.GroupBox();
			this.label10 = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.ntxbOffsetY = new GEDLL.NumericTextBox();
			this.ntxbOffsetX = new GEDLL.NumericTextBox();
			this.label13 = new System.Windows.Forms.Label();
			this.txbImageName = new System.Windows.Forms.TextBox();
			this.label5 = new System.Windows.Forms.Label();
			this.txbImageDescription = new System.Windows.Forms.TextBox();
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
			this.tabControl1.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.grpBackGColor.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pboxBackGColor)).BeginInit();
			this.groupBox3.SuspendLayout();
			this.groupBox4.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numImageOpacity)).BeginInit();
			this.tabPage2.SuspendLayout();
			this.groupBox8.SuspendLayout();
			this.groupBox5.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numUTMZone)).BeginInit();
			this.grpHemisphere.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// btnHelp
			// 
			this.btnHelp.Location = new System.Drawing.Point(210, 418);
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new System.Drawing.Size(67, 24);
			this.btnHelp.TabIndex = 7;
			this.btnHelp.Text = "Ayuda...";
			this.btnHelp.UseVisualStyleBackColor = true;
			this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(130, 418);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(67, 24);
			this.btnCancel.TabIndex = 6;
			this.btnCancel.Text = "Cancelar";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// btnAccept
			// 
			this.btnAccept.Location = new System.Drawing.Point(46, 418);
			this.btnAccept.Name = "btnAccept";
			this.btnAccept.Size = new System.Drawing.Size(67, 24);
			this.btnAccept.TabIndex = 5;
			this.btnAccept.Text = "Aceptar";
			this.btnAccept.UseVisualStyleBackColor = true;
			this.btnAccept.Click += new System.EventHandler(this.btnAccept_Click);
			// 
			// tabControl1
			// 
			this.tabControl1.Controls.Add(this.tabPage1);
			this.tabControl1.Controls.Add(this.tabPage2);
			this.tabControl1.Location = new System.Drawing.Point(8, 8);
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new System.Drawing.Size(317, 404);
			this.tabControl1.TabIndex = 4;
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.grpBackGColor);
			this.tabPage1.Controls.Add(this.groupBox3);
			this.tabPage1.Controls.Add(this.groupBox4);
			this.tabPage1.Location = new System.Drawing.Point(4, 22);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage1.Size = new System.Drawing.Size(309, 378);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "Imagen";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// grpBackGColor
			// 
			this.grpBackGColor.Controls.Add(this.btnDefineBackGColor);
			this.grpBackGColor.Controls.Add(this.chkMakeBackGColorTransparent);
			this.grpBackGColor.Controls.Add(this.pboxBackGColor);
			this.grpBackGColor.Controls.Add(this.rbtnChangeBackColor);
			this.grpBackGColor.Controls.Add(this.rbtnKeepBackColor);
			this.grpBackGColor.Location = new System.Drawing.Point(6, 241);
			this.grpBackGColor.Name = "grpBackGColor";
			this.grpBackGColor.Size = new System.Drawing.Size(297, 98);
			this.grpBackGColor.TabIndex = 13;
			this.grpBackGColor.TabStop = false;
			this.grpBackGColor.Text = "Color de fondo";
			// 
			// btnDefineBackGColor
			// 
			this.btnDefineBackGColor.Location = new System.Drawing.Point(222, 41);
			this.btnDefineBackGColor.Name = "btnDefineBackGColor";
			this.btnDefineBackGColor.Size = new System.Drawing.Size(51, 23);
			this.btnDefineBackGColor.TabIndex = 5;
			this.btnDefineBackGColor.Text = "Color...";
			this.btnDefineBackGColor.UseVisualStyleBackColor = true;
			this.btnDefineBackGColor.Click += new System.EventHandler(this.btnDefineBackGColor_Click);
			// 
			// chkMakeBackGColorTransparent
			// 
			this.chkMakeBackGColorTransparent.AutoSize = true;
			this.chkMakeBackGColorTransparent.Location = new System.Drawing.Point(60, 74);
			this.chkMakeBackGColorTransparent.Name = "chkMakeBackGColorTransparent";
			this.chkMakeBackGColorTransparent.Size = new System.Drawing.Size(183, 17);
			this.chkMakeBackGColorTransparent.TabIndex = 9;
			this.chkMakeBackGColorTransparent.Text = "Hacer color de fondo tranparente";
			this.chkMakeBackGColorTransparent.UseVisualStyleBackColor = true;
			this.chkMakeBackGColorTransparent.CheckedChanged += new System.EventHandler(this.chkMakeBackGColorTransparent_CheckedChanged);
			// 
			// pboxBackGColor
			// 
			this.pboxBackGColor.BackColor = System.Drawing.Color.White;
			this.pboxBackGColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pboxBackGColor.Location = new System.Drawing.Point(188, 45);
			this.pboxBackGColor.Name = "pboxBackGColor";
			this.pboxBackGColor.Size = new System.Drawing.Size(22, 16);
			this.pboxBackGColor.TabIndex = 4;
			this.pboxBackGColor.TabStop = false;
			// 
			// rbtnChangeBackColor
			// 
			this.rbtnChangeBackColor.AutoSize = true;
			this.rbtnChangeBackColor.Location = new System.Drawing.Point(37, 44);
			this.rbtnChangeBackColor.Name = "rbtnChangeBackColor";
			this.rbtnChangeBackColor.Size = new System.Drawing.Size(146, 17);
			this.rbtnChangeBackColor.TabIndex = 2;
			this.rbtnChangeBackColor.Text = "Cambiar color de fondo a:";
			this.rbtnChangeBackColor.UseVisualStyleBackColor = true;
			// 
			// rbtnKeepBackColor
			// 
			this.rbtnKeepBackColor.AutoSize = true;
			this.rbtnKeepBackColor.Checked = true;
			this.rbtnKeepBackColor.Location = new System.Drawing.Point(37, 19);
			this.rbtnKeepBackColor.Name = "rbtnKeepBackColor";
			this.rbtnKeepBackColor.Size = new System.Drawing.Size(141, 17);
			this.rbtnKeepBackColor.TabIndex = 1;
			this.rbtnKeepBackColor.TabStop = true;
			this.rbtnKeepBackColor.Text = "Mantener color de fondo";
			this.rbtnKeepBackColor.UseVisualStyleBackColor = true;
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.rbtnSaveImage);
			this.groupBox3.Controls.Add(this.rbtnAutoSaveImage);
			this.groupBox3.Location = new System.Drawing.Point(6, 6);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(297, 71);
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
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.label6);
			this.groupBox4.Controls.Add(this.rbtnColConvNone);
			this.groupBox4.Controls.Add(this.label4);
			this.groupBox4.Controls.Add(this.numImageOpacity);
			this.groupBox4.Controls.Add(this.rbtnColConvGrayScale);
			this.groupBox4.Controls.Add(this.rbtnColConvBW);
			this.groupBox4.Controls.Add(this.label1);
			this.groupBox4.Controls.Add(this.cboImageFormat);
			this.groupBox4.Location = new System.Drawing.Point(6, 83);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(297, 152);
			this.groupBox4.TabIndex = 7;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "Captura de imagen";
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(239, 128);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(15, 13);
			this.label6.TabIndex = 9;
			this.label6.Text = "%";
			// 
			// rbtnColConvNone
			// 
			this.rbtnColConvNone.AutoSize = true;
			this.rbtnColConvNone.Checked = true;
			this.rbtnColConvNone.Location = new System.Drawing.Point(73, 19);
			this.rbtnColConvNone.Name = "rbtnColConvNone";
			this.rbtnColConvNone.Size = new System.Drawing.Size(58, 17);
			this.rbtnColConvNone.TabIndex = 2;
			this.rbtnColConvNone.TabStop = true;
			this.rbtnColConvNone.Text = "A color";
			this.rbtnColConvNone.UseVisualStyleBackColor = true;
			this.rbtnColConvNone.CheckedChanged += new System.EventHandler(this.rbtnColConvNone_CheckedChanged);
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(57, 128);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(108, 13);
			this.label4.TabIndex = 8;
			this.label4.Text = "Opacidad de imagen:\r\n";
			// 
			// numImageOpacity
			// 
			this.numImageOpacity.Location = new System.Drawing.Point(176, 126);
			this.numImageOpacity.Name = "numImageOpacity";
			this.numImageOpacity.Size = new System.Drawing.Size(57, 20);
			this.numImageOpacity.TabIndex = 7;
			this.numImageOpacity.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
			// 
			// rbtnColConvGrayScale
			// 
			this.rbtnColConvGrayScale.AutoSize = true;
			this.rbtnColConvGrayScale.Location = new System.Drawing.Point(73, 44);
			this.rbtnColConvGrayScale.Name = "rbtnColConvGrayScale";
			this.rbtnColConvGrayScale.Size = new System.Drawing.Size(117, 17);
			this.rbtnColConvGrayScale.TabIndex = 1;
			this.rbtnColConvGrayScale.Text = "En escala de grises";
			this.rbtnColConvGrayScale.UseVisualStyleBackColor = true;
			this.rbtnColConvGrayScale.CheckedChanged += new System.EventHandler(this.rbtnColConvGrayScale_CheckedChanged);
			// 
			// rbtnColConvBW
			// 
			this.rbtnColConvBW.AutoSize = true;
			this.rbtnColConvBW.Location = new System.Drawing.Point(73, 67);
			this.rbtnColConvBW.Name = "rbtnColConvBW";
			this.rbtnColConvBW.Size = new System.Drawing.Size(96, 17);
			this.rbtnColConvBW.TabIndex = 0;
			this.rbtnColConvBW.Text = "Blanco y negro";
			this.rbtnColConvBW.UseVisualStyleBackColor = true;
			this.rbtnColConvBW.CheckedChanged += new System.EventHandler(this.rbtnColConvBW_CheckedChanged);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(68, 95);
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
            "TIFF",
            "GIF",
            "PNG"});
			this.cboImageFormat.Location = new System.Drawing.Point(176, 92);
			this.cboImageFormat.Name = "cboImageFormat";
			this.cboImageFormat.Size = new System.Drawing.Size(57, 21);
			this.cboImageFormat.TabIndex = 1;
			this.cboImageFormat.Text = "GIF";
			this.cboImageFormat.SelectedIndexChanged += new System.EventHandler(this.cboImageFormat_SelectedIndexChanged);
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add(this.groupBox8);
			this.tabPage2.Controls.Add(this.label13);
			this.tabPage2.Controls.Add(this.txbImageName);
			this.tabPage2.Controls.Add(this.label5);
			this.tabPage2.Controls.Add(this.txbImageDescription);
			this.tabPage2.Controls.Add(this.groupBox5);
			this.tabPage2.Controls.Add(this.grpHemisphere);
			this.tabPage2.Controls.Add(this.groupBox1);
			this.tabPage2.Location = new System.Drawing.Point(4, 22);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage2.Size = new System.Drawing.Size(309, 378);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "Datos";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// groupBox8
			// 
			this.groupBox8.Controls.Add(this.label10);
			this.groupBox8.Controls.Add(this.label12);
			this.groupBox8.Controls.Add(this.ntxbOffsetY);
			this.groupBox8.Controls.Add(this.ntxbOffsetX);
			this.groupBox8.Location = new System.Drawing.Point(15, 319);
			this.groupBox8.Name = "groupBox8";
			this.groupBox8.Size = new System.Drawing.Size(277, 46);
			this.groupBox8.TabIndex = 38;
			this.groupBox8.TabStop = false;
			this.groupBox8.Text = "Offset";
			// 
			// label10
			// 
			this.label10.AutoSize = true;
			this.label10.Location = new System.Drawing.Point(153, 22);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(17, 13);
			this.label10.TabIndex = 3;
			this.label10.Text = "Y:";
			// 
			// label12
			// 
			this.label12.AutoSize = true;
			this.label12.Location = new System.Drawing.Point(35, 22);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(17, 13);
			this.label12.TabIndex = 2;
			this.label12.Text = "X:";
			// 
			// ntxbOffsetY
			// 
			this.ntxbOffsetY.AllowNegative = true;
			this.ntxbOffsetY.AllowZero = true;
			this.ntxbOffsetY.DecimalPlaces = 0;
			this.ntxbOffsetY.DecimalValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
			this.ntxbOffsetY.DoubleValue = 0;
			this.ntxbOffsetY.Format = "0.0000";
			this.ntxbOffsetY.IntValue = 0;
			this.ntxbOffsetY.Location = new System.Drawing.Point(176, 19);
			this.ntxbOffsetY.MaxValue = new decimal(new int[] {
            -1744830464,
            1364693707,
            -12368715,
            0});
			this.ntxbOffsetY.MinValue = new decimal(new int[] {
            -1744830464,
            1364693707,
            -12368715,
            -2147483648});
			this.ntxbOffsetY.Name = "ntxbOffsetY";
			this.ntxbOffsetY.Size = new System.Drawing.Size(65, 20);
			this.ntxbOffsetY.TabIndex = 1;
			this.ntxbOffsetY.Text = "0.0000";
			this.ntxbOffsetY.ValidNumber = false;
			// 
			// ntxbOffsetX
			// 
			this.ntxbOffsetX.AllowNegative = true;
			this.ntxbOffsetX.AllowZero = true;
			this.ntxbOffsetX.DecimalPlaces = 0;
			this.ntxbOffsetX.DecimalValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
			this.ntxbOffsetX.DoubleValue = 0;
			this.ntxbOffsetX.Format = "0.0000";
			this.ntxbOffsetX.IntValue = 0;
			this.ntxbOffsetX.Location = new System.Drawing.Point(58, 19);
			this.ntxbOffsetX.MaxValue = new decimal(new int[] {
            -1744830464,
            1364693707,
            -12368715,
            0});
			this.ntxbOffsetX.MinValue = new decimal(new int[] {
            -1744830464,
            1364693707,
            -12368715,
            -2147483648});
			this.ntxbOffsetX.Name = "ntxbOffsetX";
			this.ntxbOffsetX.Size = new System.Drawing.Size(65, 20);
			this.ntxbOffsetX.TabIndex = 0;
			this.ntxbOffsetX.Text = "0.0000";
			this.ntxbOffsetX.ValidNumber = false;
			// 
			// label13
			// 
			this.label13.AutoSize = true;
			this.label13.Location = new System.Drawing.Point(12, 10);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(99, 13);
			this.label13.TabIndex = 35;
			this.label13.Text = "Nombre de imagen:";
			// 
			// txbImageName
			// 
			this.txbImageName.Location = new System.Drawing.Point(14, 29);
			this.txbImageName.Name = "txbImageName";
			this.txbImageName.Size = new System.Drawing.Size(276, 20);
			this.txbImageName.TabIndex = 34;
			this.txbImageName.Text = "Imagen";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(12, 57);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(118, 13);
			this.label5.TabIndex = 33;
			this.label5.Text = "Descripción de imagen:";
			// 
			// txbImageDescription
			// 
			this.txbImageDescription.Location = new System.Drawing.Point(15, 76);
			this.txbImageDescription.Name = "txbImageDescription";
			this.txbImageDescription.Size = new System.Drawing.Size(275, 20);
			this.txbImageDescription.TabIndex = 32;
			// 
			// groupBox5
			// 
			this.groupBox5.Controls.Add(this.btnSelectGrid);
			this.groupBox5.Controls.Add(this.lblGrid);
			this.groupBox5.Controls.Add(this.numUTMZone);
			this.groupBox5.Controls.Add(this.btnZoneUTMCalc);
			this.groupBox5.Controls.Add(this.label2);
			this.groupBox5.Location = new System.Drawing.Point(15, 106);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.Size = new System.Drawing.Size(275, 101);
			this.groupBox5.TabIndex = 31;
			this.groupBox5.TabStop = false;
			this.groupBox5.Text = "Sistema de coordenadas";
			// 
			// btnSelectGrid
			// 
			this.btnSelectGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnSelectGrid.Location = new System.Drawing.Point(34, 42);
			this.btnSelectGrid.Name = "btnSelectGrid";
			this.btnSelectGrid.Size = new System.Drawing.Size(216, 26);
			this.btnSelectGrid.TabIndex = 26;
			this.btnSelectGrid.Text = "Seleccione sistema de coordenadas...";
			this.btnSelectGrid.UseVisualStyleBackColor = true;
			this.btnSelectGrid.Click += new System.EventHandler(this.btnSelectGrid_Click);
			// 
			// lblGrid
			// 
			this.lblGrid.Location = new System.Drawing.Point(5, 70);
			this.lblGrid.Name = "lblGrid";
			this.lblGrid.Size = new System.Drawing.Size(259, 27);
			this.lblGrid.TabIndex = 25;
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
			this.grpHemisphere.Location = new System.Drawing.Point(15, 213);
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
			this.groupBox1.Location = new System.Drawing.Point(14, 268);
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
			// frmExportImageGEOptions
			// 
			this.AcceptButton = this.btnAccept;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(333, 454);
			this.Controls.Add(this.btnHelp);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnAccept);
			this.Controls.Add(this.tabControl1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmExportImageGEOptions";
			this.RightToLeftLayout = true;
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Exportar captura de imagen a Google Earth";
			this.Load += new System.EventHandler(this.frmExportImageGEOptions_Load);
			this.tabControl1.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.grpBackGColor.ResumeLayout(false);
			this.grpBackGColor.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pboxBackGColor)).EndInit();
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			this.groupBox4.ResumeLayout(false);
			this.groupBox4.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numImageOpacity)).EndInit();
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			this.groupBox8.ResumeLayout(false);
			this.groupBox8.PerformLayout();
			this.groupBox5.ResumeLayout(false);
			this.groupBox5.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numUTMZone)).EndInit();
			this.grpHemisphere.ResumeLayout(false);
			this.grpHemisphere.PerformLayout();
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Only an OK result changes anything. It copies the picked colour into the swatch, which
		/// is where Accept and SaveSettings read it from. It also selects the change option so that
		/// the colour is actually used.
		/// </summary>
		private void btnDefineBackGColor_Click(object sender, System.EventArgs e)
		{
			ColorDialog dlgBackSurf = new ColorDialog();
			DialogResult result = dlgBackSurf.ShowDialog();
			if (result == DialogResult.OK)
			{
				pboxBackGColor.BackColor = dlgBackSurf.Color;
				rbtnChangeBackColor.Checked = true;
			}
		}


		/// <summary>
		/// Assigning the zone fires numUTMZone_ValueChanged, which recomputes m_EPSG and m_gridName
		/// for the new zone.
		/// </summary>
		private void btnZoneUTMCalc_Click(object sender, System.EventArgs e)
		{
			frmUTMZoneCalc frm = new frmUTMZoneCalc();
			DialogResult result = frm.ShowDialog();
			if (result == DialogResult.OK)
			{
				numUTMZone.Value = frm._utmZone;
			}
		}

		private void chkMakeBackGColorTransparent_CheckedChanged(object sender, System.EventArgs e)
		{
		
		}

		/// <summary>
		/// Tokens follow a fixed order: file, colour mode, format, opacity, keep flag, change flag,
		/// RGB, transparency, name, description, zone, hemisphere, units, offset X, offset Y, EPSG.
		/// With default controls and EPSG 32614 the result is ("" 0 "GIF" 255 1 0 (255 255 255) 0
		/// "Imagen" "" 14 0 0 0 0 32614).
		/// </summary>
		private void btnAccept_Click(object sender, System.EventArgs e)
		{
			string fileName="";

			// Cancelling the save dialog returns before LispString is built and before
			// DialogResult is set, so the options dialog stays open. With auto-save selected,
			// fileName stays empty and is emitted as "".
			if (rbtnSaveImage.Checked)
			{
				SaveFileDialog SaveFileDialog1 = new SaveFileDialog();
				SaveFileDialog1.Title = "Guardar archivo de imagen";
				SaveFileDialog1.FileName = "";

				// The file filter is chosen from the format text. A text matching none of the
				// branches leaves the filter unset.
				if (cboImageFormat.Text == "BMP")
				{
					SaveFileDialog1.Filter = "Archivo BMP|*.bmp";
				}
				else if (cboImageFormat.Text == "JPEG")
				{	
					SaveFileDialog1.Filter = "Archivo JPEG|*.jpeg";
				}
				else if (cboImageFormat.Text == "TIFF")
				{	
					SaveFileDialog1.Filter = "Archivo TIFF|*.tiff";
				}
				else if (cboImageFormat.Text == "JPEG")
				{	
					SaveFileDialog1.Filter = "Archivo JPEG|*.jpeg";
				}
				else if (cboImageFormat.Text == "PNG")
				{	
					SaveFileDialog1.Filter = "Archivo PNG|*.png";
				}
				else if (cboImageFormat.Text == "GIF")
				{	
					SaveFileDialog1.Filter = "Archivo GIF|*.gif";
				}

				SaveFileDialog1.FilterIndex = 1;

				if (SaveFileDialog1.ShowDialog() == DialogResult.OK)
				{
					fileName = SaveFileDialog1.FileName;
				}
				else 
				{
					return;
				}
			}

			LispString = "(";
			// Backslashes become forward slashes, so C:\maps\a.gif is written as "C:/maps/a.gif".
			LispString += "\"" + fileName.Replace('\\','/') + "\"";
			// Colour mode codes: 0 is full colour, 1 is black and white, and 2 is greyscale, which
			// takes the else branch.
			if (rbtnColConvNone.Checked)
			{
				LispString += " 0";
			}
			else if (rbtnColConvBW.Checked)
			{
				LispString += " 1";
			}
			else
			{
				LispString += " 2";
			}

			LispString += " \"" + cboImageFormat.Text + "\"";
			// Converts a percentage to the 0–255 range and truncates it when cast to int. For
			// example, 100 gives 255 and 50 gives 127 (from 127.5).
			LispString += " " + ((int) ((numImageOpacity.Value / 100) * 255)).ToString();
			
			// Each flag is 1 only when its control is enabled and checked. In black-and-white or
			// greyscale mode both radio buttons are disabled, so both flags are 0.
			LispString += (grpBackGColor.Enabled && rbtnKeepBackColor.Enabled && rbtnKeepBackColor.Checked)? " 1":" 0";
			LispString += (grpBackGColor.Enabled && rbtnChangeBackColor.Enabled && rbtnChangeBackColor.Checked)? " 1":" 0";

			// The RGB triple is real only when the change option is active. Otherwise white (255
			// 255 255) fills the slot so the token count stays fixed.
			if (grpBackGColor.Enabled && rbtnChangeBackColor.Enabled && rbtnChangeBackColor.Checked)
				LispString += " (" + pboxBackGColor.BackColor.R.ToString() + " " + pboxBackGColor.BackColor.G.ToString() + " " + pboxBackGColor.BackColor.B.ToString() + ")";
			else
				LispString += " (" + "255 255 255" + ")";
			
			// The checkbox is enabled only for PNG, by the format handler and the colour-mode
			// handlers.
			LispString += (grpBackGColor.Enabled && chkMakeBackGColorTransparent.Enabled && chkMakeBackGColorTransparent.Checked)? " 1":" 0";

			// Name and description are placed between quotes, with any backslash or quote escaped.
			LispString += " \"" + Functions.LispEscape(txbImageName.Text) + "\"";
			LispString += " \"" + Functions.LispEscape(txbImageDescription.Text) + "\"";

			LispString += " " + ((int) numUTMZone.Value).ToString();
			// Hemisphere is 0 for north and 1 for south. Units are 0 for metres and 1 for feet.
			LispString += (rbtnNorthHem.Checked)? " 0":" 1";
			LispString += (rbtnUnitsMeters.Checked)? " 0":" 1";

			LispString += " " + ntxbOffsetX.DoubleValue.ToString(CultureInfo.InvariantCulture);
			LispString += " " + ntxbOffsetY.DoubleValue.ToString(CultureInfo.InvariantCulture);

            LispString += " " + this.m_EPSG.ToString();

			LispString += ")";

			// Settings are saved only on a successful Accept. Setting DialogResult afterwards
			// closes the modal form.
			SaveSettings();

			DialogResult = DialogResult.OK;

		}

		/// <summary>
		/// In black-and-white mode the background colour choice is locked, so Accept emits 0 0 and
		/// white. Transparency stays available for PNG.
		/// </summary>
		private void rbtnColConvBW_CheckedChanged(object sender, System.EventArgs e)
		{
			if (rbtnColConvBW.Checked)
			{
				grpBackGColor.Enabled = true;
				rbtnKeepBackColor.Enabled = false;
				rbtnChangeBackColor.Enabled = false;
				pboxBackGColor.Enabled = false;
				btnDefineBackGColor.Enabled = false;
				chkMakeBackGColorTransparent.Enabled = (cboImageFormat.Text == "PNG")? true:false;
			}
		}

		/// <summary>
		/// Greyscale uses the same control states as black and white.
		/// </summary>
		private void rbtnColConvGrayScale_CheckedChanged(object sender, System.EventArgs e)
		{
			if (rbtnColConvGrayScale.Checked)
			{
				grpBackGColor.Enabled = true;
				rbtnKeepBackColor.Enabled = false;
				rbtnChangeBackColor.Enabled = false;
				pboxBackGColor.Enabled = false;
				btnDefineBackGColor.Enabled = false;
				chkMakeBackGColorTransparent.Enabled = (cboImageFormat.Text == "PNG")? true:false;
			}
		}

		/// <summary>
		/// Full colour is the only mode that re-enables the keep/change choice and the colour
		/// picker.
		/// </summary>
		private void rbtnColConvNone_CheckedChanged(object sender, System.EventArgs e)
		{
			if (rbtnColConvNone.Checked)
			{
				grpBackGColor.Enabled = true;
				rbtnKeepBackColor.Enabled = true;
				rbtnChangeBackColor.Enabled = true;
				pboxBackGColor.Enabled = true;
				btnDefineBackGColor.Enabled = true;
				chkMakeBackGColorTransparent.Enabled = (cboImageFormat.Text == "PNG")? true:false;
			}
		}

		/// <summary>
		/// Runs only on a selection change, not when RestoreSettings sets the text.
		/// </summary>
		private void cboImageFormat_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			chkMakeBackGColorTransparent.Enabled = (cboImageFormat.Text == "PNG")? true:false;
		}

		private void btnHelp_Click(object sender, System.EventArgs e)
		{
			Help.ShowHelp(this, Functions.helpProv.HelpNamespace, HelpNavigator.TopicId, "3120");
		}

		/// <summary>
		/// Ranges are inclusive. For example, 32614 and 32760 return true, while 4326 and 0 return
		/// false.
		/// </summary>
		private bool IsWGS84(int EPSG)
		{ 
			if ((EPSG >= 32601 && EPSG <= 32660) || (EPSG >= 32701 && EPSG <= 32760)) 
				return true;
			else return false;

		}

		/// <summary>
		/// Refreshes the label, then derives the zone and hemisphere from m_EPSG. For example,
		/// 32614 gives zone 14 north and 32733 gives zone 33 south. Changing the value or checks
		/// fires numUTMZone_ValueChanged or rbtnNorthHem_CheckedChanged, which rewrite m_EPSG and
		/// m_gridName through Functions.SetWGS84Data. For any other code, the zone, calculator and
		/// hemisphere controls are disabled but keep their last values, which Accept still emits.
		/// </summary>
		private void SetGridInfo()
		{
			lblGrid.Text = m_countryName + ", " + m_gridName;

			if (IsWGS84(m_EPSG))
			{                            	
				numUTMZone.Enabled = true;
				btnZoneUTMCalc.Enabled = true;
				grpHemisphere.Enabled = true;
				if (m_EPSG >= 32601 && m_EPSG <= 32660) // northern hemisphere
				{
					numUTMZone.Value = m_EPSG - 32600;  
					rbtnSouthHem.Checked =false;
					rbtnNorthHem.Checked = true;
				}
				else
				{
					numUTMZone.Value = m_EPSG - 32700;  
					rbtnSouthHem.Checked = true;
					rbtnNorthHem.Checked =false;
				}
			}
			else
			{                            	
				numUTMZone.Enabled = false;
				btnZoneUTMCalc.Enabled = false;
				grpHemisphere.Enabled = false;
			}
		}


        /// <summary>
        /// Writes to AppConfig.cfg under the ExportImageToGE and GridDatum sections. Key names must
        /// match those read in RestoreSettings. Any exception is swallowed, so a failed write goes
        /// unreported.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                AMS.Profile.Profile xml = new AMS.Profile.Xml(Functions.GetAppPath() + @"\AppConfig.cfg");

                xml.SetValue("ExportImageToGE", "ImageAutoSave", rbtnAutoSaveImage.Checked);
                xml.SetValue("ExportImageToGE", "ImageSelectWhereToSave", rbtnSaveImage.Checked);
                xml.SetValue("ExportImageToGE", "ImageCaptureFullColor", rbtnColConvNone.Checked);
                xml.SetValue("ExportImageToGE", "ImageCaptureGrayscale", rbtnColConvGrayScale.Checked);
                xml.SetValue("ExportImageToGE", "ImageCaptureBW", rbtnColConvBW.Checked);
                xml.SetValue("ExportImageToGE", "ImageCaptureFormat", cboImageFormat.Text);
                xml.SetValue("ExportImageToGE", "ImageCaptureOpacity", numImageOpacity.Value);
                xml.SetValue("ExportImageToGE", "ImageBGKeepColor", rbtnKeepBackColor.Checked);
                xml.SetValue("ExportImageToGE", "ImageBGChangeColor", rbtnChangeBackColor.Checked);
                xml.SetValue("ExportImageToGE", "ImageBGColorRed", pboxBackGColor.BackColor.R);
                xml.SetValue("ExportImageToGE", "ImageBGColorGreen", pboxBackGColor.BackColor.G);
                xml.SetValue("ExportImageToGE", "ImageBGColorBlue", pboxBackGColor.BackColor.B);
                xml.SetValue("ExportImageToGE", "ImageBGMakeTransparent", chkMakeBackGColorTransparent.Checked);
                xml.SetValue("ExportImageToGE", "DatumImageName", txbImageName.Text);
                xml.SetValue("ExportImageToGE", "DatumImageDesc", txbImageDescription.Text);
                xml.SetValue("GridDatum", "EPSG", this.m_EPSG);
                xml.SetValue("GridDatum", "GridName", this.m_gridName);
                xml.SetValue("GridDatum", "CountryName", this.m_countryName);
                xml.SetValue("GridDatum", "DatumUnitsMeters", rbtnUnitsMeters.Checked);
                xml.SetValue("GridDatum", "DatumUnitsFeet", rbtnUnitsFeet.Checked);
                xml.SetValue("ExportImageToGE", "DatumOffsetX", ntxbOffsetX.DoubleValue);
                xml.SetValue("ExportImageToGE", "DatumOffsetY", ntxbOffsetY.DoubleValue);
            }
            catch
            {
            }
        }


        /// <summary>
        /// Each value is parsed in order. The first missing or unparsable entry throws, and the
        /// empty catch stops there, leaving earlier controls restored and later ones at their
        /// designer defaults.
        /// </summary>
        private void RestoreSettings()
        {
            try
            {
                AMS.Profile.Profile xml = new AMS.Profile.Xml(Functions.GetAppPath() + @"\AppConfig.cfg");

                // The grid fields come first, so they survive a failure in any later key.
                this.m_EPSG = int.Parse((string)xml.GetValue("GridDatum", "EPSG"));
                this.m_gridName = (string)xml.GetValue("GridDatum", "GridName");
                this.m_countryName = (string)xml.GetValue("GridDatum", "CountryName");
                rbtnUnitsMeters.Checked = bool.Parse((string)xml.GetValue("GridDatum", "DatumUnitsMeters"));
                rbtnUnitsFeet.Checked = bool.Parse((string)xml.GetValue("GridDatum", "DatumUnitsFeet"));

                rbtnAutoSaveImage.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageAutoSave"));
                rbtnSaveImage.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageSelectWhereToSave"));

                rbtnColConvNone.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageCaptureFullColor"));
                rbtnColConvGrayScale.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageCaptureGrayscale"));
                rbtnColConvBW.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageCaptureBW"));
                cboImageFormat.Text = (string)xml.GetValue("ExportImageToGE", "ImageCaptureFormat");
                // Opacity and offsets are parsed with the culture held in Interface._cInfoEnUS.
                numImageOpacity.Value = decimal.Parse((string)xml.GetValue("ExportImageToGE", "ImageCaptureOpacity"), Interface._cInfoEnUS);

                rbtnKeepBackColor.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageBGKeepColor"));
                rbtnChangeBackColor.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageBGChangeColor"));

                // Color.FromArgb with three arguments gives an opaque colour (alpha 255).
                pboxBackGColor.BackColor = Color.FromArgb(int.Parse((string)xml.GetValue("ExportImageToGE", "ImageBGColorRed")), int.Parse((string)xml.GetValue("ExportImageToGE", "ImageBGColorGreen")), int.Parse((string)xml.GetValue("ExportImageToGE", "ImageBGColorBlue")));
                chkMakeBackGColorTransparent.Checked = bool.Parse((string)xml.GetValue("ExportImageToGE", "ImageBGMakeTransparent"));
                txbImageName.Text = (string)xml.GetValue("ExportImageToGE", "DatumImageName");
                txbImageDescription.Text = (string)xml.GetValue("ExportImageToGE", "DatumImageDesc");              
                ntxbOffsetX.DoubleValue = double.Parse((string)xml.GetValue("ExportImageToGE", "DatumOffsetX"), Interface._cInfoEnUS);
                ntxbOffsetY.DoubleValue = double.Parse((string)xml.GetValue("ExportImageToGE", "DatumOffsetY"), Interface._cInfoEnUS);
            }
            catch
            {
            }
        }


        /// <summary>
        /// Only an OK result replaces the three grid fields. SetGridInfo then resyncs the zone and
        /// hemisphere controls from the new EPSG code.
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

                SetGridInfo();
            }

        }

        /// <summary>
        /// The second argument is the south flag, so the recomputed EPSG follows the zone currently
        /// shown and the selected hemisphere.
        /// </summary>
        private void numUTMZone_ValueChanged(object sender, EventArgs e)
        {
            Functions.SetWGS84Data((int)numUTMZone.Value, rbtnSouthHem.Checked, ref m_gridName, ref m_EPSG);
            lblGrid.Text = m_countryName + ", " + m_gridName;

        }

        /// <summary>
        /// Fires on both check and uncheck of the north button, so negating it yields the south
        /// flag either way.
        /// </summary>
        private void rbtnNorthHem_CheckedChanged(object sender, EventArgs e)
        {
            Functions.SetWGS84Data((int)numUTMZone.Value, !rbtnNorthHem.Checked, ref m_gridName, ref m_EPSG);
            lblGrid.Text = m_countryName + ", " + m_gridName;
        }

        /// <summary>
        /// Refreshes the label after construction, since handlers fired during RestoreSettings and
        /// SetGridInfo may have changed m_gridName.
        /// </summary>
        private void frmExportImageGEOptions_Load(object sender, EventArgs e)
        {
            lblGrid.Text = m_countryName + ", " + m_gridName;
        }


	}
}
