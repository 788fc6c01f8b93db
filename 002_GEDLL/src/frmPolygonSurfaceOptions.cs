/*
 * Collects mesh, smoothing, display and coordinate-system options in a modal dialog and turns them
 * into one parenthesized parameter list. The constructor builds the controls, restores saved
 * values from AppConfig.cfg in the application folder, then derives the UTM zone and hemisphere
 * controls from the restored EPSG code, so RestoreSettings must run before SetGridInfo. The EPSG
 * code, grid name and country name live in fields that the grid picker, the zone spinner and the
 * hemisphere buttons all rewrite. Accept builds the list, saves the settings and closes.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using AMS.Profile;

namespace GEDLL
{
    public class frmPolygonSurfaceOptions : Form
    {
        private System.ComponentModel.IContainer components;
        private GroupBox groupBox5;
        private NumericUpDown numUTMZone;
        private Button btnZoneUTMCalc;
        private Label label2;
        private GroupBox grpHemisphere;
        private RadioButton rbtnSouthHem;
        private RadioButton rbtnNorthHem;
        private GroupBox groupBox1;
        private RadioButton rbtnUnitsFeet;
        private RadioButton rbtnUnitsMeters;
        /// <summary>
        /// EPSG code of the chosen grid; it stays 0 if restoring fails at or before reading it,
        /// which leaves the UTM controls disabled.
        /// </summary>
        private int m_EPSG;
        private string m_gridName;
        private string m_countryName;
        private CheckBox chkShowGERegion;
        private Button btnHelp;
        private Button btnCancel;
        private Button btnAccept;
        private Label label3;
        private NumericTextBox ntxbElevationOffset;
        private CheckBox chkShowGridlines;
        private GroupBox groupBox2;
        private RadioButton rbtnProjectMesh;
        private RadioButton rbtnTerrainMesh;
        private GroupBox groupBox7;
        private Label label12;
        private NumericTextBox ntxbMaxSegLength;
        private Label label4;
        private NumericUpDown numDeflectionAngle;
        private TabControl tabControl1;
        private TabPage tabPage1;
        private TabPage tabPage2;
        private Button btnSelectGrid;
        private Label lblGrid;
        /// <summary>
        /// Set only by SetLispString, so after Cancel LispString is still empty.
        /// </summary>
        private string _lispString = "";

        public frmPolygonSurfaceOptions()
        {
            InitializeComponent();
            Functions.InitHelp();
            RestoreSettings();
            SetGridInfo();
        }

        /// <summary>
        /// Read by the caller once the dialog has closed.
        /// </summary>
        public string LispString => _lispString;

        private void btnZoneUTMCalc_Click(object sender, EventArgs e)
        {
            frmUTMZoneCalc frmZone = new frmUTMZoneCalc();

            DialogResult result = frmZone.ShowDialog();

            if (result == DialogResult.OK)
                numUTMZone.Value = frmZone._utmZone;
        }

        /// <summary>
        /// The list is built before closing so LispString is ready when ShowDialog returns; on a
        /// modal form the close only takes effect after this handler returns, so SaveSettings still
        /// completes.
        /// </summary>
        private void btnAccept_Click(object sender, EventArgs e)
        {
            SetLispString();

            DialogResult = DialogResult.OK;

            SaveSettings();

            Close();
        }

        /// <summary>
        /// Builds ten space-separated values: zone, EPSG, hemisphere (0 north, 1 south), units (0
        /// meters, 1 feet), show region, elevation offset, gridlines, mesh kind (1 terrain, 0
        /// project), max segment length and max deflection angle. With the designer defaults and
        /// EPSG 32614 it gives "(14 32614 0 0 1 0 1 1 20 15)".
        /// </summary>
        private void SetLispString()
        {
            // crear la cadena lisp con los parametros a utilizar
            _lispString = "(";
            _lispString += (int)numUTMZone.Value + " ";
            _lispString += m_EPSG + " ";
            _lispString += rbtnNorthHem.Checked ? "0 " : "1 ";
            _lispString += rbtnUnitsMeters.Checked ? "0 " : "1 ";
            _lispString += chkShowGERegion.Checked ? "1 " : "0 ";
            _lispString += ntxbElevationOffset.DoubleValue.ToString(CultureInfo.InvariantCulture) + " ";
            // Enabled follows chkShowGERegion, so gridlines are sent as 1 only when the region is
            // shown too.
            _lispString += chkShowGridlines.Checked && chkShowGridlines.Enabled ? "1 " : "0 ";// si el checkbox de terreno no esta habilitado, es porque no hay terreno al cual hacerle el size, por lo tanto no se hacen lineas
            _lispString += rbtnTerrainMesh.Checked ? "1 " : "0 ";
            _lispString += ntxbMaxSegLength.DoubleValue.ToString(CultureInfo.InvariantCulture) + " ";
            _lispString += numDeflectionAngle.Value.ToString(CultureInfo.InvariantCulture);
            _lispString += ")";
        }

        private void ntxbElevationOffset_TextChanged(object sender, EventArgs e)
        {

        }

        private void frmPolygonSurfaceOptions_Load(object sender, EventArgs e)
        {
            lblGrid.Text = m_countryName + ", " + m_gridName;
        }

        /// <summary>
        /// This also fires when RestoreSettings changes the checked state, so the restored value
        /// sets the gridline option's Enabled state at startup.
        /// </summary>
        private void chkShowGERegion_CheckedChanged(object sender, EventArgs e)
        {
            chkShowGridlines.Enabled = chkShowGERegion.Checked;
        }

        private void btnHelp_Click(object sender, EventArgs e)
        {
            System.Windows.Forms.Help.ShowHelp(this, Functions.helpProv.HelpNamespace, HelpNavigator.TopicId, "3060");
        }

        /// <summary>
        /// Zone and hemisphere are not stored separately; they are rebuilt from the stored EPSG
        /// code. Any exception is swallowed, so a failed write leaves the dialog result and
        /// LispString unaffected.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                Profile XmlProfile = new Xml(Functions.GetAppPath() + @"\AppConfig.cfg");

                //coords
                XmlProfile.SetValue("GridDatum", "EPSG", m_EPSG);
                XmlProfile.SetValue("GridDatum", "GridName", m_gridName);
                XmlProfile.SetValue("GridDatum", "CountryName", m_countryName);
                XmlProfile.SetValue("GridDatum", "DatumUnitsMeters", rbtnUnitsMeters.Checked);
                XmlProfile.SetValue("GridDatum", "DatumUnitsFeet", rbtnUnitsFeet.Checked);

                //malla
                XmlProfile.SetValue("GETerrainMesh", "MeshShowInGE", chkShowGERegion.Checked);
                XmlProfile.SetValue("GETerrainMesh", "MeshShowGridLinesInGE", chkShowGridlines.Checked);
                XmlProfile.SetValue("GETerrainMesh", "MeshElevationOffset", ntxbElevationOffset.DoubleValue);
                XmlProfile.SetValue("GETerrainMesh", "DatumCurveMaxSegLength", ntxbMaxSegLength.DoubleValue);
                XmlProfile.SetValue("GETerrainMesh", "DatumCurveMaxDefAngle", numDeflectionAngle.Value);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Reads the keys SaveSettings writes, parsing decimals with Interface._cInfoEnUS. The
        /// first value that fails to parse throws, the empty catch swallows it, and every later
        /// control keeps its designer default.
        /// </summary>
        private void RestoreSettings()
        {
            try
            {
                Profile XmlProfile = new Xml(Functions.GetAppPath() + @"\AppConfig.cfg");

                //coords
                m_EPSG = int.Parse(XmlProfile.GetValue("GridDatum", "EPSG"));
                m_gridName = XmlProfile.GetValue("GridDatum", "GridName");
                m_countryName = XmlProfile.GetValue("GridDatum", "CountryName");
                rbtnUnitsMeters.Checked = bool.Parse(XmlProfile.GetValue("GridDatum", "DatumUnitsMeters"));
                rbtnUnitsFeet.Checked = bool.Parse(XmlProfile.GetValue("GridDatum", "DatumUnitsFeet"));

                //malla
                chkShowGERegion.Checked = bool.Parse(XmlProfile.GetValue("GETerrainMesh", "MeshShowInGE"));
                chkShowGridlines.Checked = bool.Parse(XmlProfile.GetValue("GETerrainMesh", "MeshShowGridLinesInGE"));
                ntxbElevationOffset.DoubleValue = double.Parse(XmlProfile.GetValue("GETerrainMesh", "MeshElevationOffset"), Interface._cInfoEnUS);
                ntxbMaxSegLength.DoubleValue = double.Parse(XmlProfile.GetValue("GETerrainMesh", "DatumCurveMaxSegLength"), Interface._cInfoEnUS);
                numDeflectionAngle.Value = decimal.Parse(XmlProfile.GetValue("GETerrainMesh", "DatumCurveMaxDefAngle"), Interface._cInfoEnUS);
            }
            catch
            {
            }
        }

        /// <summary>
        /// True only for the WGS84 UTM codes 32601–32660 (north) and 32701–32760 (south).
        /// </summary>
        private bool IsWGS84(int EPSG)
        {
            return ((EPSG >= 32601 && EPSG <= 32660) || /*norte*/ (EPSG >= 32701 && EPSG <= 32760)); /*sur*/
        }

        /// <summary>
        /// For a WGS84 UTM code the zone is the code minus the base: 32614 gives zone 14 north, and
        /// 32719 gives zone 19 south. Any other code disables the zone and hemisphere controls
        /// without changing their values. Setting the zone and radio buttons here raises their
        /// change handlers, which recompute m_EPSG and m_gridName through Functions.SetWGS84Data.
        /// </summary>
        private void SetGridInfo()
        {
            lblGrid.Text = m_countryName + ", " + m_gridName;
            // verificar si es el codigo de wgs84, en cual caso se activan los controles de utm
            if (IsWGS84(m_EPSG))
            {
                numUTMZone.Enabled = true;
                btnZoneUTMCalc.Enabled = true;
                grpHemisphere.Enabled = true;

                if (m_EPSG >= 32601 && m_EPSG <= 32660)
                {
                    numUTMZone.Value = m_EPSG - 32600;
                    rbtnSouthHem.Checked = false;
                    rbtnNorthHem.Checked = true;
                }
                else
                {
                    numUTMZone.Value = m_EPSG - 32700;
                    rbtnSouthHem.Checked = true;
                    rbtnNorthHem.Checked = false;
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
        /// Recomputes the grid name and EPSG code from the zone and the south button, then
        /// relabels; the country name is kept.
        /// </summary>
        private void numUTMZone_ValueChanged(object sender, EventArgs e)
        {
            Functions.SetWGS84Data((int)numUTMZone.Value, rbtnSouthHem.Checked, ref m_gridName, ref m_EPSG);

            lblGrid.Text = m_countryName + ", " + m_gridName;
        }

        /// <summary>
        /// Only an OK result replaces the three grid fields; SetGridInfo then enables or disables
        /// the UTM controls for the new code.
        /// </summary>
        private void btnSelectGrid_Click(object sender, EventArgs e)
        {
            frmSelectGridDatum frmGrid = new frmSelectGridDatum();
            frmGrid.ShowDialog();

            if (frmGrid.DialogResult == DialogResult.OK)
            {
                m_gridName = frmGrid.m_gridName;
                m_EPSG = frmGrid.m_EPSG;
                m_countryName = frmGrid.m_countryName;

                lblGrid.Text = m_countryName + ", " + m_gridName;

                SetGridInfo();
            }
        }

        /// <summary>
        /// Wired only to the north button, but both buttons share grpHemisphere, so switching
        /// either one changes the north button and raises this; the south flag is passed as the
        /// negation of north.
        /// </summary>
        private void rbtnNorthHem_CheckedChanged(object sender, EventArgs e)
        {
            Functions.SetWGS84Data((int)numUTMZone.Value, !rbtnNorthHem.Checked, ref m_gridName, ref m_EPSG);

            lblGrid.Text = m_countryName + ", " + m_gridName;
        }

        #region " Windows Form Designer generated code "
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out a mesh tab and a datum tab and sets the defaults kept when nothing is restored:
        /// zone 14 within 1–60, north, meters, terrain mesh, region and gridlines shown, segment
        /// length 20, and deflection angle 15 within 1–360.
        /// </summary>
        private void InitializeComponent()
        {
            groupBox5 = new GroupBox();
            btnSelectGrid = new Button();
            lblGrid = new Label();
            numUTMZone = new NumericUpDown();
            btnZoneUTMCalc = new Button();
            label2 = new Label();
            grpHemisphere = new GroupBox();
            rbtnSouthHem = new RadioButton();
            rbtnNorthHem = new RadioButton();
            groupBox1 = new GroupBox();
            rbtnUnitsFeet = new RadioButton();
            rbtnUnitsMeters = new RadioButton();
            chkShowGERegion = new CheckBox();
            btnHelp = new Button();
            btnCancel = new Button();
            btnAccept = new Button();
            label3 = new Label();
            ntxbElevationOffset = new NumericTextBox();
            chkShowGridlines = new CheckBox();
            groupBox2 = new GroupBox();
            rbtnProjectMesh = new RadioButton();
            rbtnTerrainMesh = new RadioButton();
            groupBox7 = new GroupBox();
            label12 = new Label();
            ntxbMaxSegLength = new NumericTextBox();
            label4 = new Label();
            numDeflectionAngle = new NumericUpDown();
            tabControl1 = new TabControl();
            tabPage1 = new TabPage();
            tabPage2 = new TabPage();
            groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)numUTMZone).BeginInit();
            grpHemisphere.SuspendLayout();
            groupBox1.SuspendLayout();
            groupBox2.SuspendLayout();
            groupBox7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)numDeflectionAngle).BeginInit();
            tabControl1.SuspendLayout();
            tabPage1.SuspendLayout();
            tabPage2.SuspendLayout();
            SuspendLayout();
            // 
            // groupBox5
            // 
            groupBox5.Controls.Add(btnSelectGrid);
            groupBox5.Controls.Add(lblGrid);
            groupBox5.Controls.Add(numUTMZone);
            groupBox5.Controls.Add(btnZoneUTMCalc);
            groupBox5.Controls.Add(label2);
            groupBox5.Location = new System.Drawing.Point(13, 14);
            groupBox5.Name = "groupBox5";
            groupBox5.Size = new System.Drawing.Size(289, 109);
            groupBox5.TabIndex = 29;
            groupBox5.TabStop = false;
            groupBox5.Text = @"Sistema de coordenadas";
            // 
            // btnSelectGrid
            // 
            btnSelectGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            btnSelectGrid.Location = new System.Drawing.Point(45, 42);
            btnSelectGrid.Name = "btnSelectGrid";
            btnSelectGrid.Size = new System.Drawing.Size(216, 26);
            btnSelectGrid.TabIndex = 28;
            btnSelectGrid.Text = "Seleccione sistema de coordenadas...";
            btnSelectGrid.UseVisualStyleBackColor = true;
            btnSelectGrid.Click += btnSelectGrid_Click;
            // 
            // lblGrid
            // 
            lblGrid.Location = new System.Drawing.Point(16, 70);
            lblGrid.Name = "lblGrid";
            lblGrid.Size = new System.Drawing.Size(259, 27);
            lblGrid.TabIndex = 27;
            lblGrid.Text = "label3";
            lblGrid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // numUTMZone
            // 
            numUTMZone.Location = new System.Drawing.Point(93, 16);
            numUTMZone.Maximum = new decimal(new int[] { 60, 0, 0, 0 });
            numUTMZone.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            numUTMZone.Name = "numUTMZone";
            numUTMZone.Size = new System.Drawing.Size(38, 20);
            numUTMZone.TabIndex = 19;
            numUTMZone.Value = new decimal(new int[] { 14, 0, 0, 0 });
            numUTMZone.ValueChanged += numUTMZone_ValueChanged;
            // 
            // btnZoneUTMCalc
            // 
            btnZoneUTMCalc.Location = new System.Drawing.Point(146, 13);
            btnZoneUTMCalc.Name = "btnZoneUTMCalc";
            btnZoneUTMCalc.Size = new System.Drawing.Size(130, 26);
            btnZoneUTMCalc.TabIndex = 18;
            btnZoneUTMCalc.Text = "Calcular zona UTM...";
            btnZoneUTMCalc.UseVisualStyleBackColor = true;
            btnZoneUTMCalc.Click += btnZoneUTMCalc_Click;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.Location = new System.Drawing.Point(24, 20);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(62, 13);
            label2.TabIndex = 12;
            label2.Text = "Zona UTM:";
            // 
            // grpHemisphere
            // 
            grpHemisphere.Controls.Add(rbtnSouthHem);
            grpHemisphere.Controls.Add(rbtnNorthHem);
            grpHemisphere.Location = new System.Drawing.Point(13, 129);
            grpHemisphere.Name = "grpHemisphere";
            grpHemisphere.Size = new System.Drawing.Size(289, 49);
            grpHemisphere.TabIndex = 28;
            grpHemisphere.TabStop = false;
            grpHemisphere.Text = "Hemisferio";
            // 
            // rbtnSouthHem
            // 
            rbtnSouthHem.AutoSize = true;
            rbtnSouthHem.Location = new System.Drawing.Point(155, 17);
            rbtnSouthHem.Name = "rbtnSouthHem";
            rbtnSouthHem.Size = new System.Drawing.Size(41, 17);
            rbtnSouthHem.TabIndex = 1;
            rbtnSouthHem.TabStop = true;
            rbtnSouthHem.Text = "Sur";
            rbtnSouthHem.UseVisualStyleBackColor = true;
            // 
            // rbtnNorthHem
            // 
            rbtnNorthHem.AutoSize = true;
            rbtnNorthHem.Checked = true;
            rbtnNorthHem.Location = new System.Drawing.Point(34, 17);
            rbtnNorthHem.Name = "rbtnNorthHem";
            rbtnNorthHem.Size = new System.Drawing.Size(51, 17);
            rbtnNorthHem.TabIndex = 0;
            rbtnNorthHem.TabStop = true;
            rbtnNorthHem.Text = "Norte";
            rbtnNorthHem.UseVisualStyleBackColor = true;
            rbtnNorthHem.CheckedChanged += rbtnNorthHem_CheckedChanged;
            // 
            // groupBox1
            // 
            groupBox1.Controls.Add(rbtnUnitsFeet);
            groupBox1.Controls.Add(rbtnUnitsMeters);
            groupBox1.Location = new System.Drawing.Point(12, 184);
            groupBox1.Name = "groupBox1";
            groupBox1.Size = new System.Drawing.Size(290, 45);
            groupBox1.TabIndex = 27;
            groupBox1.TabStop = false;
            groupBox1.Text = "Unidades";
            // 
            // rbtnUnitsFeet
            // 
            rbtnUnitsFeet.AutoSize = true;
            rbtnUnitsFeet.Location = new System.Drawing.Point(158, 19);
            rbtnUnitsFeet.Name = "rbtnUnitsFeet";
            rbtnUnitsFeet.Size = new System.Drawing.Size(45, 17);
            rbtnUnitsFeet.TabIndex = 1;
            rbtnUnitsFeet.Text = "Pies";
            rbtnUnitsFeet.UseVisualStyleBackColor = true;
            // 
            // rbtnUnitsMeters
            // 
            rbtnUnitsMeters.AutoSize = true;
            rbtnUnitsMeters.Checked = true;
            rbtnUnitsMeters.Location = new System.Drawing.Point(37, 19);
            rbtnUnitsMeters.Name = "rbtnUnitsMeters";
            rbtnUnitsMeters.Size = new System.Drawing.Size(57, 17);
            rbtnUnitsMeters.TabIndex = 0;
            rbtnUnitsMeters.TabStop = true;
            rbtnUnitsMeters.Text = "Metros";
            rbtnUnitsMeters.UseVisualStyleBackColor = true;
            // 
            // chkShowGERegion
            // 
            chkShowGERegion.AutoSize = true;
            chkShowGERegion.Checked = true;
            chkShowGERegion.CheckState = CheckState.Checked;
            chkShowGERegion.Location = new System.Drawing.Point(49, 198);
            chkShowGERegion.Name = "chkShowGERegion";
            chkShowGERegion.Size = new System.Drawing.Size(224, 17);
            chkShowGERegion.TabIndex = 30;
            chkShowGERegion.Text = "Mostrar region en Google Earth al terminar";
            chkShowGERegion.UseVisualStyleBackColor = true;
            chkShowGERegion.CheckedChanged += chkShowGERegion_CheckedChanged;
            // 
            // btnHelp
            // 
            btnHelp.Location = new System.Drawing.Point(239, 329);
            btnHelp.Name = "btnHelp";
            btnHelp.Size = new System.Drawing.Size(72, 26);
            btnHelp.TabIndex = 33;
            btnHelp.Text = "Ayuda...";
            btnHelp.UseVisualStyleBackColor = true;
            btnHelp.Click += btnHelp_Click;
            // 
            // btnCancel
            // 
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(152, 329);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(72, 26);
            btnCancel.TabIndex = 32;
            btnCancel.Text = "Cancelar";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnAccept
            // 
            btnAccept.Location = new System.Drawing.Point(62, 329);
            btnAccept.Name = "btnAccept";
            btnAccept.Size = new System.Drawing.Size(72, 26);
            btnAccept.TabIndex = 31;
            btnAccept.Text = "Aceptar";
            btnAccept.UseVisualStyleBackColor = true;
            btnAccept.Click += btnAccept_Click;
            // 
            // label3
            // 
            label3.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
            label3.Location = new System.Drawing.Point(48, 171);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(132, 16);
            label3.TabIndex = 36;
            label3.Text = "Offset elevación:";
            label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // ntxbElevationOffset
            // 
            ntxbElevationOffset.AllowNegative = true;
            ntxbElevationOffset.AllowZero = true;
            ntxbElevationOffset.DecimalPlaces = 0;
            ntxbElevationOffset.DecimalValue = new decimal(new int[] { 0, 0, 0, 0 });
            ntxbElevationOffset.DoubleValue = 0D;
            ntxbElevationOffset.Format = "0.0000";
            ntxbElevationOffset.IntValue = 0;
            ntxbElevationOffset.Location = new System.Drawing.Point(185, 170);
            ntxbElevationOffset.MaxValue = new decimal(new int[] { -1744830464, 1364693707, -12368715, 0 });
            ntxbElevationOffset.MinValue = new decimal(new int[] { -1744830464, 1364693707, -12368715, -2147483648 });
            ntxbElevationOffset.Name = "ntxbElevationOffset";
            ntxbElevationOffset.Size = new System.Drawing.Size(65, 20);
            ntxbElevationOffset.TabIndex = 35;
            ntxbElevationOffset.Text = "0.0000";
            ntxbElevationOffset.ValidNumber = false;
            ntxbElevationOffset.TextChanged += ntxbElevationOffset_TextChanged;
            // 
            // chkShowGridlines
            // 
            chkShowGridlines.AutoSize = true;
            chkShowGridlines.Checked = true;
            chkShowGridlines.CheckState = CheckState.Checked;
            chkShowGridlines.Location = new System.Drawing.Point(49, 221);
            chkShowGridlines.Name = "chkShowGridlines";
            chkShowGridlines.Size = new System.Drawing.Size(227, 17);
            chkShowGridlines.TabIndex = 37;
            chkShowGridlines.Text = "Mostrar líneas de retícula en Google Earth";
            chkShowGridlines.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            groupBox2.Controls.Add(rbtnProjectMesh);
            groupBox2.Controls.Add(rbtnTerrainMesh);
            groupBox2.Location = new System.Drawing.Point(15, 16);
            groupBox2.Name = "groupBox2";
            groupBox2.Size = new System.Drawing.Size(290, 45);
            groupBox2.TabIndex = 38;
            groupBox2.TabStop = false;
            groupBox2.Text = "Malla";
            // 
            // rbtnProjectMesh
            // 
            rbtnProjectMesh.AutoSize = true;
            rbtnProjectMesh.Location = new System.Drawing.Point(158, 19);
            rbtnProjectMesh.Name = "rbtnProjectMesh";
            rbtnProjectMesh.Size = new System.Drawing.Size(67, 17);
            rbtnProjectMesh.TabIndex = 1;
            rbtnProjectMesh.Text = "Proyecto";
            rbtnProjectMesh.UseVisualStyleBackColor = true;
            // 
            // rbtnTerrainMesh
            // 
            rbtnTerrainMesh.AutoSize = true;
            rbtnTerrainMesh.Checked = true;
            rbtnTerrainMesh.Location = new System.Drawing.Point(37, 19);
            rbtnTerrainMesh.Name = "rbtnTerrainMesh";
            rbtnTerrainMesh.Size = new System.Drawing.Size(62, 17);
            rbtnTerrainMesh.TabIndex = 0;
            rbtnTerrainMesh.TabStop = true;
            rbtnTerrainMesh.Text = "Terreno";
            rbtnTerrainMesh.UseVisualStyleBackColor = true;
            // 
            // groupBox7
            // 
            groupBox7.Controls.Add(label12);
            groupBox7.Controls.Add(ntxbMaxSegLength);
            groupBox7.Controls.Add(label4);
            groupBox7.Controls.Add(numDeflectionAngle);
            groupBox7.Location = new System.Drawing.Point(15, 75);
            groupBox7.Name = "groupBox7";
            groupBox7.Size = new System.Drawing.Size(289, 85);
            groupBox7.TabIndex = 39;
            groupBox7.TabStop = false;
            groupBox7.Text = "Suavizado de curvas";
            // 
            // label12
            // 
            label12.AutoSize = true;
            label12.Location = new System.Drawing.Point(19, 22);
            label12.Name = "label12";
            label12.Size = new System.Drawing.Size(153, 13);
            label12.TabIndex = 3;
            label12.Text = "Longitud máxima de segmento:";
            // 
            // ntxbMaxSegLength
            // 
            ntxbMaxSegLength.AllowNegative = true;
            ntxbMaxSegLength.AllowZero = true;
            ntxbMaxSegLength.DecimalPlaces = 2;
            ntxbMaxSegLength.DecimalValue = new decimal(new int[] { 20, 0, 0, 0 });
            ntxbMaxSegLength.DoubleValue = 20D;
            ntxbMaxSegLength.Format = "0.00";
            ntxbMaxSegLength.IntValue = 20;
            ntxbMaxSegLength.Location = new System.Drawing.Point(193, 19);
            ntxbMaxSegLength.MaxValue = new decimal(new int[] { -1744830464, 1364693707, -12368715, 0 });
            ntxbMaxSegLength.MinValue = new decimal(new int[] { 1, 0, 0, 65536 });
            ntxbMaxSegLength.Name = "ntxbMaxSegLength";
            ntxbMaxSegLength.Size = new System.Drawing.Size(47, 20);
            ntxbMaxSegLength.TabIndex = 2;
            ntxbMaxSegLength.Text = "20.00";
            ntxbMaxSegLength.ValidNumber = false;
            // 
            // label4
            // 
            label4.AutoSize = true;
            label4.Location = new System.Drawing.Point(31, 57);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(141, 13);
            label4.TabIndex = 1;
            label4.Text = "Angulo de deflexión máxima:";
            // 
            // numDeflectionAngle
            // 
            numDeflectionAngle.Location = new System.Drawing.Point(194, 55);
            numDeflectionAngle.Maximum = new decimal(new int[] { 360, 0, 0, 0 });
            numDeflectionAngle.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            numDeflectionAngle.Name = "numDeflectionAngle";
            numDeflectionAngle.Size = new System.Drawing.Size(46, 20);
            numDeflectionAngle.TabIndex = 0;
            numDeflectionAngle.Value = new decimal(new int[] { 15, 0, 0, 0 });
            // 
            // tabControl1
            // 
            tabControl1.Controls.Add(tabPage1);
            tabControl1.Controls.Add(tabPage2);
            tabControl1.Location = new System.Drawing.Point(12, 12);
            tabControl1.Name = "tabControl1";
            tabControl1.SelectedIndex = 0;
            tabControl1.Size = new System.Drawing.Size(326, 300);
            tabControl1.TabIndex = 40;
            // 
            // tabPage1
            // 
            tabPage1.Controls.Add(groupBox2);
            tabPage1.Controls.Add(groupBox7);
            tabPage1.Controls.Add(chkShowGridlines);
            tabPage1.Controls.Add(chkShowGERegion);
            tabPage1.Controls.Add(label3);
            tabPage1.Controls.Add(ntxbElevationOffset);
            tabPage1.Location = new System.Drawing.Point(4, 22);
            tabPage1.Name = "tabPage1";
            tabPage1.Padding = new System.Windows.Forms.Padding(3);
            tabPage1.Size = new System.Drawing.Size(318, 274);
            tabPage1.TabIndex = 0;
            tabPage1.Text = "Malla";
            tabPage1.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            tabPage2.Controls.Add(groupBox5);
            tabPage2.Controls.Add(groupBox1);
            tabPage2.Controls.Add(grpHemisphere);
            tabPage2.Location = new System.Drawing.Point(4, 22);
            tabPage2.Name = "tabPage2";
            tabPage2.Padding = new System.Windows.Forms.Padding(3);
            tabPage2.Size = new System.Drawing.Size(318, 274);
            tabPage2.TabIndex = 1;
            tabPage2.Text = "Datum";
            tabPage2.UseVisualStyleBackColor = true;
            // 
            // frmPolygonSurfaceOptions
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(349, 365);
            Controls.Add(tabControl1);
            Controls.Add(btnHelp);
            Controls.Add(btnCancel);
            Controls.Add(btnAccept);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmPolygonSurfaceOptions";
            ShowIcon = false;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Obtener malla topográfica de Google Earth";
            Load += frmPolygonSurfaceOptions_Load;
            groupBox5.ResumeLayout(false);
            groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)numUTMZone).EndInit();
            grpHemisphere.ResumeLayout(false);
            grpHemisphere.PerformLayout();
            groupBox1.ResumeLayout(false);
            groupBox1.PerformLayout();
            groupBox2.ResumeLayout(false);
            groupBox2.PerformLayout();
            groupBox7.ResumeLayout(false);
            groupBox7.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)numDeflectionAngle).EndInit();
            tabControl1.ResumeLayout(false);
            tabPage1.ResumeLayout(false);
            tabPage1.PerformLayout();
            tabPage2.ResumeLayout(false);
            ResumeLayout(false);
        }
        #endregion
    }
}
