/*
 * Collects a trial user's email address, region choice and agreement to the terms of use and
 * privacy policy, and passes the user's button clicks on to the owning screen. Four handlers (the
 * agreement checkbox, the email box and both region radio buttons) run the same check and call
 * ChangeLikeEnabled(true) on the execute button only when the box is checked, the email text is
 * non-empty and a region is chosen. The owner subscribes to BtnExeStep1ClickEvent and
 * BtnCancelStep1ClickEvent, reads input through GetEmailText and GetIsChooseChina, shows errors
 * with SetErrorMessage and clears the form with InitializeControlValue.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Gui.Winforms.Button;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;


namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
  /// <summary>
  /// トライアルユーザーの場合のAuthentication、メールアドレス入力画面
  /// </summary>
  public partial class TrialUserEnterEmailPanel : UserControl
  {
    /// <summary>
    /// 実行ボタンがクリックされた時に発生するイベント
    /// </summary>
    public event EventHandler BtnExeStep1ClickEvent;

    /// <summary>
    /// 前の画面に戻るボタンがクリックされた時に発生するイベント
    /// </summary>
    public event EventHandler BtnCancelStep1ClickEvent;

    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="tosPath"></param>
    /// <param name="privacyPath"></param>
    public TrialUserEnterEmailPanel( string tosPath, string privacyPath )
    {
      // Every control field is created here, so this call must come before any handler is attached
      // or any property is set below.
      this.InitializeComponent();

      //チェックボックスのチェック変更イベント追加
      this.chkAgreePolicy.CheckedChanged += new EventHandler( this.chkAgreePolicy_CheckedChanged );

      //テキストボックスが変更された時に発生したイベントを追加
      this.tbxEmail.TextChanged += new EventHandler( this.TbxEmail_TextChanged );

      // The buttons do no work themselves; their clicks are forwarded to the public events.
      this.btnExeStep1.Click += new EventHandler( this.BtnExeStep1_Click );
      this.btnCancel.Click += new EventHandler( this.BtnCancel_Click );

      //ラジオボタンの選択変更イベント追加
      this.rbChina.CheckedChanged += new EventHandler( this.RbChina_CheckedChanged );

      //ラジオボタンの選択変更イベント追加
      this.rbGlobal.CheckedChanged += new EventHandler( this.RbOther_CheckedChanged );

      //汎用イベント追加
      this.linkLabel1.LinkClicked += new LinkLabelLinkClickedEventHandler( this.linkLabel1_LinkClicked );

      //操作不可
      this.btnExeStep1.ChangeLikeEnabled(false );

      // Keeps the link label out of the tab order.
      this.linkLabel1.TabStop=false;

      // The format template receives the two term texts, and the link ranges below are found again
      // inside the resulting string.
      this.linkLabel1.Text = string.Format(Resources.Txt_LinkLabel_AgreeTermsOfUser_PrivacyPolicy,
                                           Resources.Txt_TermsOfUser,
                                           Resources.Txt_PrivacyPolicy );

      //利用規約、プライバシーポリシーの部分のみリンク設定
      this.linkLabel1.Links.Add( this.linkLabel1.Text.IndexOf( Resources.Txt_TermsOfUser ),
                                 Resources.Txt_TermsOfUser.Length,tosPath );

      // Each link starts where IndexOf finds the term in the formatted text and spans the term's
      // length, so only that term is clickable; for the text "Agree to Terms" and the term
      // "Terms", start is 9 and length 5. The path is stored as LinkData, which
      // linkLabel1_LinkClicked hands to Process.Start.
      this.linkLabel1.Links.Add( this.linkLabel1.Text.IndexOf( Resources.Txt_PrivacyPolicy ),
                                 Resources.Txt_PrivacyPolicy.Length,privacyPath );

      // With AutoSize off, the radio buttons keep a fixed size and do not grow with their text.
      this.rbChina.AutoSize=this.rbGlobal.AutoSize=false;
      // Text that does not fit is cut off and shown with an ellipsis.
      this.rbChina.AutoEllipsis=this.rbGlobal.AutoEllipsis=true;

      // Keeps the global option at least 162 by 19 pixels.
      this.rbGlobal.MinimumSize=new System.Drawing.Size(162,19);

      // A new ToolTip replaces the instance the designer stored in this field, and the text below
      // is set on the new one.
      this.toolTipGlobal=new System.Windows.Forms.ToolTip();
      // Keeps the tip visible for 10000 ms, which is 10 seconds.
      this.toolTipGlobal.AutoPopDelay=10000;
      // Shows the tip even when the parent form is not active.
      this.toolTipGlobal.ShowAlways=true;
      this.toolTipGlobal.SetToolTip(this.rbGlobal,Resources.Msg_ToolTip_RbGlobal_SelectThis);

      this.toolTipChina=new System.Windows.Forms.ToolTip();
      this.toolTipChina.AutoPopDelay=10000;
      this.toolTipChina.ShowAlways=true;
      this.toolTipChina.SetToolTip(this.rbChina,Resources.Msg_ToolTip_RbChina_SelectThis);

      this.toolTipInfo=new System.Windows.Forms.ToolTip();
      this.toolTipInfo.AutoPopDelay=10000;
      this.toolTipInfo.ShowAlways=true;
      // Uses the radio buttons' current Text, which InitializeComponent has already loaded from
      // resources.
      this.toolTipInfo.SetToolTip(this.pbxInfo1,string.Format(Resources.Msg_ToolTip_ChooseCountry_Info,this.rbGlobal.Text,this.rbChina.Text ));
    }




    /// <summary>
    /// 前の画面に戻るボタンがクリックされた時に発生されるイベント
    /// </summary>
    private void BtnCancel_Click( object sender,EventArgs e )
    {
      //キャンセルボタンがクリックされていた場合、親オブジェクトでオーバーライド先のイベントを発生させる
      if( this.BtnCancelStep1ClickEvent!=null )
      {
        // Passes on the clicked button as sender, not this panel.
        this.BtnCancelStep1ClickEvent.Invoke( sender,e );
      }
    }

    /// <summary>
    /// 認証、メールアドレス入力実行ボタンがクリックされた時に発生されるイベント
    /// 親オブジェクトでオーバーライドされたメソッドを実行
    /// </summary>
    private void BtnExeStep1_Click( object sender,EventArgs e )
    {
      // With no subscriber, the click does nothing.
      if( this.BtnExeStep1ClickEvent!=null )
      {
        this.BtnExeStep1ClickEvent.Invoke( sender,e );
      }
    }


    /// <summary>
    /// 各コントロールの値をリセットする
    /// </summary>
    public void InitializeControlValue()
    {
      //メールアドレスのテキストボックスの値を空に変更
      this.tbxEmail.Text=string.Empty;
      this.btnExeStep1.ChangeLikeEnabled(false);
      // Puts the focus back in the email box so the user can type at once.
      this.ActiveControl=this.tbxEmail;
    }

    /// <summary>
    /// 画面のボタン操作不可にする
    /// </summary>
    public void SetBtnEnabled( bool flag )
    {
      // true makes the execute button look enabled, false makes it look disabled.
      this.btnExeStep1.ChangeLikeEnabled(flag );
    }

    /// <summary>
    /// エラーメッセージの表示を行う
    /// </summary>
    public void SetErrorMessage( string message )
    {
      // The label is red and cuts off long messages with an ellipsis.
      this.lblErrorMessage.Text=message;
    }



    /// <summary>
    /// メールアドレスのテキストボックスに入力された値を取得する
    /// </summary>
    public string GetEmailText()
    {
      // Returns the raw text; no trimming or format check is done here.
      return this.tbxEmail.Text;
    }

    /// <summary>
    /// 中国リージョンラジオボタンが選択されていたらTrueを返す
    /// </summary>
    public bool GetIsChooseChina()
    {
      // Returns false when the global option is chosen or when neither option is.
      return this.rbChina.Checked;
    }

    /// <summary>
    /// チェックボックスのチェックが変更されたときに発生するイベント
    /// </summary>
    private void chkAgreePolicy_CheckedChanged( object sender,EventArgs e )
    {
      //利用規約、プライバシーポリシーのチェックボックスにチェックが入っていて、
      //メールアドレスが有り、且つ、地域選択がなされている場合、利用開始ボタン操作可能
      if( this.chkAgreePolicy.Checked
       &&this.tbxEmail.Text!=string.Empty
       &&(this.rbChina.Checked||this.rbGlobal.Checked ) )
      {
        // Same rule as the other three handlers; a change to any one input re-checks all three
        // conditions.
        this.btnExeStep1.ChangeLikeEnabled(true);
      }
      else
      {
        //それ以外の場合は操作不可
        this.btnExeStep1.ChangeLikeEnabled(false);
      }
    }

    /// <summary>
    /// リンクラベルがクリックされたときに発生するイベント
    /// </summary>
    private void linkLabel1_LinkClicked( object sender,LinkLabelLinkClickedEventArgs e )
    {
      //リンク先を開く
      System.Diagnostics.Process.Start(e.Link.LinkData as string );
    }

    /// <summary>
    /// メールアドレスのテキストボックスに入力されたときに発生するイベント
    /// </summary>
    private void TbxEmail_TextChanged( object sender,EventArgs e )
    {
      //利用規約、プライバシーポリシーのチェックボックスにチェックが入っていて、
      //メールアドレスが有り、且つ、地域選択がなされている場合、利用開始ボタン操作可能
      if( this.chkAgreePolicy.Checked
       &&this.tbxEmail.Text!=string.Empty
       &&(this.rbChina.Checked||this.rbGlobal.Checked ) )
      {
        // Only an exactly empty string fails the check, so an address made of spaces alone counts
        // as filled.
        this.btnExeStep1.ChangeLikeEnabled(true);
      }
      else
      {
        //それ以外の場合は操作不可
        this.btnExeStep1.ChangeLikeEnabled(false);
      }
    }

    /// <summary>
    /// グローバルリージョンのラジオボタンが操作されたときに発生するイベント
    /// </summary>
    private void RbOther_CheckedChanged( object sender,EventArgs e )
    {
      //利用規約、プライバシーポリシーのチェックボックスにチェックが入っていて、
      //メールアドレスが有り、且つ、地域選択がなされている場合、利用開始ボタン操作可能
      if( this.chkAgreePolicy.Checked
       &&this.tbxEmail.Text!=string.Empty
       &&(this.rbChina.Checked||this.rbGlobal.Checked ) )
      {
        // Moving the selection from one region to the other raises CheckedChanged on both buttons,
        // so this check can run twice with the same result.
        this.btnExeStep1.ChangeLikeEnabled(true);
      }
      else
      {
        //それ以外の場合は操作不可
        this.btnExeStep1.ChangeLikeEnabled(false);
      }
    }

    /// <summary>
    /// 中国リージョンのラジオボタンが操作されたときに発生するイベント
    /// </summary>
    private void RbChina_CheckedChanged( object sender,EventArgs e )
    {
      //利用規約、プライバシーポリシーのチェックボックスにチェックが入っていて、
      //メールアドレスが有り、且つ、地域選択がなされている場合、利用開始ボタン操作可能
      if( this.chkAgreePolicy.Checked
       &&this.tbxEmail.Text!=string.Empty
       &&(this.rbChina.Checked||this.rbGlobal.Checked ) )
      {
        this.btnExeStep1.ChangeLikeEnabled(true);
      }
      else
      {
        //それ以外の場合は操作不可
        this.btnExeStep1.ChangeLikeEnabled(false);
      }
    }
  }
}
