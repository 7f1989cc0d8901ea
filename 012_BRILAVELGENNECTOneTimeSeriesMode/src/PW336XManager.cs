/*
 * Scans a measurement folder for power-meter recordings and builds one index per recording of its
 * CSV, harmonic (.hrm) and waveform (.wui) files, then opens the chosen recording's harmonic or
 * waveform data on demand. SetFolders reads a Shift_JIS list of folder paths, CheckPW336XFolders
 * narrows it to folders whose first CSV header names PW3365 or PW3360, and SetTreeData turns each
 * folder's matching, time-sorted CSV files into a PW336XTree. The Select methods find a tree by
 * DataName and build a PW336XHarmonics or PW336XManageWave object. These join all files' record
 * counts into one running index and read values lazily, scaling them by unit factors from the CSV
 * header.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// PW336Xデータマネージャー
    /// </summary>
    public class PW336XManager
    {
        /// <summary> UUIDフォルダのファイル名 </summary>
        private const string m_SourceData = "SourceData.txt";

        /// <summary> データマネージャーのシングルトンインスタンス </summary>
        private static PW336XManager m_PW336XManager;
        /// <summary>
        /// Holds the full path of the SourceData.txt list file, meaning the folder plus the file
        /// name. It is set even when that file does not exist.
        /// </summary>
        public string UUIDFolder { get; private set; }
        /// <summary>
        /// 省略されたデータマネージャーのインスタンス
        /// </summary>
        /// <returns>省略されたデータマネージャーのインスタンス</returns>
        public static PW336XManager GetInstance()
        {
            // The instance is created on the first call, and every later caller gets the same
            // object, so all callers share the tree lists that SetFolders fills.
            if (m_PW336XManager == null)
            {
                m_PW336XManager = new PW336XManager();
            }
            return m_PW336XManager;
        }

        /// <summary>
        /// LineとBar表示可能か
        /// </summary>
        public bool IsHarmonics { get { return 0 != GraphDataList.Count; } }

        /// <summary>
        /// 波形情報が可能か
        /// </summary>
        public bool IsWaves { get { return 0 != WaveDataList.Count; } }
        
        /// <summary>
        /// 設定情報が可能か
        /// </summary>
        public bool IsSetting { get { return PW336XTrees.Count != 0; } }
        /// <summary>
        /// 選択されたハーモニクスデータ
        /// </summary>
        public PW336XHarmonics HarmonicsData { get; private set; }
        /// <summary>
        /// 選択された波形データ
        /// </summary>
        public PW336XManageWave WaveData { get; private set; }

        /// <summary>
        /// PW336Xの機器構造
        /// </summary>
        public List<PW336XTree> PW336XTrees { get; private set; } = new List<PW336XTree>();
        /// <summary>
        /// LineとBar表示がいけた場合のデータリスト
        /// </summary>
        public List<PW336XTree> GraphDataList { get; private set; } = new List<PW336XTree>();

        /// <summary>
        /// Wave表示がいけた場合のデータリスト
        /// </summary>
        public List<PW336XTree> WaveDataList { get; private set; } = new List<PW336XTree>();

        /// <summary>
        /// The constructor is private, so instances come only from GetInstance.
        /// </summary>
        private PW336XManager()
        {
        }

        /// <summary>
        /// PW336Xのフォルダから、PW336X生成データのチェック
        /// </summary>
        /// <param name="folder">UUIDフォルダパス</param>
        public void SetFolders(string folder)
        {
            string src = Path.Combine(folder, m_SourceData);
            UUIDFolder = src;
            try
            {
                // A missing list file just returns; the lists keep whatever they held before and
                // no error is raised.
                if (!File.Exists(src))
                {
                    return;
                }
                // Each line of the list file is taken as one folder path.
                string[] files = File.ReadAllLines(src, System.Text.Encoding.GetEncoding("Shift_JIS"));
                // On success, files is replaced by the accepted measurement subfolders, at most
                // one per listed path, so the loop below walks those folders and not the raw
                // lines.
                if (!CheckPW336XFolders(ref files))
                {
                    return;
                }
                
                for (int i = 0; i < files.Length; ++i)
                {
                    // The search is recursive, so CSV files in subfolders are gathered too. A
                    // folder with no CSV ends the whole scan: trees already added stay, and later
                    // folders are not read.
                    string[] csvFiles = Directory.GetFiles(files[i], "*.csv", SearchOption.AllDirectories);
                    if (csvFiles == null || csvFiles.Length == 0)
                    {
                        return;
                    }
                    List<PW336XCsv.CSVDateTime> csvFileDatetimes = new List<PW336XCsv.CSVDateTime>();
                    foreach (string csvFile in csvFiles)
                    {
                        PW336XCsv.CSVDateTime dateTime;
                        // A file whose header gives no start information is skipped.
                        if ((dateTime = PW336XCsv.GetStartDateTime(csvFile)) == null)
                        {
                            continue;

                        }
                        DateTime date = dateTime.StartDate;
                        DateTime measDate = dateTime.MeasurementDate;
                        // The first readable file sets the reference. A later file is kept only
                        // when its header information Equals that reference; otherwise it is
                        // dropped quietly without failing the folder.
                        if (0 != csvFileDatetimes.Count)
                        {
                            if(csvFileDatetimes[0].Equals(dateTime))
                            {
                                csvFileDatetimes.Add(dateTime);
                                continue;
                            }
                            else
                            {
                                continue;
                            }
                        }
                        csvFileDatetimes.Add(dateTime);
                    }
                    // Sorts ascending by MeasurementDate, so the HarmonicFiles and WaveFiles built
                    // from csvFiles follow the same time order.
                    csvFileDatetimes.Sort(delegate (PW336XCsv.CSVDateTime a, PW336XCsv.CSVDateTime b) {
                        return CompareDateTime(a, b);
                    });
                    // Copies the kept file names over the front of csvFiles, and the resize below
                    // trims the rest. For example, if 5 files were found and 3 kept, csvFiles ends
                    // up holding those 3 names in date order.
                    for (int ci = 0; ci < csvFileDatetimes.Count; ++ci)
                    {
                        csvFiles[ci] = csvFileDatetimes[ci].FileName;
                    }
                    Array.Resize(ref csvFiles, csvFileDatetimes.Count);
                    // If no file was kept, csvFileDatetimes[0] throws and the catch below clears
                    // every list. Otherwise the earliest file's header information stands for the
                    // whole tree.
                    PW336XTree pw336XTree = SetTreeData(csvFiles, csvFileDatetimes[0]);
                    // A tree goes into GraphDataList only when its HARMONIC folder exists, and
                    // into WaveDataList only when its AUTOWAVE folder exists. It is added to
                    // PW336XTrees in every case.
                    if (pw336XTree.HarmonicFiles != null)
                    {
                        GraphDataList.Add(pw336XTree);
                    }
                    if (pw336XTree.WaveFiles != null)
                    {
                        WaveDataList.Add(pw336XTree);
                    }
                    PW336XTrees.Add(pw336XTree);
                }
            }
            catch
            {
                // Any exception that reaches here empties all three lists, including trees added
                // for earlier folders, so IsSetting, IsHarmonics and IsWaves all become false.
                PW336XTrees.Clear();
                WaveDataList.Clear();
                GraphDataList.Clear();
            }
        }

        /// <summary>
        /// PW336Xの生成データのままか確認
        /// </summary>
        /// <param name="value">数値</param>
        /// <returns>エラーか</returns>
        public bool IsValueValidate(float value)
        {
            // Only an exact match with this one constant counts as invalid. Every other float, NaN
            // included, is reported as valid.
            if(value == 9.999999E+16f)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Harmonics情報を読む
        /// </summary>
        /// <param name="dataname">データ名</param>
        public void SelectHarmonicsData(string dataname)
        {
            // FindIndex returns the first tree with this name. An unknown name leaves
            // HarmonicsData at its previous value. Two folders with the same last path segment
            // share a DataName, so only the first of them can be reached.
            int tree = PW336XTrees.FindIndex(x => x.DataName == dataname);
            if (tree < 0)
            {
                return;
            }
            // Building PW336XHarmonics opens every harmonic file once to count its records. The
            // trees in GraphDataList are the ones whose HarmonicFiles array is set.
            HarmonicsData = new PW336XHarmonics(PW336XTrees[tree].HarmonicFiles, PW336XTrees[tree].SVDateTime);
            HarmonicsData.DataName = dataname;
        }

        /// <summary>
        /// PW336Xのデータタイプを選択
        /// </summary>
        /// <param name="dataname">データ名</param>
        /// <returns>PW336Xのタイプ</returns>
        public PW336XType GetPW336XType(string dataname)
        {
            // An unknown name returns NONE, the same value given to a tree whose model serial
            // matched neither model.
            int tree = PW336XTrees.FindIndex(x => x.DataName == dataname);
            if (tree < 0)
            {
                return PW336XType.NONE;
            }
            return PW336XTrees[tree].PW336XType;
        }

        /// <summary>
        /// Waves情報を読む
        /// </summary>
        /// <param name="dataname">データ名</param>
        public void SelectWaveData(string dataname)
        {
            int tree = PW336XTrees.FindIndex(x => x.DataName == dataname);
            if (tree < 0)
            {
                return;
            }
            // Building PW336XManageWave opens every wave file once to count its records. The trees
            // in WaveDataList are the ones whose WaveFiles array is set.
            WaveData = new PW336XManageWave(PW336XTrees[tree].WaveFiles, PW336XTrees[tree].SVDateTime);
            WaveData.DataName = dataname;
        }

        /// <summary>
        /// PW336Xの生成データ情報を確認
        /// </summary>
        /// <param name="files">PW336Xのファイルパス</param>
        /// <returns>PW336Xの生成データか確認</returns>
        private bool CheckPW336XFolders(ref string[] files)
        {
            // Keeps one measurement folder per listed path. The listed path must have exactly one
            // subfolder, and that subfolder must hold a CSV at its top level whose first line
            // mentions PW3365 or PW3360. A path that fails a test is skipped rather than rejecting
            // the list.
            List<string> folders = new List<string>();
            try
            {
                for (int i = 0; i < files.Length; ++i)
                {
                    // GetDirectories throws for a path that does not exist. The outer catch then
                    // returns false for the whole list, not just for that path.
                    string[] searchDirs = Directory.GetDirectories(files[i]);
                    if (searchDirs.Length != 1)
                    {
                        continue;
                    }
                    string path = searchDirs[0];
                    string[] csvFiles = Directory.GetFiles(path, "*.csv", SearchOption.TopDirectoryOnly);
                    if (csvFiles.Length == 0)
                    {
                        continue;
                    }
                    try
                    {
                        // Only the first CSV returned is checked. An empty file gives a null first
                        // line, which throws in Contains and lands in the inner catch, so that
                        // folder is skipped.
                        using (StreamReader sr = new StreamReader(csvFiles[0], System.Text.Encoding.GetEncoding("Shift_Jis")))
                        {
                            string text = sr.ReadLine();
                            if (!text.Contains("PW3365") && !text.Contains("PW3360"))
                            {
                                continue;
                            }
                        }
                    }
                    catch (Exception)
                    {
                        continue;
                    }
                    folders.Add(path);
                }
                // files is replaced only when at least one folder passed, so on a false result the
                // caller's array is left unchanged.
                if (folders.Count == 0)
                {
                    return false;
                }
                files = folders.ToArray();
            }catch(Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// 設定情報を取得
        /// </summary>
        /// <param name="dataname">データ名</param>
        /// <returns>設定情報</returns>
        public PW336XTree GetSettingData(string dataname)
        {
            // Returns the stored tree object itself, so any change the caller makes shows up in
            // PW336XTrees.
            int tree = PW336XTrees.FindIndex(x => x.DataName == dataname);
            if (tree < 0)
            {
                return null;
            }
            return PW336XTrees[tree];
        }

        private PW336XTree SetTreeData(string[] csv_files, PW336XCsv.CSVDateTime datetime)
        {
            PW336XTree pw336XTree = new PW336XTree();
            // The folder, DataName and the HARMONIC and AUTOWAVE lookups all come from the
            // directory of the first (earliest) CSV.
            string folder = Path.GetDirectoryName(csv_files[0]);
            // PW3365 is tested first, so a serial containing both strings maps to PW3365.
            if (datetime.ModelSerial.Contains("PW3365"))
            {
                pw336XTree.PW336XType = PW336XType.PW3365;
            }
            else if (datetime.ModelSerial.Contains("PW3360"))
            {
                pw336XTree.PW336XType = PW336XType.PW3360;
            }
            else
            {
                pw336XTree.PW336XType = PW336XType.NONE;
            }
            pw336XTree.SVDateTime = datetime;
            pw336XTree.DataName = Path.GetFileName(folder);
            pw336XTree.CsvFiles = csv_files;
            // Maps each CSV name to a file of the same name with a .hrm extension in HARMONIC; for
            // example, .../A/0001.csv becomes .../A/HARMONIC/0001.hrm. Only the folder's existence
            // is checked, so the array always matches CsvFiles in length and order even if some
            // files are absent.
            string graph_folder = Path.Combine(folder, "HARMONIC");
            if (Directory.Exists(graph_folder))
            {
                pw336XTree.HarmonicFiles = new string[csv_files.Length];
                for (int i = 0; i < csv_files.Length; ++i)
                {
                    string harm_file = Path.ChangeExtension(Path.GetFileName(csv_files[i]), ".hrm");
                    pw336XTree.HarmonicFiles[i] = Path.Combine(graph_folder, harm_file);
                }
            }
            // Does the same mapping for waveforms: each CSV name gets a .wui file in AUTOWAVE, and
            // again only the folder is checked.
            graph_folder = Path.Combine(folder, "AUTOWAVE");
            if (Directory.Exists(graph_folder))
            {
                pw336XTree.WaveFiles = new string[csv_files.Length];
                for (int i = 0; i < csv_files.Length; ++i)
                {
                    string harm_file = Path.ChangeExtension(Path.GetFileName(csv_files[i]), ".wui");
                    pw336XTree.WaveFiles[i] = Path.Combine(graph_folder, harm_file);
                }
            }
            return pw336XTree;
        }

        /// <summary>
        /// Orders by MeasurementDate alone. Equal dates compare as 0, and because List.Sort is not
        /// stable, the order of such files is not fixed.
        /// </summary>
        private int CompareDateTime(PW336XCsv.CSVDateTime objA, PW336XCsv.CSVDateTime objB)
        {
            DateTime startDate = objA.MeasurementDate;
            DateTime endDate = objB.MeasurementDate;
            if (startDate < endDate)
            {
                return -1;
            }
            if (startDate > endDate)
            {
                return 1;
            }
            return 0;
        }
        /// <summary>
        /// PW336Xのデータタイプ
        /// </summary>
        public enum PW336XType
        {
            NONE,
            PW3360,
            PW3365,
            PW8001,
            /// <summary>
            /// PW336X_1 and HARMONICS reuse the values of PW3360 and PW3365, so each compares equal
            /// to its partner and a switch cannot tell them apart.
            /// </summary>
            PW336X_1 = PW3360,
            HARMONICS = PW3365
        }

        /// <summary>
        /// PW336Xデータの設定
        /// </summary>
        public class PW336XTree
        {
            /// <summary> データ名 </summary>
            public string DataName { get; set; }
            /// <summary> サイクルデータ情報 </summary>
            public string[] CsvFiles { get; set; }
            /// <summary> ハーモニクスのファイルパス </summary>
            public string[] HarmonicFiles { get; set; }
            /// <summary> 波形データのファイルパス </summary>
            public string[] WaveFiles { get; set; }
            /// <summary> CSVの先頭情報 </summary>
            public PW336XCsv.CSVDateTime SVDateTime { get; set; }
            /// <summary> PW336Xのデータタイプ </summary>
            public PW336XType PW336XType { get; set; }
        }

        /// <summary>
        /// PW336Xのグラフ表示可能のItem
        /// </summary>
        public class PW336XHarmonics
        {
            /// <summary>
            /// Harmonic file paths, in the same order as fileIndexs. GetFileIndex chooses the
            /// position used in this array.
            /// </summary>
            private string[] harmonicFiles;
            /// <summary>
            /// Running total of records up to and including each file. A file that fails to open
            /// repeats the previous total, so no index ever maps to it.
            /// </summary>
            private int[] fileIndexs;
            /// <summary>
            /// Wiring taken from the first file that opened. If no file opened, it stays at the
            /// enum's default value.
            /// </summary>
            private PW336XReader.WIRING mWiring;
            /// <summary>
            /// UI使用のデータ名
            /// </summary>
            public string DataName;
            /// <summary>
            /// ハーモニクスのデータ数
            /// </summary>
            public int Counts { get { return DateTimes.Count; } }
            /// <summary>
            /// グラフのX軸になる時間
            /// </summary>
            public List<DateTime> DateTimes { get; private set; } = new List<DateTime>();
            /// <summary>
            /// Barグラフのデフォルト番号
            /// </summary>
            public List<PW336XReader.Channel> BarDefaultChannels = new List<PW336XReader.Channel>();
            /// <summary>
            /// Vectorグラフのデフォルト番号
            /// </summary>
            public PW336XReader.Channel VectorDefaultChannels = PW336XReader.Channel.P1;
            /// <summary>
            /// 配線定義
            /// </summary>
            public PW336XReader.Channel[] WiringChannels { get; private set; }
            /// <summary>
            /// Averageのみか
            /// </summary>
            public bool IsAverageOnly { get; private set; }
            /// <summary>
            /// 測定する次数
            /// </summary>
            public int DegreeCount { get; private set; }
            /// <summary>
            /// CSVの先頭部分の情報
            /// </summary>
            public PW336XCsv.CSVDateTime SVDateTime { get; private set; }
            /// <summary>
            /// インターバル
            /// </summary>
            public string IntervalTime { get { return SVDateTime.IntervalTime; } }
            /// <summary>
            /// THDモードを取得
            /// </summary>
            public PW336XReader.THDMODE THDMode
            {
                get
                {
                    // Reads from the field reader, which the constructor never opens because it
                    // uses a local reader. The value therefore reflects whichever file a
                    // Get*Values call opened last.
                    if (pw336XReader != null)
                    {
                        return pw336XReader.THDMode;
                    }
                    return PW336XReader.THDMODE.THD_F;
                }
            }

            /// <summary>
            /// 省略された引数のファイルIndexとファイル内のIndex
            /// </summary>
            /// <param name="index"> 指定のデータ位置</param>
            /// <returns>データの位置にあるファイル番号と行</returns>
            private int[] GetFileIndex(int index)
            {
                // Finds the first file whose running total is above index and returns {file, row
                // in that file}. With totals {3, 3, 8} (the second file unreadable), index 2 gives
                // {0, 2}, index 4 gives {2, 1}, and index 8 or more gives null. A negative index
                // gives {0, index}.
                for (int i = 0; i < fileIndexs.Length; ++i)
                {
                    if (index < fileIndexs[i])
                    {
                        return new int[] { i, (0 == i) ? index : index - fileIndexs[i - 1] };
                    }
                }
                return null;
            }

            /// <summary>
            /// Shared reader for value lookups. It stays open between calls and is reopened only
            /// when a requested index falls in a different file.
            /// </summary>
            private PW336XReader pw336XReader = new PW336XReader();
            /// <summary>
            /// -1 means no file has been opened yet, which makes the first Get*Values call open
            /// one.
            /// </summary>
            private int nowFileIndex = -1;
            /// <summary>
            /// Multiplier per channel for Unit.Original results. It holds entries only for U1–U3,
            /// I1–I3, P1–P3 and P.
            /// </summary>
            private Dictionary<PW336XReader.Channel, float> convertDigit = new Dictionary<PW336XReader.Channel, float>();
            /// <summary>
            /// PW3365のハーモニクスの情報
            /// </summary>
            /// <param name="files"> ハーモニクスファイル </param>
            /// <param name="datetime"> CSVの先頭部分の情報 </param>
            public PW336XHarmonics(string[] files, PW336XCsv.CSVDateTime datetime)
            {
                harmonicFiles = files;
                fileIndexs = new int[files.Length];
                WiringChannels = null;
                // This local reader hides the field of the same name, so the counting pass leaves
                // the field reader unopened.
                PW336XReader pw336XReader = new PW336XReader();
                for (int i = 0; i < files.Length; ++i)
                {
                    if (false == pw336XReader.Open(files[i]))
                    {
                        // An unreadable file adds no records; it only carries the previous total
                        // forward.
                        fileIndexs[i] = (i != 0) ? fileIndexs[i - 1] : 0;
                        continue;
                    }
                    fileIndexs[i] = pw336XReader.Count;
                    for (int j = 0; j < pw336XReader.Count; ++j)
                    {
                        // Timestamps from all files are appended in file order, so DateTimes[i]
                        // matches the global index i that GetFileIndex resolves.
                        DateTimes.Add(pw336XReader.GetDataDateTime(j));
                    }
                    pw336XReader.Close();
                    if (i != 0)
                    {
                        fileIndexs[i] += fileIndexs[i - 1];
                    }

                    // Only the first file that opens supplies DegreeCount, WiringChannels,
                    // IsAverageOnly and the wiring. Later files add only their counts and times.
                    if (WiringChannels != null)
                    {
                        continue;
                    }
                    SVDateTime = datetime;
                    DegreeCount = pw336XReader.DegreeCount;
                    WiringChannels = pw336XReader.WiringChannels;
                    IsAverageOnly = (PW336XReader.DataMode.Average == pw336XReader.GetDataMode);
                    mWiring = pw336XReader.mWiring;
                }

                // If no file opened, an empty channel array makes BarDefaultAdd add nothing.
                // SVDateTime is still set so the scale lookups below can run.
                if (WiringChannels == null)
                {
                    SVDateTime = datetime;
                    WiringChannels = new PW336XReader.Channel[0];
                }
                convertDigit[PW336XReader.Channel.U1] = SVDateTime.ChannelUnits["U"].SubUnitScale;
                convertDigit[PW336XReader.Channel.U2] = convertDigit[PW336XReader.Channel.U1];
                convertDigit[PW336XReader.Channel.U3] = convertDigit[PW336XReader.Channel.U1];
                convertDigit[PW336XReader.Channel.I1] = SVDateTime.ChannelUnits["I"].SubUnitScale;
                convertDigit[PW336XReader.Channel.I2] = convertDigit[PW336XReader.Channel.I1];
                convertDigit[PW336XReader.Channel.I3] = convertDigit[PW336XReader.Channel.I1];
                convertDigit[PW336XReader.Channel.P1] = SVDateTime.ChannelUnits["P"].SubUnitScale;
                convertDigit[PW336XReader.Channel.P2] = convertDigit[PW336XReader.Channel.P1];
                convertDigit[PW336XReader.Channel.P3] = convertDigit[PW336XReader.Channel.P1];
                convertDigit[PW336XReader.Channel.P] = convertDigit[PW336XReader.Channel.P1];

                //配線によって
                switch (this.mWiring)
                {
                    // Default bar channels depend on the wiring, and BarDefaultAdd drops any
                    // channel the file does not carry. PW3365 data never gets a power channel. For
                    // example, W3P3W2M on another model gives U1, I1 and P when all three are
                    // present.
                    case PW336XReader.WIRING.W1P2W:
                    case PW336XReader.WIRING.W1P2W2:
                    case PW336XReader.WIRING.W1P2W3:
                    case PW336XReader.WIRING.W1P3W:
                    case PW336XReader.WIRING.W1P3WI:
                    case PW336XReader.WIRING.W1P3W1U:
                    case PW336XReader.WIRING.W1P3W1UI:
                    case PW336XReader.WIRING.W3P3W3M:
                    case PW336XReader.WIRING.W3P4W:
                        BarDefaultAdd(PW336XReader.Channel.U1);
                        BarDefaultAdd(PW336XReader.Channel.I1);
                        if (!SVDateTime.ModelSerial.Contains("PW3365"))
                        {
                            BarDefaultAdd(PW336XReader.Channel.P1);
                        }
                        break;
                    case PW336XReader.WIRING.W3P3W2M:
                    case PW336XReader.WIRING.W3P3W2MI:
                        BarDefaultAdd(PW336XReader.Channel.U1);
                        BarDefaultAdd(PW336XReader.Channel.I1);
                        if (!SVDateTime.ModelSerial.Contains("PW3365"))
                        {
                            BarDefaultAdd(PW336XReader.Channel.P);
                        }
                        break;
                    case PW336XReader.WIRING.WI:
                       BarDefaultAdd(PW336XReader.Channel.I1);
                        break;
                    case PW336XReader.WIRING.W2I:
                        BarDefaultAdd(PW336XReader.Channel.I1);
                        BarDefaultAdd(PW336XReader.Channel.I2);
                        break;
                    case PW336XReader.WIRING.W3I:
                        BarDefaultAdd(PW336XReader.Channel.I1);
                        BarDefaultAdd(PW336XReader.Channel.I2);
                        BarDefaultAdd(PW336XReader.Channel.I3);
                        break;
                }
                // For PW3365 the vector default is I1 for current-only wirings and U1 otherwise,
                // and the constructor ends here, so power channels are never the default for it.
                if (SVDateTime.ModelSerial.Contains("PW3365"))
                {
                    switch (this.mWiring)
                    {
                        case PW336XReader.WIRING.WI:
                        case PW336XReader.WIRING.W2I:
                        case PW336XReader.WIRING.W3I:
                            VectorDefaultChannels = PW336XReader.Channel.I1;
                            break;
                        default:
                            VectorDefaultChannels = PW336XReader.Channel.U1;
                            break;
                    }
                    return;
                }

                // Other models use total P for the W3P3W2M wirings, I1 for current-only wirings
                // and P1 for everything else.
                switch (this.mWiring)
                {
                    case PW336XReader.WIRING.W3P3W2M:
                    case PW336XReader.WIRING.W3P3W2MI:
                        VectorDefaultChannels = PW336XReader.Channel.P;
                        break;
                    case PW336XReader.WIRING.WI:
                    case PW336XReader.WIRING.W2I:
                    case PW336XReader.WIRING.W3I:
                        VectorDefaultChannels = PW336XReader.Channel.I1;
                        break;
                    default:
                        VectorDefaultChannels = PW336XReader.Channel.P1;
                        break;
                }
            }

            /// <summary>
            /// Adds a channel only if the opened files' wiring includes it, so the defaults never
            /// name a channel the data lacks.
            /// </summary>
            private void BarDefaultAdd(PW336XReader.Channel channel)
            {
                if (WiringChannels.Contains(channel))
                {
                    BarDefaultChannels.Add(channel);
                }
            }

            /// <summary>
            /// 選択された結線情報の平均値を返す
            /// </summary>
            /// <param name="channel">結線情報</param>
            /// <param name="unit">単位</param>
            /// <param name="index">位置</param>
            /// <returns>平均値</returns>
            public List<float> GetAverageValues(PW336XReader.Channel channel, PW336XReader.Unit unit, int index)
            {
                // Turns the global index into a file and a row. An index out of range returns null
                // instead of throwing.
                int[] file_index = GetFileIndex(index);
                if (file_index == null)
                {
                    return null;
                }
                // Moving to another file reopens the shared reader, while reads within one file
                // reuse it. Walking the indexes in order therefore opens each file once.
                if (file_index[0] != nowFileIndex)
                {
                    nowFileIndex = file_index[0];
                    pw336XReader.Open(harmonicFiles[nowFileIndex]);
                }
                List<float> floatList = pw336XReader.GetAverageValues(channel, unit, file_index[1]);
                // Only Unit.Original results are scaled; for example, a scale of 0.001 turns 1500
                // into 1.5. Values equal to the invalid constant are left unscaled so callers can
                // still recognise them.
                if (PW336XReader.Unit.Original == unit)
                {
                    float scale = convertDigit[channel];
                    return floatList.ConvertAll((x) => { return IsValueValidate(x) ? x * scale : x; });

                }
                return floatList;
            }

            /// <summary>
            /// 選択された結線情報の最小値を返す
            /// </summary>
            /// <param name="channel">結線情報</param>
            /// <param name="unit">単位</param>
            /// <param name="index">位置</param>
            /// <returns>最小値</returns>
            public List<float> GetMinValues(PW336XReader.Channel channel, PW336XReader.Unit unit, int index)
            {
                // Uses the same index lookup, file switching and scaling as GetAverageValues, but
                // for minimum values.
                int[] file_index = GetFileIndex(index);
                if (file_index == null)
                {
                    return null;
                }
                if (file_index[0] != nowFileIndex)
                {
                    nowFileIndex = file_index[0];
                    pw336XReader.Open(harmonicFiles[nowFileIndex]);
                }
                List<float> floatList = pw336XReader.GetMinValues(channel, unit, file_index[1]);
                if (PW336XReader.Unit.Original == unit)
                {
                    float scale = convertDigit[channel];

                    return floatList.ConvertAll((x) => { return IsValueValidate(x) ? x * scale : x; });
                }
                return floatList;
            }
            /// <summary>
            /// 選択された結線情報の最大値を返す
            /// </summary>
            /// <param name="channel">結線情報</param>
            /// <param name="unit">単位</param>
            /// <param name="index">位置</param>
            /// <returns>最大値</returns>
            public List<float> GetMaxValues(PW336XReader.Channel channel, PW336XReader.Unit unit, int index)
            {
                // Uses the same index lookup, file switching and scaling as GetAverageValues, but
                // for maximum values.
                int[] file_index = GetFileIndex(index);
                if (file_index == null)
                {
                    return null;
                }
                if (file_index[0] != nowFileIndex)
                {
                    nowFileIndex = file_index[0];
                    pw336XReader.Open(harmonicFiles[nowFileIndex]);
                }
                List<float> floatList = pw336XReader.GetMaxValues(channel, unit, file_index[1]);
                if (PW336XReader.Unit.Original == unit)
                {
                    float scale = convertDigit[channel];
                    return floatList.ConvertAll((x) => { return IsValueValidate(x) ? x * scale : x; });

                }
                return floatList;
            }

            /// <summary>
            /// PW336Xの生成データのままか確認
            /// </summary>
            /// <param name="value">数値</param>
            /// <returns>エラーか</returns>
            private bool IsValueValidate(float value)
            {
                // Makes the same check as the manager's IsValueValidate. This nested class holds
                // no reference to the manager, so it keeps its own copy.
                if (value == 9.999999E+16f)
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// PW336Xの波形データのItem
        /// </summary>
        public class PW336XManageWave
        {
            /// <summary>
            /// Wave file paths, in the same order as fileIndexs.
            /// </summary>
            private string[] waveFiles;
            /// <summary>
            /// Running record totals per file, built the same way as in PW336XHarmonics: a file
            /// that fails to open repeats the previous total.
            /// </summary>
            private int[] fileIndexs;

            /// <summary>
            /// UI使用のデータ名
            /// </summary>
            public string DataName;

            /// <summary>
            /// 波形のデータ数
            /// </summary>
            public int Counts { get { return DateTimes.Count; } }
            /// <summary>
            /// グラフのX軸になる時間
            /// </summary>
            public List<DateTime> DateTimes { get; private set; } = new List<DateTime>();
            /// <summary>
            /// 配線定義
            /// </summary>
            public PW336XWave.Channel[] WiringChannels { get; private set; }
            /// <summary>
            /// CSVの先頭部分の情報
            /// </summary>
            public PW336XCsv.CSVDateTime SVDateTime { get; private set; }
            /// <summary>
            /// インターバル
            /// </summary>
            public string IntervalTime { get { return SVDateTime.IntervalTime; } }
            /// <summary>
            /// Maps each wave channel, including U12 and I12, to its text name.
            /// </summary>
            public Dictionary<PW336XWave.Channel, string> ChannelNo2Name = new Dictionary<PW336XWave.Channel, string>()
            {
                { PW336XWave.Channel.U1,"U1" },{ PW336XWave.Channel.U2, "U2" },{ PW336XWave.Channel.U3, "U3" },
                { PW336XWave.Channel.U12,"U12" },{ PW336XWave.Channel.I1, "I1" },{ PW336XWave.Channel.I2, "I2" },
                { PW336XWave.Channel.I3,"I3" },{ PW336XWave.Channel.I12,"I12" },
            };

            /// <summary>
            /// PW3365の波形の情報
            /// </summary>
            /// <param name="files"> 波形ファイル </param>
            /// <param name="datetime"> CSVの先頭部分の情報 </param>
            public PW336XManageWave(string[] files, PW336XCsv.CSVDateTime datetime)
            {
                waveFiles = files;
                fileIndexs = new int[files.Length];
                WiringChannels = null;
                // Uses the same counting pass as PW336XHarmonics: a local reader gathers counts
                // and times, and the first file that opens supplies WiringChannels.
                PW336XWave pw336Xwave = new PW336XWave();
                for (int i = 0; i < files.Length; ++i)
                {
                    if (false == pw336Xwave.Open(files[i]))
                    {
                        fileIndexs[i] = (i != 0) ? fileIndexs[i - 1] : 0;
                        continue;
                    }
                    fileIndexs[i] = pw336Xwave.Count;
                    for (int j = 0; j < pw336Xwave.Count; ++j)
                    {
                        DateTimes.Add(pw336Xwave.GetWaveDate(j));
                    }
                    pw336Xwave.Close();
                    if (i != 0)
                    {
                        fileIndexs[i] += fileIndexs[i - 1];
                    }

                    if (WiringChannels != null)
                    {
                        continue;
                    }
                    SVDateTime = datetime;
                    WiringChannels = pw336Xwave.WiringChannels;
                }

                // With no readable file, WiringChannels is an empty array and SVDateTime is still
                // set, so the scale lookups below can run.
                if (WiringChannels == null)
                {
                    SVDateTime = datetime;
                    WiringChannels = new PW336XWave.Channel[0];
                }
                convertDigit[PW336XWave.Channel.U1] = SVDateTime.ChannelUnits["U"].SubUnitScale;
                convertDigit[PW336XWave.Channel.U2] = convertDigit[PW336XWave.Channel.U1];
                convertDigit[PW336XWave.Channel.U3] = convertDigit[PW336XWave.Channel.U1];
                convertDigit[PW336XWave.Channel.U12] = convertDigit[PW336XWave.Channel.U1];
                convertDigit[PW336XWave.Channel.I1] = SVDateTime.ChannelUnits["I"].SubUnitScale;
                convertDigit[PW336XWave.Channel.I2] = convertDigit[PW336XWave.Channel.I1];
                convertDigit[PW336XWave.Channel.I3] = convertDigit[PW336XWave.Channel.I1];
                convertDigit[PW336XWave.Channel.I12] = convertDigit[PW336XWave.Channel.I1];
            }

            /// <summary>
            /// 省略された引数のファイルIndexとファイル内のIndex
            /// </summary>
            /// <param name="index"> 指定のデータ位置</param>
            /// <returns>データの位置にあるファイル番号と行</returns>
            private int[] GetFileIndex(int index)
            {
                // Same lookup as in PW336XHarmonics. For example, with totals {100, 250}, index
                // 120 gives {1, 20} and index 250 gives null.
                for (int i = 0; i < fileIndexs.Length; ++i)
                {
                    if (index < fileIndexs[i])
                    {
                        return new int[] { i, (0 == i) ? index : index - fileIndexs[i - 1] };
                    }
                }
                return null;
            }

            /// <summary>
            /// Shared wave reader, opened lazily and kept open until an index in another file is
            /// requested.
            /// </summary>
            private PW336XWave pw336XWave = new PW336XWave();
            /// <summary>
            /// -1 makes the first GetWaveValues call open a file.
            /// </summary>
            private int nowFileIndex = -1;
            private Dictionary<PW336XWave.Channel, float> convertDigit = new Dictionary<PW336XWave.Channel, float>();

            /// <summary>
            /// 波形データを取得する
            /// </summary>
            /// <param name="channel">配線定義</param>
            /// <param name="index">位置</param>
            /// <returns>波形データ</returns>
            public float[] GetWaveValues(PW336XWave.Channel channel, int index)
            {
                // An index past the last running total returns null.
                int[] file_index = GetFileIndex(index);
                if(file_index == null)
                {
                    return null;
                }
                // Reopens the reader only when the index falls in a different file from the last
                // call.
                if(file_index[0] != nowFileIndex)
                {
                    nowFileIndex = file_index[0];
                    pw336XWave.Open(waveFiles[nowFileIndex]);
                }
                float[] waveFloats = pw336XWave.GetWaveValues(channel, file_index[1]);
                // Unlike the harmonic reads, this has no unit choice and no invalid-value check.
                // Every sample is multiplied in place when the scale is not 1; for example, 0.001
                // turns 2300 into 2.3. Only the eight channels in convertDigit have a scale.
                if(convertDigit[channel] != 1)
                {
                    float scale = convertDigit[channel];
                    for (int i = 0; i < waveFloats.Length; ++i)
                    {
                        waveFloats[i] *= scale;
                    }
                }
                return waveFloats;
            }
        }
    }
}
