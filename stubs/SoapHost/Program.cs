// STAND-IN, not a real service: a small self-hosting program that serves the SOAP stand-ins
// (the POS vendor's web service 1.0, VendorEPOSWS.asmx, and the Fidelio cruise PMS web
// service, FidelioSPMSWS.asmx) on Mono's System.Web (ASMX), with
// HttpListener on 127.0.0.1 and System.Web.Hosting.ApplicationHost.
// Usage: SoapHost.exe PORT POSDATA.xml FIDELIODATA.xml
using System;
using System.IO;
using System.Threading;
using System.Web.Hosting;

namespace SoapHost
{
    static class Program
    {
        static void Main(string[] args)
        {
            if (args.Length < 3)
            {
                Console.WriteLine("Usage: SoapHost.exe PORT POSDATA.xml FIDELIODATA.xml");
                Environment.Exit(2);
            }
            // The site is a copy of this program's files in a folder of its own (assemblies in its
            // bin folder, where the ASP.NET application domain loads them), so that a new build
            // here does not restart the running application.
            string programDir = AppDomain.CurrentDomain.BaseDirectory;
            string physicalDir = Path.Combine(Path.GetTempPath(), "soaphost-" + System.Diagnostics.Process.GetCurrentProcess().Id);
            Directory.CreateDirectory(Path.Combine(physicalDir, "bin"));
            foreach (string file in Directory.GetFiles(programDir))
                File.Copy(file, Path.Combine(physicalDir, file.EndsWith(".asmx") ? "" : "bin", Path.GetFileName(file)), true);
            var host = (ListenerHost)ApplicationHost.CreateApplicationHost(typeof(ListenerHost), "/", physicalDir);
            host.SetData(PosStore.DataFileKey, Path.GetFullPath(args[1]));
            host.SetData(FidelioStore.DataFileKey, Path.GetFullPath(args[2]));
            string prefix = host.Start(int.Parse(args[0]), physicalDir);
            Console.WriteLine("Serving " + prefix + "VendorEPOSWS.asmx and " + prefix + "FidelioSPMSWS.asmx");
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
