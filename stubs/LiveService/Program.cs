/*
 * Stand-in for the order web service that the Customer Orders program calls. It hosts the
 * program's own contract (Service1Soap) over plain SOAP on this machine and keeps its data in
 * memory, starting from Seed.xml beside it or from the file named as the first argument.
 */
using System;
using System.Configuration;
using System.ServiceModel;

namespace LiveService
{
    static class Program
    {
        static void Main(string[] args)
        {
            string seed = args.Length > 0 ? args[0] : System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Seed.xml");
            string url = ConfigurationManager.AppSettings["ServiceUrl"];
            using (var host = new ServiceHost(new OrderService(seed), new Uri(url)))
            {
                var binding = new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue };
                host.AddServiceEndpoint(typeof(BelneZo.LiveService.Service1Soap), binding, "");
                host.Open();
                Console.WriteLine("Order service stand-in listening at " + url);
                // Serves until the process is stopped.
                System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            }
        }
    }
}
