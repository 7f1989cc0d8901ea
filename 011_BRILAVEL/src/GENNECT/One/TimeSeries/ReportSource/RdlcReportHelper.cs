/*
 * Loads an RDLC report definition from a stream, replaces the text of each report Value element
 * that carries a report-designer LocID attribute with the resource string looked up under that ID,
 * and returns the rewritten XML as a new stream positioned at its start. The file also defines a
 * plain property holder for report header details.
 */
using System;
using System.IO;
using System.Xml.Linq;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.ReportSource
{
    public static class RdlcReportHelper
    {
        public static Stream TranslateReport(Stream reportStream)
        {
            // The caller's stream is read through to build the document; the returned stream is a
            // separate in-memory copy.
            XDocument m_document = XDocument.Load(reportStream);

            foreach (var el in m_document.Descendants(XName.Get("Value", "http://schemas.microsoft.com/sqlserver/reporting/2010/01/reportdefinition")))
            {
                var locIdAttribute = el.Attribute(XName.Get("LocID", "http://schemas.microsoft.com/SQLServer/reporting/reportdesigner"));
                if (locIdAttribute != null)
                {
                    string resource = Resources.ResourceManager.GetString(locIdAttribute.Value);
                    // A missing or empty resource keeps the designer's original text, so
                    // untranslated IDs still render.
                    el.Value = string.IsNullOrEmpty(resource) ? el.Value : resource;
                }
            }
            Stream stream = new MemoryStream();
            m_document.Save(stream, SaveOptions.OmitDuplicateNamespaces);
            // Rewinding is needed so the consumer reads the saved XML from its first byte rather
            // than from the end.
            stream.Position = 0;

            return stream;
        }
    }

    /// <summary>
    /// Holds title, subtitle, destination, author, logo bytes and creation time for one report; the
    /// constructor only copies its arguments.
    /// </summary>
    public class ReportInformationLogging
    {
        public string Title { get; set; }
        public string Subtitle { get; set; }
        public string Destination { get; set; }
        public string Author { get; set; }
        public byte[] Logo { get; set; }
        public DateTime CreationDatetime { get; set; }

        public ReportInformationLogging()
        {
        }

        public ReportInformationLogging(string title, string subtitle, string destination, string author, byte[] logo, DateTime creation_datetime)
        {
            Title = title;
            Subtitle = subtitle;
            Destination = destination;
            Author = author;
            Logo = logo;
            CreationDatetime = creation_datetime;
        }
    }
}
