/*
 * Works out the UTM zone of a longitude: zones are 6 degrees wide, counted eastward from 180 W,
 * so -99.1 gives zone 14. OK hands the zone back through _utmZone.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GEDLL
{
    public class frmUTMZoneCalc : Form
    {
        /// <summary>
        /// The constructor overwrites this value through ShowZone: the preset -99 gives floor(81 /
        /// 6) + 1 = 14.
        /// </summary>
        public int _utmZone = 14;

        private NumericTextBox ntxbLongitude;
        private Label lblZone;

        public frmUTMZoneCalc()
        {
            Text = "Calcular zona UTM";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(260, 110);

            Label lbl = new Label { Text = "Longitud (grados, oeste negativa):", Location = new Point(10, 12), AutoSize = true };
            // Format is set before DoubleValue so that -99 is shown as "-99.000000".
            ntxbLongitude = new NumericTextBox { Location = new Point(10, 32), Size = new Size(100, 20), Format = "0.000000" };
            ntxbLongitude.DoubleValue = -99;
            // The zone is recomputed on every keystroke. Unparseable text such as a lone "-" reads
            // as 0, which shows zone 31 until the text parses.
            ntxbLongitude.TextChanged += (s, e) => ShowZone();
            lblZone = new Label { Location = new Point(120, 35), AutoSize = true };
            Button btnOK = new Button { Text = "Aceptar", DialogResult = DialogResult.OK, Location = new Point(90, 75) };
            Button btnCancel = new Button { Text = "Cancelar", DialogResult = DialogResult.Cancel, Location = new Point(175, 75) };
            // Recomputing on OK keeps _utmZone in step with the final text before the dialog
            // closes.
            btnOK.Click += (s, e) => ShowZone();
            Controls.AddRange(new Control[] { lbl, ntxbLongitude, lblZone, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ShowZone();
        }

        private void ShowZone()
        {
            _utmZone = ZoneOf(ntxbLongitude.DoubleValue);
            lblZone.Text = "Zona UTM: " + _utmZone;
        }

        internal static int ZoneOf(double longitude)
        {
            // For -99.1, (80.9 / 6) = 13.48 floors to 13, plus 1 gives 14. Exactly 180 gives 61
            // and is clamped to 60; anything below -180 is clamped to 1.
            int zone = (int)Math.Floor((longitude + 180) / 6) + 1;
            return Math.Max(1, Math.Min(60, zone));
        }
    }
}
