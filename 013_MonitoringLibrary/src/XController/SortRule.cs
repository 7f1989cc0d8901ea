/*
 * Comparers that sort strings or dates in descending order.
 */
using System;
using System.Collections.Generic;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// ソート用の比較機能をサポートするクラスです。
    /// (String版)
    /// </summary>
    public sealed class SortRule_String : IComparer<String>
    {
        #region "メソッド"
        public int Compare(String dt1, String dt2)
        {
            // Swapping the arguments reverses the natural ordering, so later values sort first.
            return dt2.CompareTo(dt1);
        }
        #endregion
    }

    /// <summary>
    /// ソート用の比較機能をサポートするクラスです。
    /// (DateTime版)
    /// </summary>
    public sealed class SortRule_DateTime : IComparer<DateTime>
    {
        #region "メソッド"
        public int Compare(DateTime dt1, DateTime dt2)
        {
            return dt2.CompareTo(dt1);
        }
        #endregion
    }
}
