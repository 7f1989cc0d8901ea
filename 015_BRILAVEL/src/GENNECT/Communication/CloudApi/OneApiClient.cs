namespace BRILAVEL.GENNECT.Communication.CloudApi
{
    /// <summary>
    /// クラウドのサインインサービスのクライアント。
    /// Stand-in: the sign-in service cannot be reached here, so the client always reports
    /// "not logged in" and "not in cloud mode".
    /// </summary>
    public class OneApiClient
    {
        private static OneApiClient mInstance;

        public class LoginInfo
        {
            public bool IsLogin { get; internal set; }
            public bool IsCloudMode { get; internal set; }
        }

        public LoginInfo Info { get; private set; } = new LoginInfo();

        public static OneApiClient GetInstance(bool isCreate)
        {
            if (mInstance == null && isCreate)
            {
                mInstance = new OneApiClient();
            }
            return mInstance;
        }

        /// <summary>
        /// サインイン状態を読み込む(常に未ログイン)
        /// </summary>
        public void Load()
        {
            Info = new LoginInfo();
        }
    }
}
