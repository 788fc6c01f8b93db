/*
 * Collects the options for importing polygons from a KML file, checks them when Accept is clicked,
 * then opens frmKmlTree so the user can pick shapes. On success it builds LispString from these
 * options plus the tree form's own string, and saves the settings. The constructor loads settings
 * from AppConfig.cfg before SetGridInfo, so the UTM zone and hemisphere controls start from the
 * stored EPSG code. m_EPSG, m_gridName and m_countryName are shared by grid selection, the zone
 * and hemisphere handlers, and the settings code. The caller reads LispString after the dialog
 * returns OK.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using AMS.Profile;


namespace GEDLL
{
    public class frmImportPolygonsFromGEOptions : System.Windows.Forms.Form
    {
        private System.Windows.Forms.GroupBox grpFill;
        private System.Windows.Forms.CheckBox chkKeepFillColor;
        private System.Windows.Forms.CheckBox chkFillPolygon;
        private System.Windows.Forms.GroupBox grpLine;
        private System.Windows.Forms.CheckBox chkKeepOutlineColor;
        private System.Windows.Forms.CheckBox chkDrawOutline;
        private System.Windows.Forms.GroupBox grpPolyType;
        private System.Windows.Forms.CheckBox chkbVtxElevation;
        private System.Windows.Forms.RadioButton rbtnDraw3dPoly;
        private System.Windows.Forms.RadioButton rbtnDrawHeavyPoly;
        private System.Windows.Forms.RadioButton rbtnDrawLwPoly;
        private System.Windows.Forms.Button btnAccept;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnHelp;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.CheckBox chkOpenPolygon;
        private System.Windows.Forms.CheckBox chkClosedPolygon;
        private System.Windows.Forms.GroupBox grpImpData;
        private System.Windows.Forms.RadioButton rbtnImpDataFromGE;
        private System.Windows.Forms.RadioButton rbtnSelectKMLFile;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton rbtnUnitsFeet;
        private System.Windows.Forms.RadioButton rbtnUnitsMeters;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private GroupBox groupBox5;
        private Button btnSelectGrid;
        private Label lblGrid;
        private NumericUpDown numUTMZone;
        private Button btnZoneUTMCalc;
        private Label label2;
        private GroupBox grpHemisphere;
        private RadioButton rbtnSouthHem;
        private RadioButton rbtnNorthHem;
        /// <summary>
        /// Set only by SetLispString, so it stays null unless Accept finishes with an OK from the
        /// tree form.
        /// </summary>
        private string _lispString;
        /// <summary>
        /// Supplies the default KML path, receives the chosen units, and is passed to frmKmlTree.
        /// </summary>
        private Interface _appGE;

        private int m_EPSG;                         //EPSG del sistema de coordenadas
        private string m_gridName;                  //nombre del sistema de coordenadas
        private string m_countryName;               //nombre del país
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Controls must exist before RestoreSettings writes to them, and the grid fields must be
        /// loaded before SetGridInfo reads them. Setting numUTMZone.Value or the hemisphere buttons
        /// there can fire their change handlers before Load.
        /// </summary>
        public frmImportPolygonsFromGEOptions(Interface appGE)
        {
            InitializeComponent();

            Functions.InitHelp();
            _appGE = appGE;
            
            RestoreSettings();

            SetGridInfo();      //set grid info in dialog
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.grpFill = new System.Windows.Forms.GroupBox();
            this.chkKeepFillColor = new System.Windows.Forms.CheckBox();
            this.chkFillPolygon = new System.Windows.Forms.CheckBox();
            this.grpLine = new System.Windows.Forms.GroupBox();
            this.chkKeepOutlineColor = new System.Windows.Forms.CheckBox();
            this.chkDrawOutline = new System.Windows.Forms.CheckBox();
            this.grpPolyType = new System.Windows.Forms.GroupBox();
            this.chkbVtxElevation = new System.Windows.Forms.CheckBox();
            this.rbtnDraw3dPoly = new System.Windows.Forms.RadioButton();
            this.rbtnDrawHeavyPoly = new System.Windows.Forms.RadioButton();
            this.rbtnDrawLwPoly = new System.Windows.Forms.RadioButton();
            this.btnAccept = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.chkOpenPolygon = new System.Windows.Forms.CheckBox();
            this.chkClosedPolygon = new System.Windows.Forms.CheckBox();
            this.grpImpData = new System.Windows.Forms.GroupBox();
            this.rbtnSelectKMLFile = new System.Windows.Forms.RadioButton();
            this.rbtnImpDataFromGE = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rbtnUnitsFeet = new System.Windows.Forms.RadioButton();
            this.rbtnUnitsMeters = new System.Windows.Forms.RadioButton();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.grpHemisphere = new System.Windows.Forms.GroupBox();
            this.rbtnSouthHem = new System.Windows.Forms.RadioButton();
            this.rbtnNorthHem = new System.Windows.Forms.RadioButton();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.numUTMZone = new System.Windows.Forms.NumericUpDown();
            this.btnZoneUTMCalc = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.btnSelectGrid = new System.Windows.Forms.Button();
            this.lblGrid = new System.Windows.Forms.Label();
            this.grpFill.SuspendLayout();
            this.grpLine.SuspendLayout();
            this.grpPolyType.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.grpImpData.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.grpHemisphere.SuspendLayout();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numUTMZone)).BeginInit();
            this.SuspendLayout();
            // 
            // grpFill
            // 
            this.grpFill.Controls.Add(this.chkKeepFillColor);
            this.grpFill.Controls.Add(this.chkFillPolygon);
            this.grpFill.Location = new System.Drawing.Point(6, 141);
            this.grpFill.Name = "grpFill";
            this.grpFill.Size = new System.Drawing.Size(281, 71);
            this.grpFill.TabIndex = 2;
            this.grpFill.TabStop = false;
            this.grpFill.Text = "Relleno";
            // 
            // chkKeepFillColor
            // 
            this.chkKeepFillColor.AutoSize = true;
            this.chkKeepFillColor.Enabled = false;
            this.chkKeepFillColor.Location = new System.Drawing.Point(23, 42);
            this.chkKeepFillColor.Name = "chkKeepFillColor";
            this.chkKeepFillColor.Size = new System.Drawing.Size(220, 17);
            this.chkKeepFillColor.TabIndex = 3;
            this.chkKeepFillColor.Text = "Conservar color definido en Google Earth";
            this.chkKeepFillColor.UseVisualStyleBackColor = true;
            // 
            // chkFillPolygon
            // 
            this.chkFillPolygon.AutoSize = true;
            this.chkFillPolygon.Location = new System.Drawing.Point(23, 19);
            this.chkFillPolygon.Name = "chkFillPolygon";
            this.chkFillPolygon.Size = new System.Drawing.Size(92, 17);
            this.chkFillPolygon.TabIndex = 2;
            this.chkFillPolygon.Text = "Aplicar relleno";
            this.chkFillPolygon.UseVisualStyleBackColor = true;
            this.chkFillPolygon.CheckedChanged += new System.EventHandler(this.chkFillPolygon_CheckedChanged);
            // 
            // grpLine
            // 
            this.grpLine.Controls.Add(this.chkKeepOutlineColor);
            this.grpLine.Controls.Add(this.chkDrawOutline);
            this.grpLine.Location = new System.Drawing.Point(6, 64);
            this.grpLine.Name = "grpLine";
            this.grpLine.Size = new System.Drawing.Size(281, 71);
            this.grpLine.TabIndex = 3;
            this.grpLine.TabStop = false;
            this.grpLine.Text = "Línea";
            // 
            // chkKeepOutlineColor
            // 
            this.chkKeepOutlineColor.AutoSize = true;
            this.chkKeepOutlineColor.Location = new System.Drawing.Point(23, 42);
            this.chkKeepOutlineColor.Name = "chkKeepOutlineColor";
            this.chkKeepOutlineColor.Size = new System.Drawing.Size(220, 17);
            this.chkKeepOutlineColor.TabIndex = 3;
            this.chkKeepOutlineColor.Text = "Conservar color definido en Google Earth";
            this.chkKeepOutlineColor.UseVisualStyleBackColor = true;
            // 
            // chkDrawOutline
            // 
            this.chkDrawOutline.AutoSize = true;
            this.chkDrawOutline.Checked = true;
            this.chkDrawOutline.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkDrawOutline.Location = new System.Drawing.Point(23, 19);
            this.chkDrawOutline.Name = "chkDrawOutline";
            this.chkDrawOutline.Size = new System.Drawing.Size(146, 17);
            this.chkDrawOutline.TabIndex = 2;
            this.chkDrawOutline.Text = "Dibujar línea de contorno";
            this.chkDrawOutline.UseVisualStyleBackColor = true;
            this.chkDrawOutline.CheckStateChanged += new System.EventHandler(this.chkDrawOutline_CheckStateChanged);
            // 
            // grpPolyType
            // 
            this.grpPolyType.Controls.Add(this.chkbVtxElevation);
            this.grpPolyType.Controls.Add(this.rbtnDraw3dPoly);
            this.grpPolyType.Controls.Add(this.rbtnDrawHeavyPoly);
            this.grpPolyType.Controls.Add(this.rbtnDrawLwPoly);
            this.grpPolyType.Location = new System.Drawing.Point(6, 218);
            this.grpPolyType.Name = "grpPolyType";
            this.grpPolyType.Size = new System.Drawing.Size(280, 112);
            this.grpPolyType.TabIndex = 4;
            this.grpPolyType.TabStop = false;
            this.grpPolyType.Text = "Dibujar con:";
            // 
            // chkbVtxElevation
            // 
            this.chkbVtxElevation.AutoSize = true;
            this.chkbVtxElevation.Enabled = false;
            this.chkbVtxElevation.Location = new System.Drawing.Point(52, 89);
            this.chkbVtxElevation.Name = "chkbVtxElevation";
            this.chkbVtxElevation.Size = new System.Drawing.Size(180, 17);
            this.chkbVtxElevation.TabIndex = 3;
            this.chkbVtxElevation.Text = "Dibujar vértices con elevaciones";
            this.chkbVtxElevation.UseVisualStyleBackColor = true;
            // 
            // rbtnDraw3dPoly
            // 
            this.rbtnDraw3dPoly.AutoSize = true;
            this.rbtnDraw3dPoly.Location = new System.Drawing.Point(37, 68);
            this.rbtnDraw3dPoly.Name = "rbtnDraw3dPoly";
            this.rbtnDraw3dPoly.Size = new System.Drawing.Size(132, 17);
            this.rbtnDraw3dPoly.TabIndex = 2;
            this.rbtnDraw3dPoly.Text = "Polilínea 3d (3DPOLY)";
            this.rbtnDraw3dPoly.UseVisualStyleBackColor = true;
            this.rbtnDraw3dPoly.CheckedChanged += new System.EventHandler(this.rbtnDraw3dPoly_CheckedChanged);
            // 
            // rbtnDrawHeavyPoly
            // 
            this.rbtnDrawHeavyPoly.AutoSize = true;
            this.rbtnDrawHeavyPoly.Location = new System.Drawing.Point(37, 45);
            this.rbtnDrawHeavyPoly.Name = "rbtnDrawHeavyPoly";
            this.rbtnDrawHeavyPoly.Size = new System.Drawing.Size(165, 17);
            this.rbtnDrawHeavyPoly.TabIndex = 1;
            this.rbtnDrawHeavyPoly.Text = "Polilínea pesada (POLYLINE)";
            this.rbtnDrawHeavyPoly.UseVisualStyleBackColor = true;
            // 
            // rbtnDrawLwPoly
            // 
            this.rbtnDrawLwPoly.AutoSize = true;
            this.rbtnDrawLwPoly.Checked = true;
            this.rbtnDrawLwPoly.Location = new System.Drawing.Point(37, 22);
            this.rbtnDrawLwPoly.Name = "rbtnDrawLwPoly";
            this.rbtnDrawLwPoly.Size = new System.Drawing.Size(172, 17);
            this.rbtnDrawLwPoly.TabIndex = 0;
            this.rbtnDrawLwPoly.TabStop = true;
            this.rbtnDrawLwPoly.Text = "Polilínea ligera (LWPOLYLINE)";
            this.rbtnDrawLwPoly.UseVisualStyleBackColor = true;
            // 
            // btnAccept
            // 
            this.btnAccept.Location = new System.Drawing.Point(38, 401);
            this.btnAccept.Name = "btnAccept";
            this.btnAccept.Size = new System.Drawing.Size(72, 26);
            this.btnAccept.TabIndex = 5;
            this.btnAccept.Text = "Aceptar";
            this.btnAccept.UseVisualStyleBackColor = true;
            this.btnAccept.Click += new System.EventHandler(this.btnAccept_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(128, 401);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(72, 26);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancelar";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnHelp
            // 
            this.btnHelp.Location = new System.Drawing.Point(215, 401);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(72, 26);
            this.btnHelp.TabIndex = 7;
            this.btnHelp.Text = "Ayuda...";
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.chkOpenPolygon);
            this.groupBox4.Controls.Add(this.chkClosedPolygon);
            this.groupBox4.Location = new System.Drawing.Point(6, 6);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(281, 52);
            this.groupBox4.TabIndex = 8;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Importar polígonos";
            // 
            // chkOpenPolygon
            // 
            this.chkOpenPolygon.AutoSize = true;
            this.chkOpenPolygon.Checked = true;
            this.chkOpenPolygon.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkOpenPolygon.Location = new System.Drawing.Point(176, 22);
            this.chkOpenPolygon.Name = "chkOpenPolygon";
            this.chkOpenPolygon.Size = new System.Drawing.Size(64, 17);
            this.chkOpenPolygon.TabIndex = 4;
            this.chkOpenPolygon.Text = "Abiertos";
            this.chkOpenPolygon.UseVisualStyleBackColor = true;
            this.chkOpenPolygon.CheckedChanged += new System.EventHandler(this.chkOpenPolygon_CheckedChanged);
            // 
            // chkClosedPolygon
            // 
            this.chkClosedPolygon.AutoSize = true;
            this.chkClosedPolygon.Checked = true;
            this.chkClosedPolygon.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkClosedPolygon.Location = new System.Drawing.Point(57, 22);
            this.chkClosedPolygon.Name = "chkClosedPolygon";
            this.chkClosedPolygon.Size = new System.Drawing.Size(68, 17);
            this.chkClosedPolygon.TabIndex = 3;
            this.chkClosedPolygon.Text = "Cerrados";
            this.chkClosedPolygon.UseVisualStyleBackColor = true;
            this.chkClosedPolygon.CheckedChanged += new System.EventHandler(this.chkClosedPolygon_CheckedChanged);
            // 
            // grpImpData
            // 
            this.grpImpData.Controls.Add(this.rbtnSelectKMLFile);
            this.grpImpData.Controls.Add(this.rbtnImpDataFromGE);
            this.grpImpData.Location = new System.Drawing.Point(7, 17);
            this.grpImpData.Name = "grpImpData";
            this.grpImpData.Size = new System.Drawing.Size(280, 71);
            this.grpImpData.TabIndex = 9;
            this.grpImpData.TabStop = false;
            this.grpImpData.Text = "Importación de datos";
            // 
            // rbtnSelectKMLFile
            // 
            this.rbtnSelectKMLFile.AutoSize = true;
            this.rbtnSelectKMLFile.Location = new System.Drawing.Point(36, 42);
            this.rbtnSelectKMLFile.Name = "rbtnSelectKMLFile";
            this.rbtnSelectKMLFile.Size = new System.Drawing.Size(144, 17);
            this.rbtnSelectKMLFile.TabIndex = 1;
            this.rbtnSelectKMLFile.Text = "Seleccionar archivo KML";
            this.rbtnSelectKMLFile.UseVisualStyleBackColor = true;
            // 
            // rbtnImpDataFromGE
            // 
            this.rbtnImpDataFromGE.AutoSize = true;
            this.rbtnImpDataFromGE.Checked = true;
            this.rbtnImpDataFromGE.Location = new System.Drawing.Point(36, 19);
            this.rbtnImpDataFromGE.Name = "rbtnImpDataFromGE";
            this.rbtnImpDataFromGE.Size = new System.Drawing.Size(234, 17);
            this.rbtnImpDataFromGE.TabIndex = 0;
            this.rbtnImpDataFromGE.TabStop = true;
            this.rbtnImpDataFromGE.Text = "Desde archivo KML default de Google Earth";
            this.rbtnImpDataFromGE.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rbtnUnitsFeet);
            this.groupBox1.Controls.Add(this.rbtnUnitsMeters);
            this.groupBox1.Location = new System.Drawing.Point(7, 94);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(280, 45);
            this.groupBox1.TabIndex = 10;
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
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Location = new System.Drawing.Point(12, 12);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(301, 383);
            this.tabControl1.TabIndex = 11;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox4);
            this.tabPage1.Controls.Add(this.grpFill);
            this.tabPage1.Controls.Add(this.grpLine);
            this.tabPage1.Controls.Add(this.grpPolyType);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(293, 357);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Polígonos";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.grpHemisphere);
            this.tabPage2.Controls.Add(this.groupBox5);
            this.tabPage2.Controls.Add(this.grpImpData);
            this.tabPage2.Controls.Add(this.groupBox1);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(293, 357);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Datos";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // grpHemisphere
            // 
            this.grpHemisphere.Controls.Add(this.rbtnSouthHem);
            this.grpHemisphere.Controls.Add(this.rbtnNorthHem);
            this.grpHemisphere.Location = new System.Drawing.Point(7, 258);
            this.grpHemisphere.Name = "grpHemisphere";
            this.grpHemisphere.Size = new System.Drawing.Size(280, 49);
            this.grpHemisphere.TabIndex = 30;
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
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.numUTMZone);
            this.groupBox5.Controls.Add(this.btnZoneUTMCalc);
            this.groupBox5.Controls.Add(this.label2);
            this.groupBox5.Controls.Add(this.btnSelectGrid);
            this.groupBox5.Controls.Add(this.lblGrid);
            this.groupBox5.Location = new System.Drawing.Point(7, 143);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(280, 109);
            this.groupBox5.TabIndex = 27;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Sistema de coordenadas";
            // 
            // numUTMZone
            // 
            this.numUTMZone.Location = new System.Drawing.Point(83, 20);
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
            this.numUTMZone.TabIndex = 35;
            this.numUTMZone.Value = new decimal(new int[] {
            14,
            0,
            0,
            0});
            this.numUTMZone.ValueChanged += new System.EventHandler(this.numUTMZone_ValueChanged);
            // 
            // btnZoneUTMCalc
            // 
            this.btnZoneUTMCalc.Location = new System.Drawing.Point(136, 17);
            this.btnZoneUTMCalc.Name = "btnZoneUTMCalc";
            this.btnZoneUTMCalc.Size = new System.Drawing.Size(130, 26);
            this.btnZoneUTMCalc.TabIndex = 34;
            this.btnZoneUTMCalc.Text = "Calcular zona UTM...";
            this.btnZoneUTMCalc.UseVisualStyleBackColor = true;
            this.btnZoneUTMCalc.Click += new System.EventHandler(this.btnZoneUTMCalc_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(14, 24);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(62, 13);
            this.label2.TabIndex = 33;
            this.label2.Text = "Zona UTM:";
            // 
            // btnSelectGrid
            // 
            this.btnSelectGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnSelectGrid.Location = new System.Drawing.Point(34, 49);
            this.btnSelectGrid.Name = "btnSelectGrid";
            this.btnSelectGrid.Size = new System.Drawing.Size(205, 26);
            this.btnSelectGrid.TabIndex = 32;
            this.btnSelectGrid.Text = "Seleccione sistema de coordenadas...";
            this.btnSelectGrid.UseVisualStyleBackColor = true;
            this.btnSelectGrid.Click += new System.EventHandler(this.btnSelectGrid_Click);
            // 
            // lblGrid
            // 
            this.lblGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblGrid.Location = new System.Drawing.Point(5, 77);
            this.lblGrid.Name = "lblGrid";
            this.lblGrid.Size = new System.Drawing.Size(261, 26);
            this.lblGrid.TabIndex = 31;
            this.lblGrid.Text = "label3";
            this.lblGrid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // frmImportPolygonsFromGEOptions
            // 
            this.AcceptButton = this.btnAccept;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(325, 440);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnAccept);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmImportPolygonsFromGEOptions";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Importar polígonos de Google Earth";
            this.Load += new System.EventHandler(this.frmImportPolygonsFromGEOptions_Load);
            this.grpFill.ResumeLayout(false);
            this.grpFill.PerformLayout();
            this.grpLine.ResumeLayout(false);
            this.grpLine.PerformLayout();
            this.grpPolyType.ResumeLayout(false);
            this.grpPolyType.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.grpImpData.ResumeLayout(false);
            this.grpImpData.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.grpHemisphere.ResumeLayout(false);
            this.grpHemisphere.PerformLayout();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numUTMZone)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        public string LispString
        {
            get { return _lispString; }
            set { _lispString = value; }
        }

        private void btnAccept_Click(object sender, System.EventArgs e)
        {
            // At least one polygon kind must be chosen, or nothing could be imported.
            if(! chkClosedPolygon.Checked && ! chkOpenPolygon.Checked)
            {
                MessageBox.Show("Seleccione tipo de polígono a importar (cerrado y/o abierto)", "Mensaje CivilCAD", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            // When closed polygons are included, at least one of fill or outline must be on.
            if(chkClosedPolygon.Checked && ! chkFillPolygon.Checked && ! chkDrawOutline.Checked)
            {
                MessageBox.Show("Seleccione opción dibujar línea de contorno y/o rellenar polígono cerrado.", "Mensaje CivilCAD", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            string kmlFile;

            // If the file picker is cancelled, the method returns and this dialog stays open.
            if(rbtnSelectKMLFile.Checked)
            {//seleccionar archivo KML
                OpenFileDialog dlg = new OpenFileDialog();
                dlg.Title = "Seleccione archivo KML";
                dlg.FileName = "";
                dlg.Filter = "Archivo KML|*.kml";
                dlg.FilterIndex = 1;            //import from KML
                if(dlg.ShowDialog() == DialogResult.OK)
                    kmlFile = dlg.FileName;
                else
                    return;
            }
            else
            {//recuperar archivo KML default de Google Earth
                // An empty string from _appGE means no default KML file was found.
                kmlFile = _appGE.GetDefaultGEKmlFileName();
                if(kmlFile == "")
                {
                    MessageBox.Show("Archivo KML default de Google Earth no pudo ser encontrado.", "Mensaje CivilCAD", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
            }

            // Units are stored on _appGE before frmKmlTree is built, because that form receives
            // the same _appGE.
            if(rbtnUnitsMeters.Checked)
                _appGE.Units = "m";
            else
                _appGE.Units = "us-ft";



            // Vertex elevation counts only while the box is enabled, which means the 3D polyline
            // option is selected. A box left checked from an earlier choice counts as false.
            frmKmlTree frmTree = new frmKmlTree(kmlFile, chkClosedPolygon.Checked, chkOpenPolygon.Checked, false, 
                chkbVtxElevation.Checked && chkbVtxElevation.Enabled, false, _appGE, m_EPSG);

            string formTitle;
            if(chkOpenPolygon.Checked && chkClosedPolygon.Checked)
                formTitle = "Seleccione polígonos cerrados y/o abiertos";
            else if(chkClosedPolygon.Checked)
                formTitle = "Seleccione polígonos cerrados.";
            else
                formTitle = "Seleccione polígonos abiertos.";

            frmTree.FormTitle = formTitle;

            frmTree.ShowDialog();

            // With no valid nodes the tree form is closed here. If nodes were found but the user
            // cancelled, this dialog stays open.
            if(frmTree.ValidNodesFound)
            {
                if(frmTree.DialogResult == DialogResult.OK)
                {
                    // With only open polygons and outline off, outline is forced on before the
                    // string is built, so its flag becomes 1.
                    if(chkOpenPolygon.Checked && ! chkClosedPolygon.Checked && ! chkDrawOutline.Checked)
                        chkDrawOutline.Checked = true;

                    SetLispString(frmTree);
                    // Settings are saved only after a successful pick.
                    SaveSettings();
                    DialogResult = DialogResult.OK;
                    Close();
                }
            }
            else
            {
                MessageBox.Show("No se encontraron polígonos válidos en archivo KML.", "Mensaje CivilCAD", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                if(! frmTree.IsDisposed)
                    frmTree.Close();
            }
            frmTree.Dispose();

        }

        /// <summary>
        /// Example: fill off, outline on without keeping its color, 3D polyline, feet. The steps
        /// build "(0", "(0 0", "(0 0 1", "(0 0 1 0", "(0 0 1 0 3", "(0 0 1 0 3 0 ", then add the
        /// tree form's text and close with ")".
        /// </summary>
        private void SetLispString(frmKmlTree f)
        {
            LispString = "(";

            // Enabled is false when grpFill is disabled, so fill reads 0 whenever closed polygons
            // are unchecked, even if the box is ticked.
            LispString += chkFillPolygon.Checked && chkFillPolygon.Enabled ? "1 " : "0";        //flag relleno
            LispString += chkKeepFillColor.Checked && chkKeepFillColor.Enabled ? " 1" : " 0";  //conserev color de relleno
            LispString += chkDrawOutline.Checked && chkDrawOutline.Enabled ? " 1" : " 0";      //dibujar linea contorno
            LispString += chkKeepOutlineColor.Checked && chkKeepOutlineColor.Enabled ? " 1" : " 0";    //conserev color de línea

            //polilinea ligera, pesada o 3d
            if(rbtnDrawLwPoly.Checked)
                LispString += " 1";
            else if(rbtnDrawHeavyPoly.Checked)
                LispString += " 2";
            else
                LispString += " 3";

            // 1 for meters, 0 for feet.
            LispString += rbtnUnitsMeters.Checked ? " 1 " : " 0 ";

            LispString += f.LispString + ")";
        }

        private void chkClosedPolygon_CheckedChanged(object sender, System.EventArgs e)
        {
            // Disabling the group makes its checkboxes report Enabled false, and SetLispString
            // relies on that.
            grpFill.Enabled = chkClosedPolygon.Checked;
        }

        private void chkOpenPolygon_CheckedChanged(object sender, System.EventArgs e)
        {
        }

        private void chkFillPolygon_CheckedChanged(object sender, System.EventArgs e)
        {
            // Keep-fill-color counts only while fill is on.
            chkKeepFillColor.Enabled = chkFillPolygon.Checked;
        }

        private void chkDrawOutline_CheckStateChanged(object sender, System.EventArgs e)
        {
            // Keep-outline-color counts only while the outline is drawn.
            chkKeepOutlineColor.Enabled = chkDrawOutline.Checked;
        }

        private void rbtnDraw3dPoly_CheckedChanged(object sender, System.EventArgs e)
        {
            // Vertex elevation applies only to 3D polylines.
            chkbVtxElevation.Enabled = rbtnDraw3dPoly.Checked;
        }

        private void btnHelp_Click(object sender, System.EventArgs e)
        {
            // Uses the help file registered by Functions.InitHelp in the constructor.
            Help.ShowHelp(this, Functions.helpProv.HelpNamespace, HelpNavigator.TopicId, "3090");
        }

        /// <summary>
        /// Writes the grid fields and both radio pairs under two sections. Any exception is
        /// ignored, so settings may be partly written or not written at all.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                Profile p = new Xml(Functions.GetAppPath() + "\\AppConfig.cfg");
                p.SetValue("GridDatum", "EPSG", m_EPSG);
                p.SetValue("GridDatum", "GridName", m_gridName);
                p.SetValue("GridDatum", "CountryName", m_countryName);
                p.SetValue("GridDatum", "DatumUnitsMeters", rbtnUnitsMeters.Checked);
                p.SetValue("GridDatum", "DatumUnitsFeet", rbtnUnitsFeet.Checked);

                p.SetValue("ImportObjectsFromGE", "DatumReadFromGEKMLFile", rbtnImpDataFromGE.Checked);
                p.SetValue("ImportObjectsFromGE", "DatumSelectKMLFile", rbtnSelectKMLFile.Checked);
            }
            catch
            {
            }
        }
        /// <summary>
        /// Keys are read in order inside one try. A value that cannot be parsed stops the rest,
        /// leaving later controls at their designer defaults.
        /// </summary>
        private void RestoreSettings()
        {
            try
            {
                Profile p = new Xml(Functions.GetAppPath() + "\\AppConfig.cfg");
                // If this parse throws, m_EPSG stays 0 and both names stay null. The label then
                // shows ", " and SetGridInfo disables the UTM controls.
                m_EPSG = int.Parse(p.GetValue("GridDatum","EPSG"));
                m_gridName = p.GetValue("GridDatum", "GridName");
                m_countryName = p.GetValue("GridDatum", "CountryName");
                rbtnUnitsMeters.Checked = bool.Parse(p.GetValue("GridDatum", "DatumUnitsMeters"));
                rbtnUnitsFeet.Checked = bool.Parse(p.GetValue("GridDatum", "DatumUnitsFeet"));

                rbtnImpDataFromGE.Checked = bool.Parse(p.GetValue("ImportObjectsFromGE", "DatumReadFromGEKMLFile"));
                rbtnSelectKMLFile.Checked = bool.Parse(p.GetValue("ImportObjectsFromGE", "DatumSelectKMLFile"));

            }
            catch
            {
            }

        }

        private void btnSelectGrid_Click(object sender, EventArgs e)
        {
            // m_gridName, m_EPSG and m_countryName are copied back only on OK. SetGridInfo then
            // syncs the zone and hemisphere controls with the new code.
            frmSelectGridDatum dlg = new frmSelectGridDatum();
            dlg.ShowDialog();
            if (dlg.DialogResult == DialogResult.OK)
            {
                m_gridName = dlg.m_gridName;
                m_EPSG = dlg.m_EPSG;
                m_countryName = dlg.m_countryName;
                lblGrid.Text = m_countryName + ", " + m_gridName;
                SetGridInfo();
            }
        }

        private void frmImportPolygonsFromGEOptions_Load(object sender, EventArgs e)
        {
            // Refreshes the label when the form is shown, after any handler runs during
            // construction.
            lblGrid.Text = m_countryName + ", " + m_gridName;
        }
        private bool IsWGS84(int EPSG)
        {
            // WGS 84 / UTM codes: 32601–32660 are north zones 1–60, and 32701–32760 are south
            // zones. For example, 32614 gives true and 4326 gives false.
            return ((EPSG >= 32601 && EPSG <= 32660) || (EPSG >= 32701 && EPSG <= 32760)? true: false);
        }
        private void SetGridInfo()
        {
            lblGrid.Text = m_countryName + ", " + m_gridName;
            if (IsWGS84(m_EPSG))
            {
                numUTMZone.Enabled = true;
                btnZoneUTMCalc.Enabled = true;
                grpHemisphere.Enabled = true;
                
                // Example: m_EPSG 32618 sets the zone to 18. With the default value of 14, this
                // fires numUTMZone_ValueChanged, which may rewrite m_gridName and m_EPSG through
                // SetWGS84Data.
                if (m_EPSG >= 32601 && m_EPSG <= 32660)
                {   //hemisferio norte
                    numUTMZone.Value = m_EPSG - 32600;
                    rbtnSouthHem.Checked = false;
                    rbtnNorthHem.Checked = true;
                }
                else
                {   //hemisferio sur
                    // For 32718, the zone is set while the south button is still unchecked, so
                    // ValueChanged passes north. Checking south then unchecks north, and
                    // rbtnNorthHem_CheckedChanged makes the last call with south. Keep this order.
                    numUTMZone.Value = m_EPSG - 32700;
                    rbtnSouthHem.Checked = true;
                    rbtnNorthHem.Checked = false;
                }
            }
            else
            {
                // Codes outside the UTM ranges have no zone or hemisphere, so these controls are
                // locked.
                numUTMZone.Enabled = false;
                btnZoneUTMCalc.Enabled = false;
                grpHemisphere.Enabled = false;
            }
        }

        private void numUTMZone_ValueChanged(object sender, EventArgs e)
        {
            // SetWGS84Data may rewrite m_gridName and m_EPSG through its ref arguments. The
            // hemisphere is read from the south button at the time of the call.
            Functions.SetWGS84Data((int)numUTMZone.Value, rbtnSouthHem.Checked, ref m_gridName, ref m_EPSG);
            lblGrid.Text = m_countryName + ", " + m_gridName;
        }

        private void rbtnNorthHem_CheckedChanged(object sender, EventArgs e)
        {
            // Fires both when north is checked and when it is unchecked, passing true for south
            // when north is off.
            Functions.SetWGS84Data((int)numUTMZone.Value, ! rbtnNorthHem.Checked, ref m_gridName, ref m_EPSG);
            lblGrid.Text = m_countryName + ", " + m_gridName;
        }

        private void btnZoneUTMCalc_Click(object sender, EventArgs e)
        {
            frmUTMZoneCalc dlg = new frmUTMZoneCalc();
            DialogResult res = dlg.ShowDialog();
            if (res == DialogResult.OK)
                numUTMZone.Value = dlg._utmZone;
        }
    }
}
