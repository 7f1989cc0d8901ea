/*
 * Draws the overlays of one waveform plot onto the render context of a paint callback: arbitrary
 * and analysis event markers, a flag, X and Y cursor handles, start and stop trigger markers, a
 * logging-now band and edge buttons. The redraw methods read the viewer singleton's layout for
 * this plot's wave number. They turn data values into pixels through the first horizontal axis or
 * the focus channel's Y axis, and they skip items that land outside the plot area. While drawing,
 * they record hit boxes in eventItems, cursorItems, triggerCursorItems and toolTipBox. The tooltip
 * methods below later test mouse positions against these boxes. The image markers share one row
 * just above the plot area.
 */
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using OxyPlot;
using OxyPlot.Annotations;
using OxyPlot.Axes;
using OxyPlot.Series;
using System;
using System.Collections.Generic;
using System.Drawing;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Utilities;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
	/// <summary>
	/// 波形ビューモデル定義
	/// </summary>
	public partial class WaveViewerPlotModel
	{
		/// <summary>
		/// 波形任意イベント表示位置判定用列挙型
		/// </summary>
		private enum MouseOnEdgeType
		{
			/// <summary>
			/// その他
			/// </summary>
			None,
			/// <summary>
			/// 任意イベント挿入ボタン
			/// </summary>
			Bottom,
			/// <summary>
			/// アラーム登録ボタン
			/// </summary>
			Left,
		}

		/// <summary>
		/// イベント描画アイテム
		/// </summary>
		private partial class EventItems
		{
			/// <summary>
			/// イベントマーカー描画位置リスト
			/// </summary>
			private List<EventItem> eventItems = new List<EventItem>();

			/// <summary>
			/// マーカー情報
			/// </summary>
			public EventItems()
			{
			}

			/// <summary>
			/// マーカー情報をクリアする
			/// </summary>
			public void Clear()
			{
				eventItems.Clear();
			}
		}

		/// <summary>
		/// 任意のイベントを再描画
		/// </summary>
		/// <param name="e"></param>
		private void RedrawArbitralEvent(WavePlotModel.PlotPaintEventArgs e)
		{
			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];
			// The first horizontal axis is treated as the time axis; without one, no event marker
			// is drawn.
			var axis_x = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
			if (param.DisplaySet.Event.AnyEvent.Display && axis_x != null)
			{
				var ic = new ImageConverter();
				// The resource bitmap is turned into bytes with ImageConverter and wrapped as an
				// OxyImage, because the OxyPlot render context draws OxyImage rather than a
				// System.Drawing image; this happens on every paint.
				var image_event = new OxyImage((byte[])ic.ConvertTo(Resources.EVENT, typeof(byte[])));
				// Events are looked up by wave number and then by the event axis type of this
				// wave, so changing the axis type shows a different event list.
				var items = viewer.AnyEvent[waveNo][(int)viewer.GetEventAxisType(waveNo)];
				// The row's top is 4 pixels plus one EVENT image height above the plot area, so
				// the image's bottom edge sits 4 pixels above it; for example, Top 40 and height
				// 16 give py 20 and an image spanning 20 to 36.
				double py = PlotModel.PlotArea.Top - 4 - Resources.EVENT.Height;
				foreach (ArbitralEvent item in items)
				{
					//　グラフ位置計算
					double px = axis_x.Transform(item.Time);

					// 時間軸のスケールアウト判定
					if (px < PlotModel.PlotArea.Left)
					{
						// Markers whose time maps left of the plot area are skipped; these bounds
						// are exact, with no one-pixel slack as for analysis events.
						continue;
					}
					if (px > PlotModel.PlotArea.Right)
					{
						continue;
					}

					//　グラフ描画
					//　左端切り落とし
					px -= Resources.EVENT.Width / 2;

					//　描画
					e.Rc.DrawImage(image_event, 0, 0, image_event.Width, image_event.Height, px, py, image_event.Width, image_event.Height, 100, false);

					// The selected event gets a frame one pixel larger than the image on every
					// side, with a transparent fill so only the outline shows.
					if (selectEvent == item)
					{
						//　外枠描画
						e.Rc.DrawRectangle(new OxyRect(px - 1, py - 1, (image_event.Width + 2), (image_event.Height + 2)), OxyColors.Transparent, selectEventColor, 1);
					}

					//　イベントマーカーの情報を記憶する
					if (param.DisplaySet.Event.AnyEvent.Action.EventMarker)
					{
						// The stored box is the shifted, integer-truncated image rectangle, so
						// later mouse hit tests match the drawn icon; it is stored only when the
						// marker action is enabled.
						eventItems.AddEventItem(new Rectangle((int)(px), (int)(py), image_event.Width, image_event.Height), item);
					}
				}
			}
		}

		/// <summary>
		/// 分析イベントを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		private void RedrawAnalysisEvent(WavePlotModel.PlotPaintEventArgs e)
		{
			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];
			var axis_x = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
			// Analysis events are kept per channel, so nothing is drawn unless a focus channel is
			// set.
			if (param.DisplaySet.Event.AnalyzeEvent.Display && axis_x != null
				&& string.IsNullOrEmpty(param.ChannelData.FocusChannel) == false)
			{
				var items = viewer.AnalysisEvents[param.ChannelData.FocusChannel];
				var ic = new ImageConverter();
				var image_event = new OxyImage((byte[])ic.ConvertTo(Resources.ANALYSIS, typeof(byte[])));
				double py = PlotModel.PlotArea.Top - 4 - Resources.EVENT.Height;

				// Each event's X value comes from GetEventPosition, given this wave's axis mode
				// and relative zero position, so it matches the axis in use.
				foreach (var item in items)
				{
					// Alarm events share this list but are left out here.
					if (item is AlarmEvent)
					{
						// アラームイベントは分析イベント扱いとして表示しない
						continue;
					}

					//　グラフ位置計算
					double px = axis_x.Transform(viewer.GetEventPosition(viewer.GetAbsoluteX(waveNo), item, viewer.GetTimeRelativeZeroPos(waveNo)));

					// 時間軸のスケールアウト判定
					if (px < PlotModel.PlotArea.Left - 1)
					{
						// Positions up to one pixel outside either edge are still drawn, so a
						// marker exactly on the boundary is not lost to rounding.
						continue;
					}
					if (px > PlotModel.PlotArea.Right + 1)
					{
						continue;
					}

					//　グラフ描画
					//　左端切り落とし
					px -= Resources.EVENT.Width / 2;

					//　描画
					e.Rc.DrawImage(image_event, 0, 0, image_event.Width, image_event.Height, px, py, image_event.Width, image_event.Height, 100, false);

					if (selectEvent == item)
					{
						//　外枠描画
						e.Rc.DrawRectangle(new OxyRect(px - 1, py - 1, (image_event.Width + 2), (image_event.Height + 2)), OxyColors.Transparent, selectEventColor, 1);
					}

					//　イベントマーカーの情報を記憶する
					if (param.DisplaySet.Event.AnalyzeEvent.Action.EventMarker)
					{
						eventItems.AddEventItem(new Rectangle((int)(px), (int)(py), image_event.Width, image_event.Height), item);
					}
				}
			}
		}

		/// <summary>
		/// フラグを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		private void RedrawFlag(WavePlotModel.PlotPaintEventArgs e)
		{
			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];
			var axis_x = PlotModel.Axes.FirstOrDefault(axis => axis.IsHorizontal());
			if (axis_x == null)
			{
				return;
			}

			// 時間軸
			double pos = axis_x.Transform(param.CursorData.FlagCursor[(int)viewer.GetAbsoluteX(waveNo)]);
			// The flag position is indexed by the axis mode cast to int, so each time-axis mode
			// keeps its own flag; it is hidden when more than one pixel outside the plot area.
			if (pos < PlotModel.PlotArea.Left - 1 || pos > PlotModel.PlotArea.Right + 1)
			{
				return;
			}

			var ic = new ImageConverter();
			var image = new OxyImage((byte[])ic.ConvertTo(Resources.FLAG, typeof(byte[])));
			// The flag shares the event marker row, and its half-width shift centres the image on
			// the flag time.
			double py = PlotModel.PlotArea.Top - 4 - Resources.EVENT.Height;

			//　グラフ描画
			//　境界へ隙間無くくっつける為に調整
			pos -= Resources.FLAG.Width / 2;

			//　描画
			e.Rc.DrawImage(image, 0, 0, image.Width, image.Height, pos, py, image.Width, image.Height, 100, false);
		}

		/// <summary>
		/// カーソルアイテムを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		/// <param name="image">画像</param>
		/// <param name="cursorMode">カーソルモード</param>
		/// <param name="axis_x">X軸</param>
		/// <param name="axis_y">Y軸</param>
		private void RedrawCursorItem(WavePlotModel.PlotPaintEventArgs e, OxyImage image, CursorMode cursorMode, Axis axis_x, Axis axis_y)
		{
			// axisCursor is indexed by the CursorMode value, so the enum order has to match the
			// array layout.
			LineAnnotation cursor = axisCursor[(int)cursorMode];
			// Half the image size is used to centre a handle on its cursor line.
			int di_w = image.Width / 2;
			int di_h = image.Height / 2;
			double px, py;

			switch (cursorMode)
			{
				// X cursor handles sit in the marker row, centred on the cursor's X value.
				case CursorMode.TraceCursor:
				case CursorMode.ACursor:
				case CursorMode.BCursor:

					//　時間軸カーソル
					px = axis_x.Transform(cursor.X);
					py = PlotModel.PlotArea.Top - 4 - Resources.EVENT.Height;
					if (px > PlotModel.PlotArea.Left - di_w || px < PlotModel.PlotArea.Right + di_w)
					{
						px -= di_w;

						// The image is drawn only while its shifted left edge lies within half a
						// width plus 4 pixels of the plot edges; the hit box and tooltip box are
						// recorded in this branch even when the image is not drawn, and toolTipBox
						// keeps only the latest box per cursor mode.
						if ((px > PlotModel.PlotArea.Left - di_w - 4) && (px < PlotModel.PlotArea.Right + di_w + 4))
						{
							e.Rc.DrawImage(image, 0, 0, image.Width, image.Height, px, py, image.Width, image.Height, 100, false);
						}

						//　外枠領域設定
						var box = new Rectangle((int)(px), (int)(py), image.Width, image.Height);

						// マウスオーバー用の領域を設定する
						cursorItems.AddItem(box, cursorMode, cursor);

						// ツールチップ用の領域を設定する
						toolTipBox[cursorMode] = box;
					}
					break;

				// Y cursor handles sit 4 pixels right of the plot area, centred vertically on the
				// cursor's Y value.
				case CursorMode.AyCursor:
				case CursorMode.ByCursor:

					//　縦軸カーソル
					px = PlotModel.PlotArea.Right + 4;
					py = axis_y.Transform(cursor.Y);
					if (py > PlotModel.PlotArea.Top - di_h || py < PlotModel.PlotArea.Bottom + di_h)
					{
						py -= di_h;

						// The image is drawn only while its shifted top edge lies within half a
						// height of the plot edges.
						if ((py > PlotModel.PlotArea.Top - di_h) && (py < PlotModel.PlotArea.Bottom + di_h))
						{
							e.Rc.DrawImage(image, 0, 0, image.Width, image.Height, px, py, image.Width, image.Height, 100, false);
						}

						//　外枠領域設定
						var box = new Rectangle((int)(px), (int)(py), image.Width, image.Height);

						// マウスオーバー用の領域を設定する
						cursorItems.AddItem(new Rectangle((int)(px), (int)(py), image.Width, image.Height), cursorMode, cursor);

						// ツールチップ用の領域を設定する
						toolTipBox[cursorMode] = box;
					}
					break;
			}
		}

		/// <summary>
		/// カーソルを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		private void RedrawCursor(WavePlotModel.PlotPaintEventArgs e)
		{
			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];
			var ic = new ImageConverter();

			var axis_x = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
			// The Y axis belongs to the focus channel; X and Y cursors are checked separately, so
			// Y handles can draw with no horizontal axis.
			var axis_y = AxisDataManagerY.GetAxisByChannelId(param.ChannelData.FocusChannel);

			if (axis_x != null)
			{
				if (param.DisplaySet.Cursor.ABCursor.Display)
				{
					// B is drawn before A, so where the handles overlap, A paints on top.
					RedrawCursorItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.B_X_AXIS_CURSOR_18X, typeof(byte[]))), CursorMode.BCursor, axis_x, axis_y);
					RedrawCursorItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.A_X_AXIS_CURSOR_18X, typeof(byte[]))), CursorMode.ACursor, axis_x, axis_y);
				}
				if (param.DisplaySet.Cursor.TraceCursor.Display)
				{
					RedrawCursorItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.TRACE_CURSOR_18X, typeof(byte[]))), CursorMode.TraceCursor, axis_x, axis_y);
				}
			}

			if (axis_y != null)
			{
				//縦軸カーソル描画
				if (param.DisplaySet.Cursor.HorizontalABCursor.Display)
				{
					// axis_x may be null here, but the Y-cursor branch never reads it.
					RedrawCursorItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.B_Y_AXIS_CURSOR_18X, typeof(byte[]))), CursorMode.ByCursor, axis_x, axis_y);
					RedrawCursorItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.A_Y_AXIS_CURSOR_18X, typeof(byte[]))), CursorMode.AyCursor, axis_x, axis_y);
				}

			}
		}

		/// <summary>
		/// トリガーアイテムを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		/// <param name="image">画像</param>
		/// <param name="cursorMode">カーソルモード</param>
		/// <param name="axis_x">X軸</param>
		/// <param name="axis_y">Y軸</param>
		/// <param name="data">チャンネルメタデータ</param>
		/// <param name="index">トリガー位置</param>
		private void RedrawTriggerItem(WavePlotModel.PlotPaintEventArgs e, OxyImage image, CursorMode cursorMode, Axis axis_x, Axis axis_y, ChannelMetaData data, Int64 index)
		{
			WaveViewerModel viewer = WaveViewerModel.GetInstance();

			//　時間からX位置を求める
			double relativeTime;
			// On a DateTime axis the sample index becomes an absolute time; otherwise it becomes a
			// relative time, with zero at the trigger when this wave is set that way.
			if (viewer.GetAbsoluteX(waveNo) == AxisMode.DateTime)
			{
				// 絶対値時間軸
				relativeTime = data.Index2DateTime(index);
			}
			else
			{
				// 相対値時間軸
				bool isTriggerZero = viewer.GetTimeRelativeZeroPos(waveNo) == TimeRelativeZeroPos.Trigger;
				relativeTime = data.Index2Time(index, isTriggerZero);
			}
			// リレーションカーソルが原点に来る場合は時刻が同じ場合かつ原点と波形表示開始が同時発生のみ表示する
			if (relativeTime == 0)
			{
				// 絶対値の場合は表示しない
				if (viewer.GetAbsoluteX(waveNo) == AxisMode.DateTime)
				{
					// A trigger that maps exactly to zero is hidden on a DateTime axis, and on a
					// relative axis it shows only when the channel meta marks a start trigger and
					// zero is at the trigger.
					return;
				}
				else
				{
					// 相対値時間軸
					bool isTriggerZero = viewer.GetTimeRelativeZeroPos(waveNo) == TimeRelativeZeroPos.Trigger;
					if (((ChannelMeta)data)._Time._Trigger._IsStart && isTriggerZero)
					{
						// 開始トリガの場合は表示する(何もしない) 
					}
					else
					{
						return;
					}
				}
			}
			double px = axis_x.Transform(relativeTime);

			int di_w = image.Width / 2;
			double py = PlotModel.PlotArea.Top - 4 - Resources.EVENT.Height;

			// スケールアウトしてもカーソルは表示されるように修正
			if (px > PlotModel.PlotArea.Left - di_w || px < PlotModel.PlotArea.Right + di_w)
			{
				//　カーソルのおおよその範囲を絞り込む
				String tip = String.Format(Resources.TS_DESC_TOOLTIP_TRIGGER, cursorMode == CursorMode.StartTrigger ? Resources.TS_TXT_COMMON_START : Resources.TS_TXT_COMMON_STOP);
				px -= di_w;

				// As with the cursors, the image is drawn only while its shifted left edge is
				// within half a width of the plot edges.
				if ((px > PlotModel.PlotArea.Left - di_w) && (px < PlotModel.PlotArea.Right + di_w))
				{
					e.Rc.DrawImage(image, 0, 0, image.Width, image.Height, px, py, image.Width, image.Height, 100, false);
				}
				double interval = data.Interval();

				// The second tooltip line is the trigger time, formatted with the channel's own
				// sample interval.
				tip += CommonUtility.CrLfStr + string.Format(Resources.TS_TXT_FORMAT_EVENT_TIME, viewer.GetTimeValue(waveNo, relativeTime, interval, false));
				// ツールチップ用の領域を設定する
				triggerCursorItems.AddItem(
					new Rectangle((int)(px), (int)(py), image.Width, image.Height),
					cursorMode,
					tip);
			}
		}

		/// <summary>
		/// カーソルを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		private void RedrawTrigger(WavePlotModel.PlotPaintEventArgs e)
		{
			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];

			// Trigger hit boxes are rebuilt on every paint, so boxes from an earlier paint never
			// linger.
			triggerCursorItems.Clear();

			var ic = new ImageConverter();
			var axis_x = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
			var axis_y = AxisDataManagerY.GetAxisByChannelId(param.ChannelData.FocusChannel);
			// Triggers need the focus channel's Y axis and an entry for it in the channel
			// dictionary.
			if (axis_y != null && param.ChannelData.ChannelDictionary.ContainsKey(param.ChannelData.FocusChannel))
			{
				WaveObject.ChannelDataObject.ChannelObject data = param.ChannelData.ChannelDictionary[param.ChannelData.FocusChannel];
				// The experiment channel is matched by its meta ID; if none matches, no trigger is
				// drawn.
				ChannelTimeSeriesExperiment chData = viewer.ChannelRepositorys.Channels.Find(x => ((ChannelMeta)((ChannelBase)x).Meta)._Id == param.ChannelData.FocusChannel);
				if (chData == null)
				{
					return;
				}

				// Start and stop use the same TRIGGER image and differ only by cursor mode.
				if (data.StartTrigger.Trigger)
				{
					RedrawTriggerItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.TRIGGER, typeof(byte[]))), CursorMode.StartTrigger, axis_x, axis_y, ((ChannelBase)chData).Meta, data.StartTrigger.ToriggerPosition);
				}
				if (data.StopTrigger.Trigger)
				{
					RedrawTriggerItem(e, new OxyImage((byte[])ic.ConvertTo(Resources.TRIGGER, typeof(byte[]))), CursorMode.StopTrigger, axis_x, axis_y, ((ChannelBase)chData).Meta, data.StopTrigger.ToriggerPosition);
				}
			}
		}

		/// <summary>
		/// 三角形を描画
		/// </summary>
		/// <param name="e">コールバック</param>
		/// <param name="cx">重心位置</param>
		/// <param name="cy">重心位置</param>
		/// <param name="size">サイズ</param>
		private void DrawTriangle(WavePlotModel.PlotPaintEventArgs e, double cx, double cy, double size)
		{
			var list = new List<ScreenPoint>();

			double size_h = size / 2;

			// The points form a right-pointing triangle; for cx 100, cy 50 and size 10 they are
			// (95,45), (95,55) and (105,50).
			list.Add(new ScreenPoint(cx - size_h, cy - size_h));
			list.Add(new ScreenPoint(cx - size_h, cy + size_h));
			list.Add(new ScreenPoint(cx + size_h, cy));
			list.Add(new ScreenPoint(cx - size_h, cy - size_h)); //最終点は始点を指定する

			// Fill and outline are both white.
			e.Rc.DrawPolygon(list, OxyColors.White, OxyColors.White, 1d, null, LineJoin.Miter, false);
		}

		/// <summary>
		/// ロギングナウ矢印再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		private void RedrawLoggingArrow(WavePlotModel.PlotPaintEventArgs e)
		{
			//ロギングナウ中のみ
			if (CommandArg.GetInstance().CommandMode != BRILAVEL.GENNECT.One.TimeSeries.Model.CommandMode.LoggingNow)
			{
				return;
			}
			// While loggingNowUpdate is set, the stored band is reset to an empty rectangle and
			// nothing is drawn.
			if (loggingNowUpdate)
			{
				loggingNowRect = new OxyRect();
				return;
			}

			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];

			var p = PlotModel.PlotArea;

			//領域を設定する
			double loggingRectWidth = p.Width * 0.1;
			// The band covers the right 10% of the plot width at full height; a 500-pixel-wide
			// plot gives a 50-pixel band starting at Right minus 50.
			p = new OxyRect(p.Right - loggingRectWidth, p.Top, loggingRectWidth, p.Height);

			//背景部分(最終追記以降のデータ未取得範囲を表わす)を描画する
			e.Rc.DrawRectangle(p, OxyColor.FromArgb(0xB0, 255, 255, 255), OxyColors.Aqua, 1);

			//三角形を描画する
			double triSize = loggingRectWidth / 5;
			// The triangles share the band's vertical centre, and each is one fifth of the band
			// width, 10 pixels in the example.
			double triPos_y = (p.Top + p.Bottom) / 2;
			for (int i = 0; i < 3; i++)
			{
				// Centres are spaced at quarters of the band width, 12.5, 25 and 37.5 pixels from
				// its left edge when the band is 50 wide.
				var triPos_x = p.Left + loggingRectWidth / (3 + 1) * (i + 1);
				DrawTriangle(e, triPos_x, triPos_y, triSize);
			}

			// The drawn band is kept in loggingNowRect after painting.
			loggingNowRect = p;
		}

		/// <summary>
		/// 波形任意イベント挿入ボタンを再描画
		/// </summary>
		/// <param name="e">コールバック</param>
		private void DrawEdgeRectangle(WavePlotModel.PlotPaintEventArgs e)
		{
			if (mouseOnEdge == MouseOnEdgeType.None)
			{
				return;
			}

			var p = PlotModel.PlotArea;

			// The strips match CheckHitEdge: 5% of the plot height along the bottom, or 5% of the
			// width along the left, so the drawn button covers the area that was hit.
			if (mouseOnEdge == MouseOnEdgeType.Bottom)
			{
				//登録ボタン
				double height = p.Height * 0.05;
				p = new OxyRect(p.Left, p.Bottom - height, p.Width, height);
			}
			else if (mouseOnEdge == MouseOnEdgeType.Left)
			{
				//アラーム登録ボタン
				double width = p.Width * 0.05;
				p = new OxyRect(p.Left, p.Top, width, p.Height);
			}

			e.Rc.DrawRectangle(p, OxyColor.FromArgb(0xB0, 255, 255, 255), OxyColors.Aqua, 1);
		}

		/// <summary>
		/// 波形編集モード表示位置判定
		/// </summary>
		/// <param name="e">マウス状態</param>
		/// <returns>波形編集モードかどうか</returns>
		private MouseOnEdgeType CheckHitEdge(OxyMouseEventArgs e)
		{
			// With no plot view or rendered model there is no plot area to test, so no edge is
			// reported.
			if (PlotModel == null || PlotModel.PlotView == null || PlotModel.PlotView.ActualModel == null)
			{
				return MouseOnEdgeType.None;
			}

			var p = PlotModel.PlotView.ActualModel.PlotArea;

			OxyRect bottomRectValid = p;
			double height_bottom = p.Height * 0.05;
			// For a plot area 400 pixels high, the bottom strip is the lowest 20 pixels across the
			// full width.
			bottomRectValid = new OxyRect(bottomRectValid.Left, p.Bottom - height_bottom, bottomRectValid.Width, height_bottom);

			OxyRect leftRectValid = p;
			double width_left = p.Width * 0.05;
			leftRectValid = new OxyRect(leftRectValid.Left, leftRectValid.Top, width_left, leftRectValid.Height);

			// 任意イベント追加ボタンの判定
			if (bottomRectValid.Contains(e.Position))
			{
				// Bottom is tested first, so the corner where both strips overlap counts as
				// Bottom.
				return MouseOnEdgeType.Bottom;

			}
			// アラームイベント登録ボタンの判定
			if (leftRectValid.Contains(e.Position))
			{
				return MouseOnEdgeType.Left;
			}
			return MouseOnEdgeType.None;
		}


		/// <summary>
		/// 色を取得する
		/// </summary>
		/// <param name="mode">フォーカスモード</param>
		/// <param name="col">設定色</param>
		/// <returns>設定色</returns>
		private OxyColor GetBoldColor(int mode, String col)
		{
			// Mode 0 inverts each RGB channel of the plot background to get an opaque contrasting
			// colour; a white background gives black.
			if (mode == 0)
			{
				var backCol = PlotModel.PlotAreaBackground;
				return OxyColor.FromRgb((byte)(backCol.R ^ 0xff),
					(byte)(backCol.G ^ 0xff), (byte)(backCol.B ^ 0xff));
			}
			else
			{
				// Other modes use the configured colour string, parsed by PlotConverts.GetColor.
				return (PlotConverts.GetColor(col));
			}
		}

		/// <summary>
		/// 幅を取得する
		/// </summary>
		/// <param name="mode">フォーカスモード</param>
		/// <param name="width">設定幅</param>
		/// <returns>設定幅</returns>
		private int GetBoldWidth(int mode, int width)
		{
			// Mode 0 forces a width of 4, whatever width is configured.
			if (mode == 0)
			{
				return 4;
			}
			else
			{
				return width;
			}
		}

		/// <summary>
		/// ツールチップを補正する
		/// </summary>
		/// <param name="point">ポイント</param>
		private void CursorToolTip(OxyPlot.ScreenPoint point)
		{
			// The first tooltip box that contains the mouse, with coordinates truncated to int,
			// decides the tooltip; if none contains it, the tooltip is hidden.
			foreach (var pair in toolTipBox)
			{
				// マウスが枠内にいる場合
				if (pair.Value.Contains((int)point.X, (int)point.Y))
				{
					var viewer = WaveViewerModel.GetInstance();
					var param = viewer.LayoutMeta.Wave[waveNo];
					// The annotation is fetched with the same CursorMode index used when the box
					// was drawn, so the value shown matches the handle under the mouse.
					var cursor = axisCursor[(int)pair.Key];

					string tx = string.Empty;

					switch (pair.Key)
					{
						case CursorMode.TraceCursor:
							{
								tx = Resources.TS_TXT_COMMON_CURSOR_TRACE;
							}
							break;
						case CursorMode.ACursor:
							{
								tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_A;
							}
							break;
						case CursorMode.BCursor:
							{
								tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_B;
							}
							break;
						case CursorMode.AyCursor:
							{
								tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_AH;
							}
							break;
						case CursorMode.ByCursor:
							{
								tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_BH;
							}
							break;
					}

					// The focus channel has to be a key in the channel dictionary for the name
					// lines to be built.
					WaveObject.ChannelDataObject.ChannelObject focus = param.ChannelData.ChannelDictionary[param.ChannelData.FocusChannel];

					if (param.DisplaySet.Cursor.ModelName)
					{
						tx = tx + "\r\n" + focus.MetaInfo.ModelName;
					}

					if (param.DisplaySet.Cursor.ChannelName)
					{
						tx = tx + "\r\n" + focus.MetaInfo.ChannelName;
					}

					if (param.DisplaySet.Cursor.CursorValue)
					{
						// Modes from AyCursor onward in the enum are Y cursors and show a Y value;
						// the rest show a time formatted with the viewer's minimum interval.
						if (pair.Key >= CursorMode.AyCursor)
						{
							tx = tx + "\r\n" + viewer.GetAxisYValue(waveNo, param.ChannelData.FocusChannel, cursor.Y, true);
						}
						else
						{
							double interval = viewer.MinInterval;
							tx = tx + "\r\n" + viewer.GetTimeValue(waveNo, cursor.X, interval, true);
						}
					}

					// The tooltip opens 16 pixels right of and below the mouse and stays for
					// TOOLTIP_TIME.
					toolTip.Show(tx, PlotModel.PlotView as Control, (int)point.X + 16, (int)point.Y + 16, TOOLTIP_TIME);

					return;
				}
			}

			toolTip.Hide(PlotModel.PlotView as Control);
		}

		/// <summary>
		/// カーソル用ツールチップを補正する
		/// </summary>
		/// <param name="point">座標</param>
		/// <param name="line">ライン情報</param>
		private void CursorToolTip(ScreenPoint point, LineAnnotation line)
		{
			var viewer = WaveViewerModel.GetInstance();
			var param = viewer.LayoutMeta.Wave[waveNo];
			// The cursor mode is read from the "CursorMode" entry of the annotation's Tag
			// dictionary.
			var mode = (CursorMode)(line.Tag as Dictionary<string, object>)["CursorMode"];

			string tx = string.Empty;

			switch (mode)
			{
				case CursorMode.TraceCursor:
					{
						// Each cursor type shows its line tooltip only while its PlotAreaDisplay
						// setting is on.
						if (!param.DisplaySet.Cursor.TraceCursor.PlotAreaDisplay) { return; }
						tx = Resources.TS_TXT_COMMON_CURSOR_TRACE;
					}
					break;
				case CursorMode.ACursor:
					{
						if (!param.DisplaySet.Cursor.ABCursor.PlotAreaDisplay) { return; }
						tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_A;
					}
					break;
				case CursorMode.BCursor:
					{
						if (!param.DisplaySet.Cursor.ABCursor.PlotAreaDisplay) { return; }
						tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_B;
					}
					break;
				case CursorMode.AyCursor:
					{
						if (!param.DisplaySet.Cursor.HorizontalABCursor.PlotAreaDisplay) { return; }
						tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_AH;
					}
					break;
				case CursorMode.ByCursor:
					{
						if (!param.DisplaySet.Cursor.HorizontalABCursor.PlotAreaDisplay) { return; }
						tx = Resources.TS_TXT_COMMON_CURSOR_TRACE_BH;
					}
					break;
				default:
					// Other modes, such as triggers, get no line tooltip.
					return;
			}

			WaveObject.ChannelDataObject.ChannelObject focus = param.ChannelData.ChannelDictionary[param.ChannelData.FocusChannel];

			if (param.DisplaySet.Cursor.ModelName)
			{
				tx = tx + "\r\n" + focus.MetaInfo.ModelName;
			}

			if (param.DisplaySet.Cursor.ChannelName)
			{
				tx = tx + "\r\n" + focus.MetaInfo.ChannelName;
			}

			if (param.DisplaySet.Cursor.CursorValue)
			{
				// As in the handle tooltip, Y cursors show a Y value and X cursors show a time.
				if (mode >= CursorMode.AyCursor)
				{
					tx = tx + "\r\n" + viewer.GetAxisYValue(waveNo, param.ChannelData.FocusChannel, line.Y, true);
				}
				else
				{
					double interval = viewer.MinInterval;
					tx = tx + "\r\n" + viewer.GetTimeValue(waveNo, line.X, interval, true);
				}
			}

			toolTip.Show(tx, PlotModel.PlotView as Control, (int)point.X + 16, (int)point.Y + 16, TOOLTIP_TIME);
		}

		/// <summary>
		/// スクリーン座標を比較し一定誤差で判定する
		/// </summary>
		/// <param name="p1">座標1</param>
		/// <param name="p2">座標2</param>
		/// <param name="delta">誤差</param>
		/// <returns></returns>
		private bool IsMatchScreenPoint(ScreenPoint p1, ScreenPoint p2, double delta)
		{
			bool ret = false;
			// A negative tolerance is flipped, so the sign of delta does not matter.
			if (delta < 0d)
			{
				delta = -delta;
			}
			// The match is an inclusive square window; for p1 (10,10) and delta 2, p2 matches when
			// both coordinates lie in 8 to 12.
			if ((p2.X >= p1.X - delta) && (p2.X <= p1.X + delta) && (p2.Y >= p1.Y - delta) && (p2.Y <= p1.Y + delta))
			{
				ret = true;
			}
			return ret;
		}
	}
}
