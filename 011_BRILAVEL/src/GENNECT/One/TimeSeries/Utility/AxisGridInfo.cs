/*
 * Works out the vertical grid of a graph axis. From the current upper and lower values in
 * m_GridInfo, it picks a rounded step per grid line, widens the bounds outward to whole steps, and
 * derives the grid count and pixels per grid. GetGridNumGridVal drives the calculation: ecvt gives
 * the leading digit of the span for a first step estimate, MakeJustGridDivVal snaps that step to a
 * neater value, and the bounds are then fitted by the signs of the input range. Callers set
 * m_GridInfo.fUpperVal, fLowerVal and iGrhH before the call, then read fUpperVal, fLowerVal,
 * iGridNum, dGridVal and iPixPerGrid afterwards. m_bIsUserRange and m_bIsHarmDeg steer the
 * fitting; the latter replaces the snapped step with 45 and the count with eight before the bounds
 * are fitted.
 */
using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility
{
    /// <summary>
    /// 軸グリッド情報を保持するクラス.
    /// </summary>
    public class AxisGridInfo
    {
        private const Int32 GRH_GRID_PIXEL_MINIMUM = 15;

        private const Boolean FOREVER              = true;

        private const Int32 N_XD_RANGE             = 2;

        /// <summary>
        /// XD_RANGE_LOWER and XD_RANGE_UPPER index the two-element max/min arrays, so slot 0 holds
        /// the lower value and slot 1 the upper.
        /// </summary>
        private const Int32 XD_RANGE_LOWER         = 0;

        private const Int32 XD_RANGE_UPPER         = 1;

        private const Int32 GRID_MAX_MIN_NUM       = 3;

        private const Int32 GRID_MAX_MIN_DEF_VALUE = 1;

        private const Int32 MAX_DECIMAL            = 12;

        private const Int32 MINIMUM_GRID_NUM       = 3;

        private const Int32 MAXIMUM_GRID_NUM       = 10;

        /// <summary>
        /// ユーザー設定がMAX,MINに対して.
        /// </summary>
        public Boolean m_bIsUserRange;

        /// <summary>
        /// ユーザー設定MAX,MIN.
        /// </summary>
        public Single[,] m_fRangeMaxMin = new Single[GRID_MAX_MIN_NUM, N_XD_RANGE];

        /// <summary>
        /// グリッド情報.
        /// </summary>
        public GridInfo m_GridInfo;

        /// <summary>
        /// 現在の各軸のMAX.MIN.
        /// </summary>
        public Single[] m_JustMaxMinVal = new Single[N_XD_RANGE];

        /// <summary>
        /// 現在の対象軸.
        /// </summary>
        public UInt32 m_uiAxis;

        /// <summary>
        /// true=高調波群位相角解析データ.
        /// </summary>
        public Boolean m_bIsHarmDeg;




        /// <summary>
        /// このプロジェクトは、位相角グラフをもっていますが、オリジナルは平文をもっていましたので、新たに追加しました.
        /// 識別するのにtrue/falseをもちました
        /// </summary>
        public Boolean m_bIsPhasePw;

        /// <summary>
        /// 軸のMax,Minマニュアル設定ありか.
        /// </summary>
        public Boolean m_bRdyManualMaxMin;

        /// <summary>
        /// 前データ種別.
        /// </summary>
        public Byte m_ucPreDataKind;

        /// <summary>
        /// マニュアル設定されたMax,Min.
        /// </summary>
        public Single[] m_fManualMaxMin = new Single[N_XD_RANGE];

        /// <summary>
        /// Starts every range at 0 to 1 with one grid and marks the grid as not yet available.
        /// m_GridInfo is a struct field rather than a property, so its members are set in place on
        /// this instance's own copy.
        /// </summary>
        public AxisGridInfo()
        {
            m_bIsUserRange     = false;
            m_bIsHarmDeg       = false;
            m_bIsPhasePw       = false;
            m_bRdyManualMaxMin = false;

            m_JustMaxMinVal[XD_RANGE_UPPER] = 1.0f;
            m_JustMaxMinVal[XD_RANGE_LOWER] = 0.0f;

            m_fManualMaxMin[XD_RANGE_UPPER] = 1.0f;
            m_fManualMaxMin[XD_RANGE_LOWER] = 0.0f;

            // All three rows of m_fRangeMaxMin start at 0 to 1.
            for (int i = 0; i < GRID_MAX_MIN_NUM; i++)
            {
                m_fRangeMaxMin[i, XD_RANGE_UPPER] = 1.0f;
                m_fRangeMaxMin[i, XD_RANGE_LOWER] = 0.0f;
            }

            m_GridInfo.fUpperVal       = 1.0f;
            m_GridInfo.fLowerVal       = 0.0f;
            m_GridInfo.bMinZero        = true;
            m_GridInfo.iGrhH           = 1;
            m_GridInfo.iGridNum        = 1;
            m_GridInfo.dGridVal        = 1;
            m_GridInfo.iPixPerGrid     = 1;
            m_GridInfo.bAvailable      = false;
            m_GridInfo.iZeroGrid       = 1;
            m_GridInfo.bIsPFEnb        = false;
            m_GridInfo.fInitVal        = 0.0f;
        }

        private Boolean IsEqualMaxMin(ref Single fUpper, ref Single fLower, UInt32 uiAxis)
        {
            if (((m_JustMaxMinVal[XD_RANGE_UPPER] == fUpper) &&
                (m_JustMaxMinVal[XD_RANGE_LOWER] == fLower)) || !m_bIsUserRange)
            {
                fUpper = m_fRangeMaxMin[XD_RANGE_UPPER, XD_RANGE_UPPER];
                fLower = m_fRangeMaxMin[XD_RANGE_UPPER, XD_RANGE_LOWER];
                return true;
            }

            if (m_GridInfo.bIsPFEnb)
            {
                if (fUpper == 2.0f && fLower == 0.0f)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }

            if (m_bIsHarmDeg)
            {
                if (fUpper == 180f && fLower == -180f)
                {
                    fUpper = m_fRangeMaxMin[XD_RANGE_UPPER, XD_RANGE_UPPER];
                    fLower = m_fRangeMaxMin[XD_RANGE_UPPER, XD_RANGE_LOWER];
                    return true;
                }

                return false;
            }

            return false;
        }

        /// <summary>
        /// Returns the first count significant digits of |value| as an integer, with dec set to the
        /// number of integer digits of the rounded absolute value and sign set to 1 for negatives.
        /// For 37 with count 1, rounding gives 37, so dec is 2 and the result is Round(3.7) = 4;
        /// for 0.37, dec is 0 and the result is again Round(3.7) = 4. Math.Round rounds halves to
        /// even, so 25 yields 2, not 3.
        /// </summary>
        private Int64 ecvt(Double value, Int32 count, out Int32 dec, out Int32 sign)
        {
            Int64 ret;
            ret = (Int64)Math.Round(Math.Abs(value));
            sign = value < 0 ? 1 : 0;
            dec = 0;
            while (ret > 0)
            {
                ret /= 10;
                dec++;
            }

            if (dec == 0)
            {
                ret = (Int64)Math.Round(Math.Abs(value) * Math.Pow(10, count));
            }
            else
            {
                ret = (Int64)Math.Round(Math.Abs(value) / Math.Pow(10, dec - count));
            }

            return ret;
        }

        /// <summary>
        /// Splits val into its whole part, truncated toward zero by the Int64 cast, and returns the
        /// remaining fraction; -2.75 gives num = -2 and returns -0.75.
        /// </summary>
        private Double modf(Double val, out Double num)
        {
            num = (Int64)val;
            return val - num;
        }

        /// <summary>
        /// Snaps a raw step by the last digit of its integer part. A last digit of 0 or 5 is kept,
        /// so steps below 1 stay as they are. An integer part of 2 is kept, and one of 1 becomes
        /// 1.5 or 2. Any other step is raised so its last digit reaches 5 or 10, e.g. 8 becomes 10
        /// and 12 becomes 15. After raising, one grid is dropped from m_GridInfo.iGridNum when
        /// count times step overshoots the span dGap by more than a step: step 8, 5 grids and span
        /// 37 give step 10, and 50 - 37 = 13 &gt; 10 leaves 4 grids.
        /// </summary>
        private Double MakeJustGridDivVal(Double dDiv, Double dGap, Boolean bIsEqualUser, UInt32 uiAxis)
        {
            Double dTemp;
            Int32 reminder;
            Double decimalpart = modf(dDiv, out dTemp);
            // The fraction is kept in decimalpart for the 1.x case, while only the integer part's
            // last digit chooses the branch.
            Int32 iTemp = (Int32)dTemp;
            reminder = iTemp % 10;
            switch (reminder)
            {
                case 0:
                case 5:
                    break;
                default:
                    if (iTemp != 1)
                    {
                        if (!((reminder == 2) && (iTemp == 2)))
                        {
                            Double dCnt;
                            if (reminder < 5)
                            {
                                dCnt = 5 - reminder;
                            }
                            else
                            {
                                dCnt = 10 - reminder;
                            }

                            dDiv += dCnt;
                            if ((dDiv * m_GridInfo.iGridNum - dGap) > dDiv)
                            {
                                m_GridInfo.iGridNum--;
                            }
                        }
                    }
                    else
                    {
                        // Steps from 1.0 to 1.49 become 1.5, and steps from 1.5 to 1.99 become 2.
                        Int32 iTemp2 = (Int32)dDiv;
                        if (decimalpart < 0.5)
                        {
                            decimalpart = 0.5;
                        }
                        else
                        {
                            decimalpart = 0;
                            iTemp2++;
                        }

                        dDiv = iTemp2 + decimalpart;
                    }

                    break;
            }

            // For harmonic phase data the step is fixed at 45 with eight grids, covering a
            // 360-unit span.
            if (m_bIsHarmDeg && (!m_bIsUserRange || bIsEqualUser))
            {
                dDiv                 = 45;
                m_GridInfo.iGridNum = 8;
            }

            return dDiv;
        }

        /// <summary>
        /// Returns true once step, bounds and pixel spacing are stored. Returns false when the span
        /// is too small for a step estimate or the signs of the bounds match no fitting case; on
        /// false, iPixPerGrid is not recomputed.
        /// </summary>
        public Boolean GetGridNumGridVal(UInt32 uiAxis = 0)
        {
            Boolean   bIsEqual = false;
            Single   fRange  = 1.0f;

            Double  dDelta;
            Int32   decpoint, sign;
            Double  dReal;
            Int32   iTemp;
            Single  fMax, fMin;
            Boolean bIsHarm = false;

            if (fRange < 1.0f)
            {
                fRange = 1.0f; /* 強制1:1表示 */
            }

            // A range collapsed at zero is widened to -0.5 to 0.5 so the span is not zero.
            if ((m_GridInfo.fUpperVal == 0.0f) && (m_GridInfo.fLowerVal == 0.0f))
            {
                m_GridInfo.fUpperVal += 1.0f / fRange / 2.0f;
                m_GridInfo.fLowerVal -= 1.0f / fRange / 2.0f;
            }

            /* 最大値,最小値はそのままで */
            fMax = m_GridInfo.fUpperVal;
            fMin = m_GridInfo.fLowerVal;

            Boolean bIsEqualUser = true;

            if (fMin != 0)
            {
                m_GridInfo.bMinZero = false;
            }
            else
            {
                m_GridInfo.bMinZero = true; /* minが0のとき */
            }

            dDelta = fMax - fMin;

            // ecvt yields the rounded leading digit of the span and its integer digit count; dReal
            // becomes twice that digit times 10^(decpoint-2) as a first step estimate. For span 37
            // the digit is 4 with decpoint 2, so dReal = 10 × 4 / 10 × 2 = 8, and the ceiling of
            // 37 / 8 gives 5 grids.
            iTemp = (Int32)ecvt(dDelta, 1, out decpoint, out sign);

            /* 桁 設定する値は4倍 dTemp=500,000とかの値になってくる.*/
            dReal = Math.Pow(10, decpoint - 1);

            dReal *= iTemp;

            dReal /= 10;

            dReal *= N_XD_RANGE;

            Int32 delta;
            Boolean bIsSegment;

            // A zero estimate means the leading digit rounded to zero, as for a span of 0.03 or
            // equal upper and lower values. For a span between 0 and 1, the first significant
            // digit is stored as dGridVal (0.03 is scaled to 3 and back to 0.03), and the call
            // fails without touching the bounds.
            if (dReal == 0)
            {
                /*値が小さい */
                if ((dDelta < 1) && (dDelta != 0))
                {
                    Int32 i = 0;
                    Double dDelta2 = dDelta;
                    while (dDelta2 < 1)
                    {
                        dDelta2 *= 10;
                        i++;
                    }

                    dDelta = Math.Pow(10, -i) * Math.Truncate(dDelta2);
                    m_GridInfo.dGridVal = dDelta;
                }

                return false; /* 4つにわかれない(Alaram Error) */
            }
            else
            {
                m_GridInfo.iGridNum = (Int32)Math.Ceiling(dDelta / dReal);
            }

            delta             = 0;
            // Spans below 1 are scaled by 10^(|decpoint|+2) so snapping works on whole numbers.
            // For span 0.37 the estimate 0.08 becomes 8 and the span becomes 37; after snapping,
            // the step 10 is scaled back to 0.1.
            if (decpoint <= 0)
            {
                delta = Math.Abs(decpoint) + 2;

                dReal *= Math.Pow(10, delta);
                dDelta *= Math.Pow(10, delta);
            }

            bIsSegment = false;
            // An estimate still under 1, such as 0.6 for a span of 3, is raised tenfold for
            // snapping and divided back afterwards.
            if ((Single)dReal < 1.0f)
            {
                bIsSegment = true;
                dReal *= 10;
            }

            if (!m_bIsUserRange || bIsEqualUser)
            {
                // Scaling is undone after snapping, the power of ten first and then the tenfold
                // factor.
                dReal = MakeJustGridDivVal(dReal, dDelta, bIsEqualUser, uiAxis);
                if (decpoint <= 0)
                {
                    delta = -delta;
                    dReal *= Math.Pow(10, delta);
                    dDelta *= Math.Pow(10, delta);
                }

                if (bIsSegment)
                {
                    dReal /= 10;
                }

                // With a zero lower value, the top becomes step × count, plus one more step when
                // that leaves under half a step above the data. For 37 with step 10 and 4 grids,
                // the top 40 is below 42, so it becomes 50 with 5 grids.
                if ((fMax > 0) && (fMin == 0))
                {
                    m_GridInfo.fUpperVal = (Single)dReal * m_GridInfo.iGridNum;
                    if ((m_GridInfo.fUpperVal < (fMax + (Single)(dReal * 0.5))) && (!bIsHarm))
                    {
                        m_GridInfo.fUpperVal += (Single)dReal;
                        m_GridInfo.iGridNum += 1;
                    }
                }
                else if ((fMax == 0) && (fMin < 0))
                {
                    // Mirror of the case above for data that ends at zero from below.
                    m_GridInfo.fLowerVal = -(Single)dReal * m_GridInfo.iGridNum;
                    if (m_GridInfo.fLowerVal > (fMin - (Single)(dReal * 0.5)))
                    {
                        m_GridInfo.fLowerVal -= (Single)dReal;
                        m_GridInfo.iGridNum += 1;
                    }
                }
                else if ((fMax > 0) && (fMin < 0))
                {
                    // For a range across zero, each bound is pushed out to the next whole step: 30
                    // to -12 with step 10 gives 30 to -20 and 3 + 2 = 5 grids. Phase data with
                    // m_bIsHarmDeg set keeps its input bounds and only the step and count found
                    // earlier.
                    if (!m_bIsHarmDeg)
                    {
                        Double dMax, dMin;
                        Int32 iMax, iMin;

                        if (dReal != 0)
                        {
                            dMax = fMax / dReal;
                            iMax = (Int32)dMax;
                        }
                        else
                        {
                            iMax = 1;
                        }

                        if (dReal != 0)
                        {
                            dMin = fMin / dReal;
                            iMin = (Int32)dMin;
                        }
                        else
                        {
                            iMin = -1;
                        }

                        if (fMax > (Single)dReal * iMax)
                        {
                            iMax++;
                        }

                        if (fMin < (Single)dReal * iMin)
                        {
                            iMin--;
                        }

                        if (bIsEqual)
                        {
                            if (iMax < Math.Abs(iMin))
                            {
                                iMax = Math.Abs(iMin);
                            }
                            else
                            {
                                iMin = -iMax;
                            }
                        }

                        m_GridInfo.fUpperVal = (Single)dReal * iMax;
                        m_GridInfo.fLowerVal = (Single)dReal * iMin;
                        m_GridInfo.iGridNum   = iMax + Math.Abs(iMin);
                    }
                }
                else if ((fMax > 0) && (fMin > 0))
                {
                    // For positive data, the top is one step above the truncated multiple of fMax
                    // and the bottom is the truncated multiple of fMin: 37 to 12 with step 5 gives
                    // 40 to 10 and 6 grids. If the two multiples coincide, the top moves up one
                    // more step and a single grid is recorded.
                    Double dMax, dMin;
                    Int32 iMax, iMin;

                    if (dReal != 0)
                    {
                        dMax = fMax / dReal;
                    }
                    else
                    {
                        dMax = 1;
                    }

                    iMax = (Int32)dMax;
                    iMax++;
                    if (dReal != 0)
                    {
                        dMin = fMin / dReal;
                    }
                    else
                    {
                        dMin = 1;
                    }

                    iMin = (Int32)dMin;
                    if (iMax > iMin)
                    {
                        m_GridInfo.iGridNum = iMax - iMin;
                    }
                    else if (iMax < iMin)
                    {
                        m_GridInfo.iGridNum = iMin - iMax;
                    }
                    else
                    {
                        iMax++;
                        m_GridInfo.iGridNum = 1;
                    }

                    m_GridInfo.fUpperVal = (Single)dReal * iMax;
                    m_GridInfo.fLowerVal = (Single)dReal * iMin;
                }
                else if ((fMax < 0) && (fMin < 0))
                {
                    // For negative data, the top is the multiple at or above fMax and the bottom
                    // is one step below the truncated multiple of fMin: -12 to -37 with step 5
                    // gives -10 to -40 and 6 grids.
                    Double dMax, dMin;
                    Int32 iMax, iMin;
                    if (dReal != 0)
                    {
                        dMax = fMax / dReal;
                        if ((fMax % dReal) != 0)
                        {
                            dMax = Math.Ceiling(dMax);
                        }
                    }
                    else
                    {
                        dMax = 1;
                    }

                    iMax = (Int32)dMax;

                    if (dReal != 0)
                    {
                        dMin = fMin / dReal;
                    }
                    else
                    {
                        dMin = 1;
                    }

                    iMin = (Int32)dMin;
                    iMin--;
                    if (iMax > iMin)
                    {
                        m_GridInfo.iGridNum = iMax - iMin;
                    }
                    else if (iMax < iMin)
                    {
                        m_GridInfo.iGridNum = iMin - iMax;
                    }
                    else
                    {
                        iMin--;
                        m_GridInfo.iGridNum = 1;
                    }

                    m_GridInfo.fUpperVal = (Single)dReal * iMax;
                    m_GridInfo.fLowerVal = (Single)dReal * iMin;
                }
                else
                {
                    // Any other sign combination (upper value at or below zero, lower value at or
                    // above zero) fails here, after iGridNum has already been changed and before
                    // dGridVal is stored.
                    return false; /* 4つにわかれない(Alaram Error) */
                }

                // Without a user range, the fitted bounds are remembered in m_JustMaxMinVal.
                if (!m_bIsUserRange)
                {
                    m_JustMaxMinVal[XD_RANGE_UPPER] = m_GridInfo.fUpperVal;
                    m_JustMaxMinVal[XD_RANGE_LOWER] = m_GridInfo.fLowerVal;
                }

                m_GridInfo.dGridVal = dReal;
            }
            else
            {
                /* Manual MAX,MIN */

                dReal = MakeJustGridDivVal(dReal, dDelta, bIsEqualUser, uiAxis);
                if (decpoint <= 0)
                {
                    delta = -delta;
                    dReal *= Math.Pow(10, delta);
                    dDelta *= Math.Pow(10, delta);
                }

                if (bIsSegment)
                {
                    dReal /= 10;
                }

                m_GridInfo.dGridVal = dReal;

                Int32 iTemp2;
                if ((fMax > 0) && (fMin > 0))
                {
                    /* 0,+1,-1 ... */
                    iTemp2 = (Int32)Math.Ceiling(fMin / dReal);

                    if ((Single)dReal * iTemp2 < fMin)
                    {
                        iTemp2++;
                    }

                    m_GridInfo.fInitVal = (Single)dReal * iTemp2;
                }
                else if ((fMax < 0) && (fMin < 0))
                {
                    /* 0,-1,+1 ...*/
                    iTemp2 = (Int32)Math.Ceiling(fMax / dReal);

                    if ((Single)dReal * iTemp2 > fMax)
                    {
                        iTemp2--;
                    }

                    m_GridInfo.fInitVal = (Single)dReal * iTemp2;
                }
            }

            /**********ユーザーMIN MAX優先計算終了 *********/
            if (m_GridInfo.fUpperVal < m_GridInfo.fLowerVal)
            {
                // Inverted bounds are swapped so fUpperVal ends up the larger, and the grid count
                // is made non-negative.
                Single fMaxTemp = m_GridInfo.fUpperVal;
                m_GridInfo.fUpperVal = m_GridInfo.fLowerVal;
                m_GridInfo.fLowerVal = fMaxTemp;
                m_GridInfo.iGridNum  = Math.Abs(m_GridInfo.iGridNum);
            }

            // A count of zero is raised to one so the pixel division cannot divide by zero; that
            // division truncates, e.g. 300 pixels over 7 grids gives 42.
            if (m_GridInfo.iGridNum == 0)
            {
                m_GridInfo.iGridNum = 1;
            }

            /********** グラフ１グリッドあたりのピクセル数 **********/
            m_GridInfo.iPixPerGrid = m_GridInfo.iGrhH / m_GridInfo.iGridNum;
            /********************/

            return true;
        }

        /// <summary>
        /// グリッド情報.
        /// </summary>
        public struct GridInfo
        {
            /// <summary>
            /// 現在の軸 最大値.
            /// </summary>
            public Single fUpperVal;

            /// <summary>
            /// 現在の軸 最小値.
            /// </summary>
            public Single fLowerVal;

            /// <summary>
            /// 最小値をゼロにするか.
            /// </summary>
            public Boolean bMinZero;

            /// <summary>
            /// グラフの高さピクセル数.
            /// </summary>
            public Int32 iGrhH;

            /// <summary>
            /// グリッド数.
            /// </summary>
            public Int32 iGridNum;

            /// <summary>
            /// 1グリッドあたりの値.
            /// </summary>
            public Double dGridVal;

            /// <summary>
            /// 1グリッドあたりのピクセル数.
            /// </summary>
            public Int32 iPixPerGrid;

            /// <summary>
            /// 情報が利用可能か.
            /// </summary>
            public Boolean bAvailable;

            /// <summary>
            /// ゼロ値のグリッド位置.
            /// </summary>
            public Int32 iZeroGrid;

#pragma warning disable 414
            public Boolean bIsPFEnb;
#pragma warning restore 414
            public Single fInitVal;
        }
    }
}
