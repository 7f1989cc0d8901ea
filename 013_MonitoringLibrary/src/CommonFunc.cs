using System.Runtime.Versioning;

namespace MonitoringLibrary
{
    public class CommonFunc
    {
        /// <summary>
        /// Gets the model name without the part after the first hyphen.
        /// </summary>
        /// <returns>The model name or String.Empty.</returns>
        public static string GetModelName(string modelName)
        {
            if(string.IsNullOrEmpty(modelName))
            {
                return string.Empty;
            }

            // Only the first hyphen counts: "AB-12-X" becomes "AB", and a name without a hyphen is
            // returned unchanged.
            int idx = modelName.IndexOf('-');
            if(idx >= 0)
            {
                modelName = modelName.Substring(0, idx);
            }

            return modelName;
        }
    }
}
