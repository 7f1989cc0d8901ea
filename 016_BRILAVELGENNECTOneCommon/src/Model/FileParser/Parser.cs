/*
 * Common base for the parsers here: each one calls base.Parse and then overwrites fields. Parse
 * sorts the model string by prefix into Type and fills Model, Instrument and Serial from the
 * constructor values. It takes Date and Time from the file's last write time. It also sets every
 * list and string, so subclasses can Add or Clear without null checks. Each call makes a new GUID,
 * used as both Folder and Uuid.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    public class Parser
    {
        /// <summary>
        /// Default format of date time
        /// </summary>
        private const string defaultDateTimeFormat = "yyyy-MM-dd";

        private string mFilePath;
        private string mSerial;
        private string mModel;

        public string filePath
        {
            get { return mFilePath; }
            set { mFilePath = value; }
        }

        public string serial
        {
            get { return mSerial; }
            set { mSerial = value; }
        }

        public string model
        {
            get { return mModel; }
            set { mModel = value; }
        }

        public Parser(string file, string serial, string model)
        {
            this.filePath = file;
            this.serial = serial;
            this.model = model;
        }

        public virtual CommonHeader Parse()
        {
            var header = new CommonHeader();
            // Prefixes are tested in order, so "LR85…" is caught before the general "LR" branch
            // and becomes "logging", not "Logger".
            if (model.StartsWith("PQ31"))
            {
                header.Type = "PQ3100";
            }
            else if (model.StartsWith("PW336"))
            {
                header.Type = "PowerLogger";
            }
            else if (model.StartsWith("LR85"))
            {
                header.Type = "logging";
            }
            else if (model.StartsWith("LR"))
            {
                header.Type = "Logger";
            }
            else if (model.StartsWith("MR"))
            {
                header.Type = "Memory";
            }
            else if (model.StartsWith("PW3390") || model.StartsWith("PW6001") || model.StartsWith("3390") ||
                     model.StartsWith("PW8001") || model.StartsWith("PW4001"))
            {
                header.Type = "PowerAnalyzer";
            }
            else
            {
                header.Type = "Unknown";
            }

            header.Model = new List<string> { model };
            // Instrument joins the two values as model#serial, e.g. model "X1" and serial "123"
            // give "X1#123".
            header.Instrument = new List<string> { model + "#" + serial };
            // Both values use the local last write time; Date has the yyyy-MM-dd form, while
            // several subclasses overwrite it with yyyy/MM/dd.
            header.Date = File.GetLastWriteTime(filePath).ToString(defaultDateTimeFormat);
            header.Time = File.GetLastWriteTime(filePath).ToString("HH:mm:ss");
            header.Datetime = header.Date + " " + header.Time;

            // GPS starts as four empty strings rather than an empty list.
            header.Gps = new List<string> { string.Empty, string.Empty, string.Empty, string.Empty };
            header.Title = "event_type";
            header.Additional = new List<string>();

            header.Serial = new List<string> { serial };
            header.GroupPath = string.Empty;
            header.Folder = Guid.NewGuid().ToString();
            header.CoFolders = new List<string>();
            header.Tag = new List<string>();
            header.Comment = string.Empty;
            header.Uuid = header.Folder;

            return header;
        }
    }
}
