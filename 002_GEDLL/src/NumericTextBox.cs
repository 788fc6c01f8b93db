/*
 * Text box that takes only a number: digits, one decimal separator and, when AllowNegative, a
 * leading minus. On leaving it the text is parsed, checked against MinValue, MaxValue and
 * AllowZero, and shown again in Format; ValidNumber tells whether the last check passed.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace GEDLL
{
    public class NumericTextBox : TextBox
    {
        /// <summary>
        /// Format string that ShowValue uses for every value set from code and after each check
        /// that passes; the default shows four decimals.
        /// </summary>
        private string m_format = "0.0000";

        public bool AllowNegative { get; set; } = true;
        public bool AllowZero { get; set; } = true;
        public int DecimalPlaces { get; set; }
        public decimal MaxValue { get; set; } = decimal.MaxValue;
        public decimal MinValue { get; set; } = decimal.MinValue;
        public bool ValidNumber { get; set; }

        public string Format
        {
            get { return m_format; }
            // The text is reformatted only when the last check passed, so text the user typed and
            // that failed stays exactly as typed.
            set { m_format = value; if (ValidNumber) ShowValue(DecimalValue); }
        }

        public decimal DecimalValue
        {
            get
            {
                decimal d;
                // Text that does not parse in the current culture reads as 0, so an empty box and
                // a real zero give the same value here; ValidNumber is what tells them apart.
                return decimal.TryParse(Text, NumberStyles.Float, CultureInfo.CurrentCulture, out d) ? d : 0;
            }
            set { ShowValue(value); }
        }

        public double DoubleValue
        {
            get { return (double)DecimalValue; }
            set { ShowValue((decimal)value); }
        }

        public int IntValue
        {
            // Math.Round rounds halves to even by default, so 2.5 gives 2 and 3.5 gives 4; a value
            // outside the int range makes the decimal-to-int cast throw OverflowException.
            get { return (int)Math.Round(DecimalValue); }
            set { ShowValue(value); }
        }

        private void ShowValue(decimal value)
        {
            // Values set from code are shown without the MinValue, MaxValue, AllowZero and
            // AllowNegative checks, and ValidNumber becomes true for them anyway; setting Text
            // also raises TextChanged.
            Text = value.ToString(m_format, CultureInfo.CurrentCulture);
            ValidNumber = true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            string sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            // Control characters such as backspace always pass. The separator is taken only if the
            // text has none yet, and the minus only at caret position 0 and only once. Pasted text
            // is not filtered here, which is why OnValidating checks the sign again.
            bool ok = char.IsDigit(e.KeyChar) || char.IsControl(e.KeyChar)
                      || (e.KeyChar.ToString() == sep && !Text.Contains(sep))
                      || (e.KeyChar == '-' && AllowNegative && SelectionStart == 0 && !Text.Contains("-"));
            e.Handled = !ok;
            base.OnKeyPress(e);
        }

        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            decimal d;
            // When the check fails, Text is left as typed and e.Cancel is not set, so focus still
            // leaves the box with ValidNumber false.
            ValidNumber = decimal.TryParse(Text, NumberStyles.Float, CultureInfo.CurrentCulture, out d)
                          && d >= MinValue && d <= MaxValue && (AllowZero || d != 0) && (AllowNegative || d >= 0);
            if (ValidNumber)
                ShowValue(d);
            base.OnValidating(e);
        }
    }
}
