/*
 * Lets the user pick the coordinate grid: the WGS 84 UTM zones, north (EPSG 32601-32660) and
 * south (32701-32760). OK hands the choice back through m_gridName, m_EPSG and m_countryName.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GEDLL
{
    public class frmSelectGridDatum : Form
    {
        /// <summary>
        /// These fields keep their defaults (null and 0, with the country name preset) unless OK or
        /// a double-click took a selection.
        /// </summary>
        public string m_gridName;
        public int m_EPSG;
        public string m_countryName = "Internacional";

        private ListBox lstGrids;

        public frmSelectGridDatum()
        {
            Text = "Seleccionar sistema de coordenadas";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(300, 300);

            lstGrids = new ListBox { Location = new Point(10, 10), Size = new Size(280, 240) };
            // The list holds the 60 north zones followed by the 60 south zones; TakeSelection
            // depends on that order to map an index back to a zone and hemisphere.
            for (int south = 0; south < 2; south++)
                for (int zone = 1; zone <= 60; zone++)
                {
                    string name = null;
                    int epsg = 0;
                    Functions.SetWGS84Data(zone, south == 1, ref name, ref epsg);
                    lstGrids.Items.Add(epsg + "  " + name);
                }
            // Index 13 is zone 14 north, the first preselected entry.
            lstGrids.SelectedIndex = 13;
            Button btnOK = new Button { Text = "Aceptar", DialogResult = DialogResult.OK, Location = new Point(130, 262) };
            Button btnCancel = new Button { Text = "Cancelar", DialogResult = DialogResult.Cancel, Location = new Point(215, 262) };
            // Click runs before the OK button's DialogResult closes the modal dialog, so the
            // choice is copied first.
            btnOK.Click += (s, e) => TakeSelection();
            // A list box has no DialogResult, so the double-click sets it itself to close the
            // dialog.
            lstGrids.DoubleClick += (s, e) => { TakeSelection(); DialogResult = DialogResult.OK; };
            Controls.AddRange(new Control[] { lstGrids, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        private void TakeSelection()
        {
            int i = lstGrids.SelectedIndex;
            // Index 73, for example, gives 73 % 60 + 1 = 14 with south true, which is zone 14
            // south.
            Functions.SetWGS84Data(i % 60 + 1, i >= 60, ref m_gridName, ref m_EPSG);
        }
    }
}
