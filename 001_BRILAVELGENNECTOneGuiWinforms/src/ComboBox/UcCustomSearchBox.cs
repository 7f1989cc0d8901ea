/*
 * A WinForms user control that pairs a watermark text box with a drop-down arrow button, where the
 * button opens a ListView hosted in a ToolStripDropDown so the user can pick one of two search
 * kinds, Text and Tag. SetSource fills two dictionaries keyed by SearchType and adds list rows
 * tagged with their SearchType. Picking a row sets mSelectedType, clears the text, applies that
 * kind's watermark, switches read-only (editable for Text, read-only for Tag) and raises
 * SelectedItemChanged. The button click, the row selection handler and the drop-down Closed
 * handler share mIsOpen. The list and dictionaries are built only when DesignMode is false, so
 * members that touch lvDrop or tsHost check them for null.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Gui.Winforms.Button;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ComboBox
{
	/// <summary>
	///  検索ボックス（ドロップダウンにて対象種別を選択可能）
	/// </summary>
	public class UcCustomSearchBox : System.Windows.Forms.UserControl
	{
		#region 定義

		// ドロップダウンが表示できる項目の最大数
		private const int MAX_ITEM_COUNT_FOR_DISP_AREA = 8;

		#endregion

		#region メンバ変数

		// ユーザーコントロール
		private CustomWatermarkTextBox tbxSearch;
		private CustomDropDownArrowButton btnDrop;

		// デザイナー用コンテナ
		private System.ComponentModel.IContainer components;

		// 非表示ドロップダウンの表示内容
		private ListView lvDrop;

		// コンボボックスのドロップダウン表示のリストのホスト
		private ToolStripControlHost tsHost;

		// コンボボックスのドロップダウン表示領域
		private System.Windows.Forms.ToolStripDropDown tsDrop = new System.Windows.Forms.ToolStripDropDown();

		/// <summary>
		/// True while the drop-down is shown. BtnDrop_Click toggles it, and both
		/// LvDrop_ItemSelectionChanged and TsDrop_Closed clear it.
		/// </summary>
		private bool mIsOpen;
		private bool mIsReadOnly;
		/// <summary>
		/// Starts as SearchType.Text, the enum's first member, until a row is picked or
		/// SelectedItem is set.
		/// </summary>
		private SearchType mSelectedType;

		#endregion

		#region プロパティ

		/// <summary>
		/// 読み取り専用
		/// </summary>
		public bool ReadOnly
		{
			// Only forwarded to the text box; UpdateWatermarkAndReadOnlyStyle overwrites it
			// whenever the search kind is applied.
			get => mIsReadOnly; set
			{
				this.mIsReadOnly = value;
				if (value)
				{
					this.tbxSearch.ReadOnly = true;
				}
				else
				{
					this.tbxSearch.ReadOnly = false;
				}
			}
		}

		/// <summary>
		/// フォント
		/// </summary>
		public override Font Font
		{
			get { return base.Font; }
			set
			{
				base.Font = value;

				this.tbxSearch.Font = value;
				this.btnDrop.Font = value;

				// InitializeComponent assigns Font before InitializeDropDownControl runs, so
				// lvDrop and tsHost can still be null here.
				if (this.lvDrop != null)
				{
					this.lvDrop.Font = value;
				}

				if (this.tsHost != null)
				{
					this.tsHost.Font = value;
				}
			}
		}

		/// <summary>
		/// テキストボックスの背景色
		/// </summary>
		public override Color BackColor
		{
			// Colors are read from and written to the text box only; the base control's own colors
			// are left untouched.
			get { return this.tbxSearch.BackColor; }
			set { this.tbxSearch.BackColor = value; }
		}

		/// <summary>
		/// テキストボックスの前景色
		/// </summary>
		public override Color ForeColor
		{
			get { return this.tbxSearch.ForeColor; }
			set { this.tbxSearch.ForeColor = value; }
		}

		/// <summary>
		/// ドロップダウンボタンの背景色
		/// </summary>
		public Color ButtonBackColor
		{
			get { return this.btnDrop.BackColor; }
			set { this.btnDrop.BackColor = value; }
		}

		/// <summary>
		/// ドロップダウン一覧のスクロール可否
		/// </summary>
		public bool Scrollable
		{
			// Reports false while the list does not exist. InitializeDropDownControl starts it at
			// false, so rows past the eighth cannot be scrolled to unless a caller enables this.
			get => this.lvDrop?.Scrollable ?? false;
			set
			{
				if (lvDrop == null) return;
				this.lvDrop.Scrollable = value;
			}
		}

		/// <summary>
		/// ドロップダウン一覧の表示項目数（固定値）
		/// </summary>
		public int MaxItemsDisp => MAX_ITEM_COUNT_FOR_DISP_AREA;

		/// <summary>
		/// 検索文字テキストプロパティ
		/// </summary>
		public override string Text
		{
			get { return this.tbxSearch.Text; }
			set { this.tbxSearch.Text = value; }
		}

		/// <summary>
		/// ウォーターマークプロパティ
		/// </summary>
		public string WatermarkText
		{
			get { return this.tbxSearch.WatermarkText; }
			set { this.tbxSearch.WatermarkText = value; }
		}

		/// <summary>
		/// ドロップダウン項目数プロパティ
		/// </summary>
		public int Count => lvDrop?.Items.Count ?? 0;

		/// <summary>
		/// 選択データ
		/// </summary>
		public object SelectedItem
		{
			get
			{
				// Returns null when the current kind has no entry, and also before SetSource runs,
				// because InitializeDropDownData stores null for both kinds.
				if (this.ComboBoxSourceDictionary == null || this.ComboBoxSourceDictionary.ContainsKey(this.mSelectedType) == false)
				{
					return null;
				}
				return this.ComboBoxSourceDictionary[this.mSelectedType];
			}
			set
			{
				// Only an IComboBoxSourceItem whose Value text parses as a SearchType is accepted,
				// for example "Tag" gives SearchType.Tag; any other value is silently ignored.
				if (value is IComboBoxSourceItem data)
				{
					if (data == null || data.Value == null || Enum.TryParse(data.Value.ToString(), out SearchType __type) == false)
					{
						return;
					}

					mSelectedType = __type;

					// IDでアイテムを検索して選択する
					var targetItem = FindDropDownItem(__type);
					if (targetItem != null)
					{
						// When this changes the row's selection, ListView raises
						// ItemSelectionChanged, so LvDrop_ItemSelectionChanged also runs and may
						// raise SelectedItemChanged.
						targetItem.Selected = true;
					}

					// ドロップダウンや透かし項目などの選択状態の反映
					UpdateWatermarkAndReadOnlyStyle();
				}
			}
		}

		/// <summary>
		/// 選択中の検索ボックスの種類
		/// </summary>
		public SearchType SelectedType => mSelectedType;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public UcCustomSearchBox()
		{
			// InitializeComponent must run first because it creates tbxSearch and btnDrop, which
			// InitializeControl and SubscribeEvent use.
			this.InitializeComponent();

			this.InitializeControl();

			this.SubscribeEvent();

			if (!this.DesignMode)
			{
				this.InitializeDropDownData();
				this.InitializeDropDownControl();
			}
		}
		#endregion

		#region 関数

		#region Set系関数

		/// <summary>
		/// ドロップダウンに表示するデータと透かし文字セット関数
		/// 
		/// </summary>
		/// <param name="comboSourceDict"></param>
		/// <param name="watermarkDict"></param>
		public void SetSource(Dictionary<SearchType, IComboBoxSourceItem> comboSourceDict, Dictionary<SearchType, string> watermarkDict)
		{
			// Everything is cleared before the null check, so passing null leaves an empty list
			// and empty dictionaries. mSelectedType and the shown watermark are not changed here.
			this.ComboBoxSourceDictionary.Clear();
			this.WatermarkDictionary.Clear();

			lvDrop.Items.Clear();

			if (comboSourceDict == null || watermarkDict == null)
			{
				return;
			}

			// 設定がある種別のみ反映する
			if (comboSourceDict.ContainsKey(SearchType.Text))
			{
				this.ComboBoxSourceDictionary[SearchType.Text] = comboSourceDict[SearchType.Text];
				// Rows are added in a fixed order, Text then Tag, whatever order the caller's
				// dictionary has.
				this.AddDropDownItem(comboSourceDict[SearchType.Text].Display, SearchType.Text);
			}

			if (comboSourceDict.ContainsKey(SearchType.Tag))
			{
				this.ComboBoxSourceDictionary[SearchType.Tag] = comboSourceDict[SearchType.Tag];
				this.AddDropDownItem(comboSourceDict[SearchType.Tag].Display, SearchType.Tag);
			}

			// Watermarks are copied separately from the source items. A kind with an item but no
			// watermark makes UpdateWatermarkAndReadOnlyStyle and the selection handler return
			// early.
			if (watermarkDict.ContainsKey(SearchType.Text))
			{
				this.WatermarkDictionary[SearchType.Text] = watermarkDict[SearchType.Text];
			}

			if (watermarkDict.ContainsKey(SearchType.Tag))
			{
				this.WatermarkDictionary[SearchType.Tag] = watermarkDict[SearchType.Tag];
			}
		}

		#endregion

		#region 初期化

		/// <summary>
		/// 共通コントロール初期化関数
		/// </summary>
		private void InitializeControl()
		{
			// Copies the font that InitializeComponent set on the control and gives the button a
			// flat, window-colored look.
			this.tbxSearch.Font = this.Font;
			this.btnDrop.Font = this.Font;
			this.btnDrop.BackColor = SystemColors.Window;
			this.btnDrop.FlatStyle = FlatStyle.Flat;
		}

		/// <summary>
		/// ドロップダウン表示用データコレクション初期化関数
		/// </summary>
		private void InitializeDropDownData()
		{
			// ドロップダウンに表示するデータ初期化
			this.ComboBoxSourceDictionary = new Dictionary<SearchType, IComboBoxSourceItem>();
			// Both keys are preset, with null items and empty watermarks, so lookups find a key
			// before SetSource runs; SetSource later clears them and keeps only the kinds
			// supplied.
			this.ComboBoxSourceDictionary[SearchType.Text] = null;
			this.ComboBoxSourceDictionary[SearchType.Tag] = null;

			this.WatermarkDictionary = new Dictionary<SearchType, string>();
			this.WatermarkDictionary[SearchType.Text] = string.Empty;
			this.WatermarkDictionary[SearchType.Tag] = string.Empty;
		}

		/// <summary>
		/// ドロップダウンリストの初期化
		/// </summary>
		private void InitializeDropDownControl()
		{
			// 外観構成用
			this.lvDrop = new ListView();
			this.lvDrop.View = View.Details;
			this.lvDrop.BorderStyle = BorderStyle.FixedSingle;
			this.lvDrop.MultiSelect = false;
			this.lvDrop.FullRowSelect = true;
			this.lvDrop.HideSelection = false;
			this.lvDrop.HeaderStyle = ColumnHeaderStyle.None;
			this.lvDrop.GridLines = true;

			this.lvDrop.Columns.Add(new ColumnHeader());
			// The width is fixed when the list is built: the designer width of 280 gives 259. The
			// Resize handler leaves it unchanged.
			this.lvDrop.Columns[0].Width = this.Width - 21;	// ドロップダウンを閉じるボタン付近の良い感じの幅

			this.lvDrop.Font = this.Font;
			this.lvDrop.Scrollable = false;

			this.lvDrop.ItemSelectionChanged += new ListViewItemSelectionChangedEventHandler(this.LvDrop_ItemSelectionChanged);

			// The host wraps the ListView so it can be placed in tsDrop; BtnDrop_Click adds it to
			// tsDrop's items when opening.
			this.tsHost = new ToolStripControlHost(this.lvDrop);
			this.tsHost.Font = this.Font;
		}

		/// <summary>
		/// イベントのサブスクライブ
		/// </summary>
		private void SubscribeEvent()
		{
			this.Load += new EventHandler(this.CustomUcSearchBox_Load);
			this.Resize += new EventHandler(this.CustomUcSearchBox_Resize);

			this.tbxSearch.Click += new EventHandler(this.TbxSearch_Click);
			this.tbxSearch.KeyDown += new KeyEventHandler(this.TbxSearch_KeyDown);

			this.btnDrop.MouseLeave += new EventHandler(this.BtnDrop_MouseLeave);
			this.btnDrop.MouseHover += new EventHandler(this.BtnDrop_MouseHover);
			this.btnDrop.Click += new EventHandler(this.BtnDrop_Click);

			this.tsDrop.Closed += new ToolStripDropDownClosedEventHandler(this.TsDrop_Closed);
		}

		#endregion

		#region ドロップダウン項目系関数

		/// <summary>
		/// ドロップダウンリストの項目追加
		/// </summary>
		/// <param name="displayText"></param>
		/// <param name="searchType"></param>
		private void AddDropDownItem(string displayText, SearchType searchType)
		{
			// The SearchType kept in Tag is what FindDropDownItem and LvDrop_ItemSelectionChanged
			// read back.
			var dropDownItem = this.lvDrop.Items.Add(displayText);
			dropDownItem.Tag = searchType;
		}

		/// <summary>
		/// ドロップダウンリストからTagが指定の検索種別である項目を取得する
		/// </summary>
		/// <param name="searchType"></param>
		/// <returns></returns>
		private ListViewItem FindDropDownItem(SearchType searchType)
		{
			ListViewItem wkItem = null;

			// Every row is scanned, so the last match is returned, or null when no row has that
			// kind.
			foreach (ListViewItem item in this.lvDrop.Items)
			{
				if (item != null && item.Tag is SearchType tag && tag == searchType)
				{
					wkItem = item;
				}
			}
			return wkItem;
		}

		#endregion

		/// <summary>
		/// 透かし文字および書き込みの許可スタイルの更新
		/// </summary>
		private void UpdateWatermarkAndReadOnlyStyle()
		{
			// After a SetSource that omitted the current kind, the text and read-only state are
			// left as they were.
			if (!this.ComboBoxSourceDictionary.ContainsKey(this.mSelectedType) || !this.WatermarkDictionary.ContainsKey(this.mSelectedType))
			{
				return;
			}

			IComboBoxSourceItem wkItem = (IComboBoxSourceItem)this.ComboBoxSourceDictionary[this.mSelectedType];
			string wkWatermarkText = (string)this.WatermarkDictionary[this.mSelectedType];

			// Goes through the overridden Text property, so the text box is emptied and typed
			// search text does not carry over to the new kind.
			this.Text = string.Empty;
			this.WatermarkText = wkWatermarkText ?? string.Empty;

			// TagとTextで透かし文字および書き込みの許可スタイルを変えたい場合に変更する
			if (this.mSelectedType == SearchType.Text)
			{
				// Text searches are typed freely, while Tag keeps the box read-only.
				this.ReadOnly = false;
			}
			else if (this.mSelectedType == SearchType.Tag)
			{
				this.ReadOnly = true;
			}
		}

		/// <summary>
		/// ドロップダウンリスト・項目高さ取得関数
		/// </summary>
		/// <returns></returns>
		private int GetDropDownItemHeight()
		{
			// ドロップダウンの表示リストは起動している必要があるため注意
			if (this.lvDrop == null)
			{
				// A fixed 16-pixel row is used while the list has not been created yet.
				return 16;	// リサイズ処理のタイミングでインスタンスがnullにならないための判定
			}
			else if (this.lvDrop.Items == null || this.lvDrop.Items.Count == 0)
			{
				// With no rows to measure, the font height stands in for a row.
				return this.lvDrop.Font.Height;
			}
			else
			{
				// Measures the real first row, so grid lines and font changes are included.
				return this.lvDrop.GetItemRect(0).Height;
			}
		}

		/// <summary>
		/// 下三角ドロップダウン向き制御
		/// </summary>
		/// <param name="isOpen"></param>
		private void UpdateDropDownButtonStatus(bool isOpen)
		{
			// The arrow points up while the list is open and down when it is closed.
			if (isOpen)
			{
				this.btnDrop.DropDownButtonDirection = CustomDropDownArrowButton.DropDownArrowDirectionType.Up;
			}
			else
			{
				this.btnDrop.DropDownButtonDirection = CustomDropDownArrowButton.DropDownArrowDirectionType.Down;
			}
		}

		#endregion

		#region イベントハンドラ

		/// <summary>
		/// Load時イベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void CustomUcSearchBox_Load(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Resize時リサイズイベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void CustomUcSearchBox_Resize(object sender, EventArgs e)
		{
			// テキストボックスの標準的高さを下回ったら強制リサイズする
			if (this.Height < this.tbxSearch.PreferredHeight + 1)
			{
				// Keeps the control one pixel taller than the text box's preferred height; for a
				// preferred height of 23, a height of 20 is raised to 24.
				this.Height = this.tbxSearch.PreferredHeight + 1;
			}
		}

		/// <summary>
		/// ドロップダウンボタン：マウスカーソル変更（ホバー時）
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BtnDrop_MouseHover(object sender, EventArgs e)
		{
			// Sets the user control's cursor, which the child controls show unless they set their
			// own.
			this.Cursor = Cursors.Hand;
		}

		/// <summary>
		/// ドロップダウンボタン：マウスカーソル戻し（ホバー解除時）
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BtnDrop_MouseLeave(object sender, EventArgs e)
		{
			this.Cursor = Cursors.Default;
		}

		/// <summary>
		/// ドロップダウンボタン：クリック
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BtnDrop_Click(object sender, EventArgs e)
		{
			// 開閉処理中は項目選択イベントを一時的に解除する
			this.lvDrop.ItemSelectionChanged -= new ListViewItemSelectionChangedEventHandler(this.LvDrop_ItemSelectionChanged);

			// The handler is removed before this try and added back in finally, so it stays
			// attached exactly once even if showing the drop-down throws.
			try
			{
				if (mIsOpen == false)
				{
					// The height shows between one and eight rows: 0 rows gives 1 row, 2 rows of
					// 17 pixels give 2*17+2 = 36, and 12 rows are cut to 8.
					this.lvDrop.Size = new Size(Width, Math.Min(MAX_ITEM_COUNT_FOR_DISP_AREA, Math.Max(this.lvDrop.Items.Count, 1)) * this.GetDropDownItemHeight() + 2);

					if (this.tsHost != null)
					{
						this.tsHost.Margin = new Padding(0);    // ToolStripの親パネルにマージン設定があっても0をセット
						this.tsDrop.Padding = new Padding(0);   // 上記処理のドロップダウンバージョン

						this.tsDrop.Items.Add(this.tsHost);
						// Placed one pixel left of the control and two pixels above its bottom
						// edge, so the list overlaps the box border.
						this.tsDrop.Show(this, new Point(-1, this.Height - 2)); // ドロップダウンの表示位置を微調整
					}
				}
				else
				{
					// Hide closes with reason CloseCalled, which TsDrop_Closed ignores, so the
					// toggle below alone updates the state.
					this.tsDrop.Hide();
				}

				// mIsOpen flips here and is reset in LvDrop_ItemSelectionChanged. If the drop-down
				// closes any other way, for example by clicking outside it, TsDrop_Closed resets it.
				mIsOpen = !mIsOpen;
				this.UpdateDropDownButtonStatus(mIsOpen);


				// 下三角ボタンの更新
				this.btnDrop.Refresh();
			}
			finally
			{
				// イベントのサブスクライブは必ず生存安定させる
				this.lvDrop.ItemSelectionChanged += new ListViewItemSelectionChangedEventHandler(this.LvDrop_ItemSelectionChanged);
			}
		}

		/// <summary>
		/// ドロップダウンが閉じられた時（開閉状態の同期）
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void TsDrop_Closed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			// Hide呼び出し元およびボタン上のクリックはボタン側の処理で状態を更新する
			if (e.CloseReason == ToolStripDropDownCloseReason.CloseCalled ||
				(e.CloseReason == ToolStripDropDownCloseReason.AppClicked && this.btnDrop.ClientRectangle.Contains(this.btnDrop.PointToClient(Cursor.Position))))
			{
				// A click on the button while the list is open first closes it as AppClicked. If
				// the state were reset here, BtnDrop_Click would then see it closed and reopen the
				// list at once.
				return;
			}

			// Any other close, such as Escape or a click elsewhere, only resets the arrow and the
			// flag.
			this.mIsOpen = false;
			this.UpdateDropDownButtonStatus(this.mIsOpen);
			this.btnDrop.Refresh();
		}

		/// <summary>
		/// テキストボックスクリック（外部連携）
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void TbxSearch_Click(object sender, EventArgs e)
		{
			// The event is re-raised with this control as sender instead of the inner text box.
			this.TextBoxClick?.Invoke(this, e);
		}

		/// <summary>
		/// テキストボックスキーダウン（外部連携）
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void TbxSearch_KeyDown(object sender, KeyEventArgs e)
		{
			this.TextBoxKeyDown?.Invoke(this, e);
		}

		/// <summary>
		/// ドロップダウンが開いている時のリストアイテムをクリック（対象選択更新）
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void LvDrop_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
		{
			// ListView raises this event for the deselected old row as well as the newly selected
			// one. Rows without a SearchType tag and deselections are ignored.
			if (e.Item == null || e.Item.Tag == null || e.Item.Tag is SearchType == false)
			{
				return;
			}

			var wkSerchType = (SearchType)e.Item.Tag;
			if (e.IsSelected == false)
			{
				return;
			}

			// The kind is stored before the dictionary check, so it changes even when the
			// watermark and the event are skipped below.
			this.mSelectedType = wkSerchType;

			// 再度シングルクリックしない限りは、描画更新しても下三角ボタンをドロップダウンしない仕様
			this.tsDrop.Hide();
			// Hide closes with CloseCalled, which TsDrop_Closed ignores, so the flag is cleared
			// here directly.
			this.mIsOpen = false;
			this.UpdateDropDownButtonStatus(this.mIsOpen);

			if (this.ComboBoxSourceDictionary.ContainsKey(wkSerchType) == false ||
				this.WatermarkDictionary.ContainsKey(wkSerchType) == false)
			{
				return;
			}

			// 描画更新
			this.UpdateWatermarkAndReadOnlyStyle();

			// 外側にドロップダウンリストの項目が変更されたことをお知らせ
			this.SelectedItemChanged?.Invoke(this.ComboBoxSourceDictionary[wkSerchType]);
		}
		#endregion

		#region Designer Code

		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		/// <param name="disposing">マネージド リソースが破棄される場合 true、破棄されない場合は false です。</param>
		protected override void Dispose(bool disposing)
		{
			// InitializeComponent never assigns components, so this branch is skipped and only
			// base disposal runs.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region コンポーネント デザイナーで生成されたコード

		/// <summary> 
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を 
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
            this.btnDrop = new CustomDropDownArrowButton();
            this.tbxSearch = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.CustomWatermarkTextBox();
            this.SuspendLayout();
            // 
            // btnDrop
            // 
            this.btnDrop.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnDrop.DropDownButtonDirection = BRILAVEL.GENNECT.One.Gui.Winforms.Button.CustomDropDownArrowButton.DropDownArrowDirectionType.Down;
            this.btnDrop.DropDownButtonImageMargin = new System.Windows.Forms.Padding(1);
            this.btnDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnDrop.Location = new System.Drawing.Point(256, 0);
            this.btnDrop.Margin = new System.Windows.Forms.Padding(0);
            this.btnDrop.Name = "btnDrop";
            this.btnDrop.Size = new System.Drawing.Size(22, 23);
            this.btnDrop.TabIndex = 1;
            this.btnDrop.UseVisualStyleBackColor = true;
            // 
            // tbxSearch
            // 
            this.tbxSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbxSearch.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbxSearch.Location = new System.Drawing.Point(0, 0);
            this.tbxSearch.Margin = new System.Windows.Forms.Padding(0);
            this.tbxSearch.Name = "tbxSearch";
            this.tbxSearch.Size = new System.Drawing.Size(257, 23);
            this.tbxSearch.TabIndex = 0;
            // 
            // UcCustomSearchBox
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnDrop);
            this.Controls.Add(this.tbxSearch);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "UcCustomSearchBox";
            this.Size = new System.Drawing.Size(280, 24);
            this.ResumeLayout(false);
            this.PerformLayout();

		}

		#endregion
		#endregion

		/// <summary>
		/// 検索ボックスの種類
		/// </summary>
		public enum SearchType
		{
			/// <summary>
			/// Being first, Text is the default value (0) of any SearchType field.
			/// </summary>
			Text,
			Tag,
		}

		/// <summary>
		/// ドロップダウンの選択が変更された際のイベント
		/// </summary>
		/// <param name="item"></param>
		public delegate void SelectedItemChangedEventHandler(object item);
		/// <summary>
		/// Raised only from LvDrop_ItemSelectionChanged, with the chosen IComboBoxSourceItem passed
		/// as object.
		/// </summary>
		public event SelectedItemChangedEventHandler SelectedItemChanged;

		/// <summary>
		/// クリックイベント（単純に外側のフォームへのイベント伝達）
		/// </summary>
		public event EventHandler TextBoxClick;

		/// <summary>
		/// キーダウン（単純に外側のフォームへのイベント伝達）
		/// </summary>
		public event KeyEventHandler TextBoxKeyDown;

		/// <summary>
		/// ドロップダウンの選択内容
		/// </summary>
		public Dictionary<SearchType, IComboBoxSourceItem> ComboBoxSourceDictionary { get; private set; } = new Dictionary<SearchType, IComboBoxSourceItem>();

		/// <summary>
		/// ドロップダウンに紐づいた透かし文字
		/// </summary>
		public Dictionary<SearchType, string> WatermarkDictionary { get; private set; } = new Dictionary<SearchType, string>();
	}
}
