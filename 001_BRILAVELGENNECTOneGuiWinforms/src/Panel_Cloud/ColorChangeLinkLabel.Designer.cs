using System;
using System.Drawing;

using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
    public class ColorChangeLinkLabel : LinkLabel
    {
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// リンクラベルにマウスが入ったときの色
        /// </summary>
        private Color _MouseEnterColor = Color.DodgerBlue;
        public Color MouseEnterColor
        {
            get
            {
                return _MouseEnterColor;
            }
            set
            {
                _MouseEnterColor = value;
            }
        }

        /// <summary>
        /// ラベルのデフォルトの色
        /// </summary>
        private Color _DefaultColor = Color.Black;
        public Color DefaultColor
        {
            get
            {
                return _DefaultColor;
            }
            set
            {
                _DefaultColor = value;
            }
        }



        public ColorChangeLinkLabel()
        {
            InitializeComponent();

            // Label の初期色を設定
            LinkColor = DefaultColor;

        }

        /// <summary>
        /// リンクラベルの色変更を行う
        /// </summary>
        public void ChangeLinkLabelIsEnter(bool isEnter)
        {
            if (isEnter)
            {
                LinkColor = _MouseEnterColor;
                LinkBehavior = LinkBehavior.AlwaysUnderline;
            }
            else
            {
                LinkColor = _DefaultColor;
                LinkBehavior = LinkBehavior.NeverUnderline;
            }
        }

        /// <summary>
        /// マウスが要素内に入ったら色を変更する
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseEnter(EventArgs e)
        {
            LinkColor = _MouseEnterColor;
            LinkBehavior = LinkBehavior.AlwaysUnderline;

            base.OnMouseEnter(e);
        }



        /// <summary>
        /// マウスが要素から外れたら色を戻す
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseLeave(EventArgs e)
        {
            LinkColor = _DefaultColor;
            LinkBehavior = LinkBehavior.NeverUnderline;

            base.OnMouseLeave(e);
        }



        /// <summary>
        /// リソースをクリーンアップする
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        #region コンポーネント デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }



        #endregion
    }
}
