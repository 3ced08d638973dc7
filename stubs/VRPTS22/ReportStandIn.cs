// Stand-in for the report engine, a Windows COM DLL and renderer that this machine lacks. The Report
// coclass interface names this class, so `New VRPTS22.Report` makes one. It reads a layout in a
// plain XML format of its own (a report of sections, each of fields, in twips), prints the sections
// down Letter pages, raises NewPage and PrintFooter through the project's __Report_EventProvider
// over the connection point that it serves, and writes the report as a PDF with PDFsharp. Only the
// members that the page calls do real work; the others throw NotSupportedException.
namespace VRPTS22
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Xml.Linq;
    using PdfSharp.Drawing;
    using PdfSharp.Fonts;
    using PdfSharp.Pdf;

    public class ReportStandIn : Report, UCOMIConnectionPointContainer, UCOMIConnectionPoint
    {
        // Letter, in twips, with the same margin all round.
        private const int PageHeight = 15840;
        private const int Margin = 720;

        private readonly List<SectionStandIn> m_sections = new List<SectionStandIn>();
        private readonly Dictionary<int, __Report> m_sinks = new Dictionary<int, __Report>();
        private int m_lastCookie;
        private __Report_EventProvider m_events;
        private string m_footer;
        private PdfDocument m_pdf;
        private XGraphics m_page;
        private int m_y;

        static ReportStandIn()
        {
            GlobalFontSettings.FontResolver = new PdfSharp.Snippets.Font.FailsafeFontResolver();
        }

        public bool ShowProcessingDialog { get; set; }

        public OutputOptions OutputTo { get; set; }

        public string OutputFilename { get; set; }

        public int Count
        {
            get { return m_sections.Count; }
        }

        /// <summary>
        /// False when the file is missing or holds no layout.
        /// </summary>
        public bool LoadReport(string ReportName)
        {
            try
            {
                XElement report = XDocument.Load(ReportName).Root;
                if (report.Name != "report")
                    return false;
                m_sections.Clear();
                m_sections.AddRange(report.Elements("section").Select(s => new SectionStandIn(s)));
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// A number from 1, in the layout's order, or a name, ignoring case.
        /// </summary>
        public Section Section(object Index)
        {
            string name = Index as string;
            SectionStandIn section = name != null
                ? m_sections.Find(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
                : m_sections.ElementAtOrDefault(Convert.ToInt32(Index) - 1);
            if (section == null)
                throw new ArgumentException("The report has no section " + Index + ".");
            return section;
        }

        public void SetPageFooter(string SectionName)
        {
            m_footer = SectionName;
        }

        /// <summary>
        /// Prints the section below the one printed last, after ending the page when it does not fit
        /// above the footer's room. The page footer goes to the foot of the page.
        /// </summary>
        public void PrintSection(object SectionName)
        {
            SectionStandIn section = (SectionStandIn)Section(SectionName);
            if (m_page == null)
                StartPage();
            if (string.Equals(section.Name, m_footer, StringComparison.OrdinalIgnoreCase))
            {
                section.Draw(m_page, PageHeight - Margin - section.PrintedHeight);
                return;
            }
            int footerRoom = m_footer == null ? 0 : ((SectionStandIn)Section(m_footer)).PrintedHeight;
            if (m_y + section.PrintedHeight > PageHeight - Margin - footerRoom)
                PrintNewPage();
            section.Draw(m_page, m_y);
            m_y += section.PrintedHeight;
        }

        public void PrintNewPage()
        {
            if (m_page == null)
                StartPage();
            Raise(sink => sink.PrintFooter());
            StartPage();
            Raise(sink => sink.NewPage());
        }

        public void EndReport()
        {
            if (m_page == null)
                StartPage();
            Raise(sink => sink.PrintFooter());
            m_page.Dispose();
            if (OutputTo == OutputOptions.cOutputToPDF)
                m_pdf.Save(OutputFilename);
        }

        public string GetTmpPath()
        {
            return Path.GetTempPath();
        }

        /// <summary>
        /// A new file name in the folder given, or else in the temporary folder.
        /// </summary>
        public string GetTmpName(ref object sPath)
        {
            string folder = sPath as string;
            return Path.Combine(string.IsNullOrEmpty(folder) ? GetTmpPath() : folder, Path.GetRandomFileName());
        }

        private void StartPage()
        {
            if (m_pdf == null)
                m_pdf = new PdfDocument();
            else
                m_page.Dispose();
            PdfPage page = m_pdf.AddPage();
            page.Size = PdfSharp.PageSize.Letter;
            m_page = XGraphics.FromPdfPage(page);
            m_y = Margin;
        }

        private void Raise(Action<__Report> call)
        {
            foreach (__Report sink in m_sinks.Values.ToList())
                call(sink);
        }

        private __Report_EventProvider Events
        {
            get { return m_events ?? (m_events = new __Report_EventProvider(this)); }
        }

        public event __Report_NewPageEventHandler NewPage
        {
            add { Events.add_NewPage(value); }
            remove { Events.remove_NewPage(value); }
        }

        public event __Report_PrintFooterEventHandler PrintFooter
        {
            add { Events.add_PrintFooter(value); }
            remove { Events.remove_PrintFooter(value); }
        }

        /// <summary>
        /// The one connection point is the source interface's, served by the report itself.
        /// </summary>
        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            if (riid != typeof(__Report).GUID)
                throw new COMException("No connection point for " + riid + ".", unchecked((int)0x80040200));
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++m_lastCookie;
            m_sinks.Add(pdwCookie, (__Report)pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            m_sinks.Remove(dwCookie);
        }

        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
        public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotSupportedException(); }
        public void CalcNumOfLines(ref Field fld, ref int NumOfLinesOnPage, ref int TotalNumOfLines) { throw new NotSupportedException(); }
        public bool SaveReport(ref string ReportName) { throw new NotSupportedException(); }
        public void CloseWindow() { throw new NotSupportedException(); }
        public void CancelReport() { throw new NotSupportedException(); }
        public Section AddSection(ref string SectionName) { throw new NotSupportedException(); }
        public float TwipsPerPixelX() { throw new NotSupportedException(); }
        public float TwipsPerPixelY() { throw new NotSupportedException(); }
        public object ByteArray(string FileName) { throw new NotSupportedException(); }
        public bool ResetPrinter(ref object Orientation, ref object PageSize, ref object Copies, ref object Collate, ref object Duplex, ref object PaperBin, ref object Quality, ref object Color, ref object GrayScale) { throw new NotSupportedException(); }
        public void StartPrintingWithSetupDialog(int hwnd) { throw new NotSupportedException(); }
    }
}
