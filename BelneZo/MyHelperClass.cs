using System.Configuration;
using System.Net;

namespace BelneZo
{
    /// <summary>
    /// Tells the form's handlers whether a failed service call should be reported: only when the
    /// configured address still answers is the failure the service's own.
    /// </summary>
    static class MyHelperClass
    {
        public static bool CheckForInternetConnection()
        {
            try
            {
                using (var client = new WebClient())
                using (client.OpenRead(ConfigurationManager.AppSettings["ConnectionCheckUrl"]))
                    return true;
            }
            catch
            {
                return false;
            }
        }
    }
}
