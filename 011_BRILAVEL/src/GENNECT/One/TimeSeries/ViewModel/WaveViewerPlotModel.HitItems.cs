/*
 * Provides hit-testing for the plot: event markers, cursor lines and trigger cursors are each
 * stored with the screen rectangle they occupy, and a mouse point is later checked against those
 * rectangles to find what lies under it. EventItems and CursorItems keep lists of item objects
 * that each test containment with Rectangle.Contains, while TriggerCursorItems keeps one rectangle
 * and time text per cursor mode. EventItem also builds tooltip text for its event from the display
 * settings of a given wave, read through the WaveViewerModel singleton, so the wave number must
 * index a wave in the layout.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using OxyPlot;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using OxyPlot.Axes;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using OxyPlot.Annotations;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>
    /// WaveViewerPlotModel
    /// </summary>
    public partial class WaveViewerPlotModel
    {
        private partial class EventItems
        {
            /// <summary>
            /// Appends without any check, so overlapping or repeated areas are all kept.
            /// </summary>
            public void AddEventItem(Rectangle rc, EventBase eventBase)
            {
                eventItems.Add(new EventItem() { EventArea = rc, EventData = eventBase });
            }

            /// <summary>
            /// True as soon as any stored area contains the point; an empty collection gives false.
            /// </summary>
            public bool IsInside(Point point)
            {
                foreach (EventItem item in eventItems)
                {
                    if (item.IsInside(point))
                        return true;
                }
                return false;

            }
            /// <summary>
            /// Scans in insertion order, so where areas overlap the first-added event wins, unlike
            /// CursorItems, which scans from the end; returns null when nothing is hit, so callers
            /// must check.
            /// </summary>
            public EventItem GetEventBase(Point point)
            {
                foreach (EventItem item in eventItems)
                {
                    if (item.IsInside(point))
                        return item;
                }
                return null;
            }
        }

        /// <summary>
        /// Pairs an event with the rectangle it was drawn in.
        /// </summary>
        private class EventItem
        {
            public Rectangle EventArea { get; set; }
            public EventBase EventData { get; set; }

            public bool IsInside(Point point)
            {
                // Rectangle.Contains includes the left and top edges but excludes the right and
                // bottom, so an area at X=0 with width 10 is hit for X 0 through 9.
                return this.EventArea.Contains(point);
            }
            /// <summary>
            /// Builds the text one line per enabled display item, each a formatted resource string
            /// followed by CrLf; with every item switched off the result is an empty string.
            /// </summary>
            public string GetToolTipText(int waveNo)
            {
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Constant.AxisMode xMode = model.GetAbsoluteX(waveNo);

                Constant.TimeRelativeZeroPos timeRelativeZeroPos = model.GetTimeRelativeZeroPos(waveNo);

                string formatedStr = string.Empty;
                // The position depends on the wave's x-axis mode and relative-zero setting, and
                // feeds only the time line.
                double position = model.GetEventPosition(xMode, this.EventData, timeRelativeZeroPos);
                if (EventData.TypeEvent == EventType.Analysis)
                {
                    LayoutMeta.WaveObject waveObj = model.LayoutMeta.Wave[waveNo];
                    // Assumes an event typed as Analysis is an AnalysisEvent, since its Condition
                    // and ChannelId are read below without a null check.
                    AnalysisEvent analysisDataPointEvent = this.EventData as AnalysisEvent;
                    //イベント一覧表
                    //時刻
                    if (waveObj.DisplaySet.Event.AnalyzeEvent.DisplayItem.Time)
                    {
                        double eventPos = model.GetEventInterval(EventData);
                        // The time text is built here and then wrapped in the time format by
                        // reassignment, which is correct only because the time line comes first
                        // while the string is still empty.
                        formatedStr += model.GetTimeValue(waveNo, position, eventPos);

                        //イベント一覧表
                        formatedStr = string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_TIME, formatedStr);
                        formatedStr += CommonUtility.CrLfStr;
                    }
                    //解析条件
                    if (waveObj.DisplaySet.Event.AnalyzeEvent.DisplayItem.AnalyzeType)
                    {
                        //イベント一覧表
                        formatedStr += string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_ANALYSIS, analysisConditionType[analysisDataPointEvent.Condition.ConditionType]);
                        formatedStr += CommonUtility.CrLfStr;
                    }
                    //閾値 
                    if (waveObj.DisplaySet.Event.AnalyzeEvent.DisplayItem.Threshold)
                    {
                        // Only Level conditions have a threshold to show; for other condition
                        // types nothing is added even when the item is enabled.
                        if (analysisDataPointEvent.Condition.ConditionType == AnalysisConditionType.Level)
                        {
                            // The level value is shown converted with the condition's own unit.
                            AnalysisConditionLevel levelMode = analysisDataPointEvent.Condition as AnalysisConditionLevel;
                            //イベント一覧表
                            formatedStr += string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_LEVEL_MARGIN, model.GetUnitValue(levelMode.Level, levelMode.Unit));
                            formatedStr += CommonUtility.CrLfStr;
                        }
                    }
                    //機器名
                    if (waveObj.DisplaySet.Event.AnalyzeEvent.DisplayItem.MeasuringMachineName)
                    {
                        // Finds the channel by id in the repository; when none matches, the
                        // instrument line is left out.
                        ChannelTimeSeriesExperiment channelObj = model.ChannelRepositorys.Channels.Find(x => x.Meta._Id == analysisDataPointEvent.ChannelId);

                        if (channelObj != null)
                        {
                            //イベント一覧表
                            formatedStr += string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_MODEL, channelObj.Meta._Instrument._Name);
                            formatedStr += CommonUtility.CrLfStr;
                        }
                    }
                    //チャンネル名
                    if (waveObj.DisplaySet.Event.AnalyzeEvent.DisplayItem.ChannelDisplayName)
                    {
                        // The channel id must be a key of the wave's channel dictionary, since the
                        // indexer throws for a missing key; the null check covers only a stored
                        // null value.
                        LayoutMeta.WaveObject.ChannelDataObject.ChannelObject channelObj = waveObj.ChannelData.ChannelDictionary[analysisDataPointEvent.ChannelId];

                        if (channelObj != null)
                        {
                            //イベント一覧表
                            formatedStr += string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_CHANNEL, channelObj.MetaInfo.ChannelName);
                            formatedStr += CommonUtility.CrLfStr;
                        }
                    }
                    //コメント
                    if (waveObj.DisplaySet.Event.AnalyzeEvent.DisplayItem.Comment)
                    {
                        //イベント一覧表
                        formatedStr += string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_COMMENT, this.EventData.Comment);
                        formatedStr += CommonUtility.CrLfStr;
                    }
                }
                else
                {
                    //表示設定 イベント表示非表示設定(任意イベント)
                    LayoutMeta.WaveObject waveObj = model.LayoutMeta.Wave[waveNo];
                    //イベント一覧表
                    //時刻
                    if (waveObj.DisplaySet.Event.AnyEvent.DisplayItem.Time)
                    {
                        // Arbitrary events use the same time formatting as analysis events but
                        // take their switches from the AnyEvent settings.
                        double eventPos = model.GetEventInterval(EventData);
                        formatedStr += model.GetTimeValue(waveNo, position, eventPos);

                        //イベント一覧表
                        formatedStr = string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_TIME, formatedStr);
                        formatedStr += CommonUtility.CrLfStr;
                    }
                    //コメント
                    if (waveObj.DisplaySet.Event.AnyEvent.DisplayItem.Comment)
                    {
                        //イベント一覧表
                        formatedStr += string.Format(Properties.Resources.TS_TXT_FORMAT_EVENT_COMMENT, this.EventData.Comment);
                        formatedStr += CommonUtility.CrLfStr;
                    }
                }

                return formatedStr;
            }


            /// <summary>
            /// Icon per event type; only Arbitral and Analysis have entries, so indexing with any
            /// other type throws.
            /// </summary>
            private static Dictionary<EventType, Image> eventTypeImage = new Dictionary<EventType, Image>()
        {
            { EventType.Arbitral,Properties.Resources.EVENT  },
            { EventType.Analysis ,Properties.Resources.ANALYSIS },
        };

            private static Dictionary<EventType, string> eventTypeString = new Dictionary<EventType, string>()
        {
            { EventType.Arbitral,Properties.Resources.TS_TXT_COMMON_EVENT_ARBITRAL },
            { EventType.Analysis ,Properties.Resources.TS_TXT_COMMON_EVENT_ANALYZE },
        };

            /// <summary>
            /// Label for each analysis condition type, used for the analysis line in the tooltip; a
            /// type missing here would make that lookup throw KeyNotFoundException.
            /// </summary>
            private static Dictionary<AnalysisConditionType, string> analysisConditionType = new Dictionary<AnalysisConditionType, string>()
        {
            { AnalysisConditionType.Time,Properties.Resources.TS_TXT_COMMON_TIME_SELECT},
            { AnalysisConditionType.Level,Properties.Resources.TS_TXT_COMMON_LEVEL },
            { AnalysisConditionType.MaxPosition,Properties.Resources.TS_TXT_COMMON_MAX_POS },
            { AnalysisConditionType.MinPosition,Properties.Resources.TS_TXT_COMMON_MIN_POS },
            { AnalysisConditionType.MaxPositionLocal,Properties.Resources.TS_TXT_COMMON_LOCAL_MAX_POS },
            { AnalysisConditionType.MinPositionLocal,Properties.Resources.TS_TXT_COMMON_LOCAL_MIN_POS},
            { AnalysisConditionType.Window,Properties.Resources.TS_TXT_COMMON_WINDOW },
            { AnalysisConditionType.Variation,Properties.Resources.TS_TXT_COMMON_VARIATION },
        };

            /// <summary>
            /// Labels for rising and falling slope directions.
            /// </summary>
            private static Dictionary<SlopUpDown, string> slopUpDown = new Dictionary<SlopUpDown, string>()
        {
            {SlopUpDown.Up,Properties.Resources.TS_TXT_COMMON_UP },
            {SlopUpDown.Down,Properties.Resources.TS_TXT_COMMON_DOWN },
        };

            /// <summary>
            /// Window direction labels are fixed text rather than resources.
            /// </summary>
            private static Dictionary<WindowInOut, string> windowInOut = new Dictionary<WindowInOut, string>()
        {
            {WindowInOut.In,"IN" },
            {WindowInOut.Out,"OUT" },
        };
            /// <summary>
            /// Labels for increase and decrease variation directions.
            /// </summary>
            private static Dictionary<VariationUpDown, string> variationUpDown = new Dictionary<VariationUpDown, string>()
        {
            {VariationUpDown.Increase,Properties.Resources.TS_TXT_COMMON_INCREASE},
            {VariationUpDown.Decrease,Properties.Resources.TS_TXT_COMMON_DECREASE},
        };
        }

        /// <summary>
        /// Stores cursor hit areas with the annotation line each belongs to, so a hit can reach the
        /// drawn line.
        /// </summary>
        private class CursorItems
        {
            private List<CursorItem> cursorItems = new List<CursorItem>();

            public void Clear()
            {
                cursorItems.Clear();
            }
            /// <summary>
            /// The annotation is kept by reference so a caller that gets this item back works on
            /// the line shown on the plot.
            /// </summary>
            public void AddItem(Rectangle rc, CursorMode cursorMode, LineAnnotation lineAnnotation)
            {
                cursorItems.Add(new CursorItem() { Mode = cursorMode, CursorArea = rc, LineAnnotation = lineAnnotation });
            }

            public bool IsInside(Point point)
            {
                // Scans from the end so that, where areas overlap, the most recently added cursor
                // is found first.
                for (int i = cursorItems.Count - 1; i >= 0; i--)
                {
                    if (cursorItems[i].IsInside(point))
                        return true;
                }
                return false;

            }
            /// <summary>
            /// Same reverse order as IsInside, returning the topmost item or null when nothing is
            /// hit.
            /// </summary>
            public CursorItem GetItem(Point point)
            {
                for (int i = cursorItems.Count - 1; i >= 0; i--)
                {
                    if (cursorItems[i].IsInside(point))
                        return cursorItems[i];
                }
                return null;
            }
        }

        /// <summary>
        /// One cursor's mode, hit rectangle and annotation line.
        /// </summary>
        private class CursorItem
        {
            public CursorMode Mode { get; set; }
            public Rectangle CursorArea { get; set; }
            public LineAnnotation LineAnnotation { get; set; }
            public bool IsInside(Point point)
            {
                return this.CursorArea.Contains(point);
            }
        }

        private class TriggerCursorItems
        {
            /// <summary>
            /// Each value is an object array of the form [Rectangle, string time text]; keying by
            /// mode allows at most one trigger area per mode.
            /// </summary>
            private Dictionary<CursorMode, object> items = new Dictionary<CursorMode, object>();
            public void Clear()
            {
                items.Clear();
            }
            public void AddItem(Rectangle rc, CursorMode cursorMode, string time_value)
            {
                // Indexer assignment replaces an existing entry for the same mode, where Add would
                // throw.
                items[cursorMode] = new object[] { rc, time_value };
            }
           
            /// <summary>
            /// Returns the time text of a trigger area containing the point, or an empty string
            /// when none does; Dictionary does not specify enumeration order, so overlapping areas
            /// have no guaranteed winner.
            /// </summary>
            public string IsTrigger(Point point)
            {
                foreach (KeyValuePair<CursorMode, object> v in items)
                {
                    object[] value = v.Value as object[];
                    // Relies on the layout written by AddItem, with the rectangle at index 0 and
                    // the text at index 1.
                    if (((Rectangle)value[0]).Contains(point))
                    {
                        return value[1] as string;
                    }

                }
                return string.Empty;

            }



        }

    }
}
