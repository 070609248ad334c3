// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support (the VB6 compatibility library's
// helper module), with only the members 003_IIFImporter calls: Format, FontChangeBold,
// FontChangeSize, CopyArray, ShowForm, and the FormShowConstants they take.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>How ShowForm shows a form: Modal waits until the form is closed.</summary>
    public enum FormShowConstants
    {
        Modal = 1
    }

    /// <summary>A module, so VB reaches its members as VB6.X as well as VB6.Support.X.</summary>
    [StandardModule]
    public static class Support
    {
        /// <summary>
        /// Formats as VB6 did: a string that reads as a number, "&amp;H" hex included, is formatted
        /// as that number; an empty style gives the number's plain text; a style ending in a
        /// decimal point keeps that point ("0000." gives "0005.").
        /// </summary>
        public static string Format(object expression, string style)
        {
            if (expression is string s && Information.IsNumeric(s))
                expression = Conversions.ToDouble(s);
            if (string.IsNullOrEmpty(style))
                return Conversions.ToString(expression);
            string result = Strings.Format(expression, style);
            string point = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            if (style.EndsWith(".") && style.IndexOf(';') < 0 && !result.EndsWith(point))
                result += point;
            return result;
        }

        public static Font FontChangeBold(Font currentFont, bool bold)
        {
            FontStyle style = bold ? currentFont.Style | FontStyle.Bold : currentFont.Style & ~FontStyle.Bold;
            return new Font(currentFont, style);
        }

        public static Font FontChangeSize(Font currentFont, float size)
        {
            return new Font(currentFont.FontFamily, size, currentFont.Style, GraphicsUnit.Point, currentFont.GdiCharSet, currentFont.GdiVerticalFont);
        }

        /// <summary>A shallow copy of the array, of the same element type and bounds.</summary>
        public static Array CopyArray(Array sourceArray)
        {
            return sourceArray == null ? null : (Array)sourceArray.Clone();
        }

        public static void ShowForm(Form form, FormShowConstants modal)
        {
            if (modal == FormShowConstants.Modal)
                form.ShowDialog();
            else
                form.Show();
        }
    }
}
