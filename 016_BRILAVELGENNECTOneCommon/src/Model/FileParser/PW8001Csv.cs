namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// PW8001 / PW4001 の CSV のパーサ（PW3390 と同じ2つの形式です）
    /// </summary>
    public class PW8001Csv : PW3390Csv
    {
        public PW8001Csv(string file, string serial, string model) : base(file, serial, model)
        {
        }
    }
}
