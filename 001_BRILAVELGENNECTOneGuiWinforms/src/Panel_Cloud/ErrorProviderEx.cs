/*
 * Extends ErrorProvider so that one instance can mark a control with either a caution icon or a
 * check icon, each with a tooltip message, and records in isError which of the two was set last.
 * Both setters clear the provider first, so only the most recently marked control shows an icon.
 */
using System.ComponentModel;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud {
	/// <summary>
	/// OKアイコンに変わるErrorProviderクラス。
	/// </summary>
	public class ErrorProviderEx : ErrorProvider {
		//ユーザが正常値の入力をしているとき、ErrorProviderのアイコンをOKアイコンに変更する。

		#region フィールド
		private IContainer components;
		#endregion /フィールド

		/// <summary>
		/// エラー表示の状態になっているかどうかを示す。
		/// </summary>
		public bool isError { get; set; }

		/// <summary>
		/// Set once by the constructor, to MiddleRight unless the overload taking an alignment is
		/// used, and applied on every call to either setter.
		/// </summary>
		private ErrorIconAlignment IconAlignment { get; set; }

		public ErrorProviderEx() {
			InitializeComponent();
			isError = false;
			IconAlignment = ErrorIconAlignment.MiddleRight;
		}

		public ErrorProviderEx(ErrorIconAlignment alignment) {
			InitializeComponent();
			isError = false;
			IconAlignment = alignment;
		}

		/// <summary>
		/// エラーアイコンに設定する。
		/// </summary>
		/// <param name="control"></param>
		/// <param name="message"></param>
		public void SetErrorState(Control control , string message) {
			// Icon is shared by every control on this provider, so clearing first keeps a
			// previously marked control from switching icons as well.
			Clear();
			SetIconAlignment(control , IconAlignment);
			SetIconPadding(control , 3);
			BlinkStyle = ErrorBlinkStyle.NeverBlink;
			Icon = Resources.caution_16;
			SetError(control , message);
			// isError only records which setter ran last.
			isError = true;
		}

		/// <summary>
		/// OKアイコンに設定する。
		/// </summary>
		/// <param name="control"></param>
		/// <param name="message"></param>
		public void SetOKState(Control control , string message) {
			Clear();
			SetIconAlignment(control , IconAlignment);
			SetIconPadding(control , 3);
			BlinkStyle = ErrorBlinkStyle.NeverBlink;
			Icon = Resources.check_simple;
			// SetError is called even in the OK state because the provider shows an icon only for
			// a non-empty message; an empty message would leave no check icon.
			SetError(control , message);
			isError = false;
		}

		/// <summary>
		/// 使用済みのリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
		protected override void Dispose(bool disposing) {
			if(disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
