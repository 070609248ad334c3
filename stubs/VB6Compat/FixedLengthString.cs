// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString (VB6's String * n).
namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>A string that always holds exactly its length: longer text is cut, shorter padded with spaces.</summary>
    public class FixedLengthString
    {
        private readonly int length;
        private string value;

        public FixedLengthString(int maxChars)
        {
            length = maxChars;
            value = new string('\0', maxChars);
        }

        public string Value
        {
            get { return value; }
            set
            {
                string v = value ?? "";
                this.value = v.Length >= length ? v.Substring(0, length) : v.PadRight(length);
            }
        }
    }
}
