// Stand-in for iTextSharp's PDF text extraction (iTextSharp.text.pdf.PdfReader and
// iTextSharp.text.pdf.parser: ITextExtractionStrategy, LocationTextExtractionStrategy,
// PdfTextExtractor), as 003_IIFImporter's PDFMod uses it. The PDF is read by PdfPig.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using UglyToad.PdfPig;
using UglyToad.PdfPig.Content;

namespace iTextSharp.text.pdf
{
    /// <summary>An open PDF file; its pages are read through PdfTextExtractor.</summary>
    public class PdfReader : IDisposable
    {
        internal readonly PdfDocument Document;

        public PdfReader(string filename)
        {
            Document = PdfDocument.Open(filename);
        }

        public int NumberOfPages
        {
            get { return Document.NumberOfPages; }
        }

        public void Close()
        {
            Document.Dispose();
        }

        public void Dispose()
        {
            Document.Dispose();
        }
    }
}

namespace iTextSharp.text.pdf.parser
{
    /// <summary>How the text of a page is put together from what the page draws.</summary>
    public interface ITextExtractionStrategy
    {
        string GetResultantText(Page page);
    }

    /// <summary>
    /// Puts the words of a page in reading order by where they stand: top to bottom, one line of
    /// text for each line of words, the words of a line left to right with one space between.
    /// </summary>
    public class LocationTextExtractionStrategy : ITextExtractionStrategy
    {
        public string GetResultantText(Page page)
        {
            var lines = new List<List<Word>>();
            var lineBase = new List<double>();
            foreach (Word word in page.GetWords().Where(w => w.Text.Trim() != "").OrderByDescending(w => w.BoundingBox.Bottom))
            {
                // A word is on a line when its base differs from the line's by less than half its height.
                double bottom = word.BoundingBox.Bottom;
                double tolerance = Math.Max(word.BoundingBox.Height / 2, 1);
                int at = lineBase.FindIndex(b => Math.Abs(b - bottom) < tolerance);
                if (at < 0)
                {
                    lines.Add(new List<Word>());
                    lineBase.Add(bottom);
                    at = lines.Count - 1;
                }
                lines[at].Add(word);
            }
            var text = new StringBuilder();
            for (int i = 0; i < lines.Count; i++)
            {
                if (i > 0) text.Append('\n');
                text.Append(string.Join(" ", lines[i].OrderBy(w => w.BoundingBox.Left).Select(w => w.Text)));
            }
            return text.ToString();
        }
    }

    public static class PdfTextExtractor
    {
        /// <summary>The text of one page (numbered from 1), as the strategy puts it together.</summary>
        public static string GetTextFromPage(PdfReader reader, int pageNumber, ITextExtractionStrategy strategy)
        {
            return strategy.GetResultantText(reader.Document.GetPage(pageNumber));
        }
    }
}
