using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
    /// <summary>
    /// クラウド作成時のネットワーク通信で発生するエラー
    /// </summary>
    public class CloudCreateAPIErrorMessage
    {

        private Dictionary<string, string> messageDict { get; set; }

        /// <summary>
        /// クラウド作成時のネットワーク通信で発生するエラー
        /// </summary>
        public CloudCreateAPIErrorMessage()
        {
            InitializeMessageDict();
        }
        /// <summary>
        /// メッセージのディクショナリを初期化します
        /// </summary>
        private void InitializeMessageDict()
        {
            // Each key is the exact English reason sent by the cloud service and each value the
            // localized text to show. An empty value means no translation, and MakeErrorMessage
            // falls back to the raw reason.
            messageDict = new Dictionary<string, string>()
            {
                //1："Invalid credentials.", "認証情報が無効です。",
                { "Invalid credentials.", Resources.Msg_Cloud_InvalidCredentials },

                //2："SecondPassword credentials is invalid.", "認証情報に2次パスワードが一致しません。",
                { "SecondPassword credentials is invalid.", Resources.Msg_Cloud_SecondPwd_Invalid },

                //3："AuthCode credentials is invalid.",   認証コード認証に失敗しました。
                { "AuthCode credentials is invalid.",   Resources.Msg_Cloud_AuthCodeCredentials_Invalid },

                //4："The email has already been used.",    すでに使われています。
                { "The email has already been used.", Resources.Msg_Cloud_EmailAlreadyUsed },

                //5："Email is invalid format.", Eメールの形式が不正です。
                { "Email is invalid format.", Resources.Msg_Cloud_Email_InvalidFormat  },

                //6："Email must not be empty.",        Eメールが指定されていません。
                { "Email must not be empty.", Resources.Msg_Cloud_EmailEmpty },

                //7："Code is invalid.",
                { "Code is invalid.", Resources.Msg_Cloud_CodeisInvalid },

                //8："Code is invalid format.", 確認コードの形式が不正です。
                { "Code is invalid format.", Resources.Msg_Cloud_Code_InvalidFormat },

                //9："Password must not be empty.", パスワードが指定されていません。
                { "Password must not be empty.", Resources.Msg_Cloud_PasswordEmpty },

                // 10："Password is too short.(must be over 8)",パスワード文字数が短すぎます（8文字以上）
                { "Password is too short.(must be over 8)", Resources.Msg_Cloud_PwdTooShort },


                // 11："Password must contain at least one each of upper and lower case letters and numbers.",
                { "Password must contain at least one each of upper and lower case letters and numbers.", Resources.Msg_Cloud_PwdNotContainLetters },



                // 12："Password is invalid format.",password は不正な形式です文字数が 8 以上 20 以下且つ半角英数のみ
                { "Password is invalid format.", Resources.Msg_Cloud_Pwd_InvalidFormat },


                //13："Credentials is invalid.", Credentialsが不正です
                { "Credentials is invalid.", Resources.Msg_Cloud_Credentials_Invalid },


                // 14："Type must be one of the following options (png/jpg/gif/bmp).", 形式が指定されていません。
                { "Type must be one of the following options (png/jpg/gif/bmp)." , Resources.Msg_Cloud_IconImageFormat},

                //15："This ip address is locked.",多重のログイン失敗によるロックがかかっています。しばらく時間をおいて再度お試しください。
                { "This ip address is locked.","" },
                //16："This user is locked.", 多重のログイン失敗によるロックがかかっています。しばらく時間をおいて再度お試しください。
                { "This user is locked.", "" },

                // 17："Name is too long.(must be under 50)",
                { "Name is too long.(must be under 50)", Resources.Msg_Cloud_UserNameTooLong },

                // 18：Your account is registered in another country.
                { "Your account is registered in another country.", Resources.Msg_Cloud_AnotherCountry},
            };



        }


        /// <summary>
        /// Returns the untranslated reason from an error reply, or the general error text if it
        /// cannot be extracted.
        /// </summary>
        public string GetOriginalAPIErrorMessage(string errorReason)
        {
            string origMsg = string.Empty;

            try
            {
                //インターネットに接続できない場合
                if (errorReason == "Cannot connect to the Internet")
                {
                    // エラーをそのまま出す
                    return errorReason;
                }
                else
                {
                    // Returns the parsed server reason without translation.
                    return GetDetailErrorReason(errorReason);
                }
            }
            catch (Exception)
            {
                // Reached when the reply cannot be parsed.
                origMsg = Resources.Msg_Error_General;
            }

            return origMsg;
        }
        /// <summary>
        /// Turns an error reply into a message for the user, translated when a matching entry
        /// exists and otherwise the raw reason.
        /// </summary>
        public string MakeErrorMessage(string errorReason)
        {
            string errMsg = string.Empty;


            try
            {
                //インターネットに接続できない場合
                if (errorReason == "Cannot connect to the Internet")
                {
                    // Only this case is replaced with a localized text without parsing, since the
                    // reply carries no "reason" field.
                    errMsg = Resources.Msg_Cloud_CannotConnect_Internet;
                    return errMsg;
                }
                else if (errorReason == "Unauthorized Error")
                {
                    // Passed through unchanged, presumably so callers can compare against this
                    // exact text.
                    return "Unauthorized Error";
                }
                else
                {
                    string reason = GetDetailErrorReason(errorReason);

                    // Keys must equal the server reply text character for character, including
                    // case and trailing period.
                    if (messageDict.ContainsKey(reason))
                    {
                        errMsg = messageDict[reason];
                    }


                    // 翻訳がない場合、そのまま返す
                    if(string.IsNullOrEmpty(errMsg) )
                    {
                        // Covers both an unknown reason and the locked replies mapped to an empty
                        // string, so the user sees the server's own English text.
                        errMsg = reason;
                    }
                }

            }
            catch (Exception)
            {
                errMsg = Resources.Msg_Error_General;
            }

            return errMsg;


        }

        /// <summary>
        /// responseのエラー理由から工程を取り出します
        /// </summary>
        /// <param name="reason"></param>
        /// <returns></returns>
        private string GetDetailErrorReason(string reason)
        {
            // Expects a reply body like ..."reason": "text"}: skipping 8 characters past the start
            // of "reason" passes the word, its closing quote and the colon. A reply without
            // "reason" gives IndexOf -1, so 7 characters are dropped from the start instead.
            string errMessage = reason.Remove(0, (reason.IndexOf("reason") + 8));
            // Cuts at the first closing brace; with none, IndexOf is -1 and Remove throws, which
            // both callers turn into the general error message.
            errMessage = errMessage.Remove(errMessage.IndexOf("}"));

            // Removes line breaks, every double quote and surrounding white space, so the text
            // matches the dictionary keys exactly.
            errMessage = new char[] { '\r', '\n', '"' }
                        .Aggregate(errMessage, (s, c) => s.Replace(c.ToString(), "")).Trim();

            return errMessage;


        }

    }
}
