/*
 * A status strip that writes a cursor's time text into the item tagged T, A or B, for the normal,
 * A and B cursors. NaN values and other cursor modes leave it unchanged. The time text comes from
 * the shared WaveViewerModel.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class WaveStatusBar : StatusStrip
    {
        public WaveStatusBar()
        {
            InitializeComponent();
        }

        public WaveStatusBar(System.ComponentModel.IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }

        /// <summary>
        /// カーソル値描画処理
        /// </summary>
        public void UpdateCursorValue(int wave_no, Constant.CursorMode cursorMode, double value)
        {
            //  空なら何もしない
            if (double.IsNaN(value))
                return;
            //  これ以外は値を表示するだけなので戻る
            if (cursorMode < Constant.CursorMode.CURSOR ||
                cursorMode > Constant.CursorMode.CURSORB)
            {
                // Relies on CURSOR through CURSORB being contiguous in the enum, so any mode
                // outside that range returns here.
                return;
            }
            // 測定モード取得
            WaveViewerModel model = WaveViewerModel.GetInstance();
            double minInterval = model.MinInterval;
            //  測定時間を取得
            string timeString = model.GetTimeValue(wave_no, value, minInterval, true);
            string timeTag = String.Empty;
            //  空白は「----」にする
            if(!String.IsNullOrEmpty(timeString) &&
                (timeString.StartsWith(DateTime.FromOADate(0).ToString("yyyy-MM-dd HH:mm:ss"))))
            {
                // A time that starts with the OLE Automation zero date, formatted the same way,
                // counts as blank.
                timeString = "------";
            }
            //  タグ設定
            switch (cursorMode)
            {
                case Constant.CursorMode.CURSOR:
                    timeTag = "T";
                    break;
                case Constant.CursorMode.CURSORA:
                    timeTag = "A";
                    break;
                case Constant.CursorMode.CURSORB:
                    timeTag = "B";
                    break;
            }
            //  TAG名を使って判定しタグ名とカーソル名の文字列が等しいものから設置していく
            foreach (ToolStripItem statusitem in Items)
            {
                // Tags are cast to string, so each item's Tag must be a string or null. Only the
                // first match is updated.
                if ((string)statusitem.Tag == timeTag)
                {
                    statusitem.Text = timeString;
                    break;
                }
            }
        }
    }
}
