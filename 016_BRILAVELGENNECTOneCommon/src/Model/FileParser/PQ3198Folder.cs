/*
 * Builds the header for a PQ3198 measurement file. It starts from the base Parser result and, if
 * the file exists, sets the title by extension, using the event title for .evt in any letter case
 * and the interval title otherwise. It then appends the parent folder's name to Additional. For
 * .evt files the date and time are replaced by the event time from PQ3198Event; other files keep
 * the values set by the base parser.
 */
using System;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// PQ3198 の測定フォルダ（.evt イベントファイル / .itv 変動データファイル）のパーサ。
    /// .evt はファイル先頭のイベント時刻（1980/01/01 からの秒）を日時にします。
    /// </summary>
    public class PQ3198Folder : Parser
    {
        public PQ3198Folder(string file, string serial, string model) : base(file, serial, model)
        {
        }

        public override CommonHeader Parse()
        {
            CommonHeader header = base.Parse();
            if (!File.Exists(filePath))
            {
                return header;
            }

            if (Path.GetExtension(filePath).ToLower() == ".evt")
            {
                var evt = new PQ3198Event(filePath, serial, model);
                evt.Parse();
                // 測定器の時計の時刻（タイムゾーンの変換はしません）
                DateTime eventTime = evt.EventTime;
                // The date and time strings are formatted from one DateTime, and Datetime is
                // rebuilt from them, so the three fields agree.
                header.Date = eventTime.ToString("yyyy-MM-dd");
                header.Time = eventTime.ToString("HH:mm:ss");
                header.Datetime = header.Date + " " + header.Time;
                header.Title = Resources.Txt_Title_PowerQualityEvent;
            }
            else
            {
                header.Title = Resources.Txt_Title_PowerQualityInterval;
            }
            // 測定フォルダの名前
            header.Additional.Add(Path.GetFileName(Path.GetDirectoryName(Path.GetFullPath(filePath))));

            return header;
        }
    }
}
