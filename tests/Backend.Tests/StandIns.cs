/*
 * Finds the repository root, picks free loopback ports and runs the database and SOAP processes
 * under mono. Each process counts as started only once its first output line shows it is ready.
 * StartDatabase starts a fresh process on every call, while SoapBaseUrl starts one process and
 * hands its URL to every later caller. Started processes are killed when the test domain exits or
 * unloads.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace Backend.Tests
{
    /// <summary>
    /// Starts the stand-ins that the tests need, once per test run, and stops them at the end.
    /// </summary>
    static class StandIns
    {
        /// <summary>
        /// Null until SoapBaseUrl first runs, then the shared base URL; it is read and written only
        /// under the lock.
        /// </summary>
        static string soapBase;

        public static string RepositoryRoot()
        {
            // Walks up from the test binaries one directory at a time until a directory holds
            // Backend.slnx, so the stubs folder is found wherever the build output lives.
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "Backend.slnx")))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
            return dir;
        }

        public static int FreePort()
        {
            // Port 0 lets the operating system choose an unused port, and the listener is stopped
            // at once so the child process can bind that port.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        public static Process StartMono(string exe, string arguments, string readyPrefix)
        {
            var process = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + arguments)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true
            });
            // Both hooks kill the child, so it does not outlive the test run.
            AppDomain.CurrentDomain.ProcessExit += (s, e) => process.Kill();
            AppDomain.CurrentDomain.DomainUnload += (s, e) => process.Kill();
            // ReadLine blocks until the child writes its first line. Null means the child exited
            // first, and any other first line means it failed to start.
            string line = process.StandardOutput.ReadLine();
            if (line == null || !line.StartsWith(readyPrefix))
                throw new InvalidOperationException(exe + " did not start: " + line);
            return process;
        }

        /// <summary>
        /// A new Draneza database stand-in over the data file, or the shipped one; answers its
        /// connection string.
        /// </summary>
        public static string StartDatabase(string dataFile = null, string options = "")
        {
            string dbDir = Path.Combine(RepositoryRoot(), "stubs", "DranezaDb");
            // Takes the first DranezaDb.exe found anywhere under bin, whichever build
            // configuration produced it, and throws if none has been built.
            string exe = Directory.GetFiles(Path.Combine(dbDir, "bin"), "DranezaDb.exe", SearchOption.AllDirectories)[0];
            int port = FreePort();
            StartMono(exe, port + " \"" + (dataFile ?? Path.Combine(dbDir, "dranezadb.xml")) + "\" " + options, "Listening ");
            // Pooling=false makes each SqlConnection open a new connection rather than reuse one
            // from the pool.
            return "Data Source=127.0.0.1," + port + ";Initial Catalog=Draneza;User ID=draneza;Password=test;Encrypt=false;Pooling=false";
        }

        /// <summary>The base URL of the SOAP stand-ins, over the data files in stubs/SoapHost.</summary>
        public static string SoapBaseUrl()
        {
            // The lock keeps parallel test classes from starting two SOAP processes.
            lock (typeof(StandIns))
            {
                if (soapBase == null)
                {
                    string hostDir = Path.Combine(RepositoryRoot(), "stubs", "SoapHost");
                    string exe = Directory.GetFiles(Path.Combine(hostDir, "bin"), "SoapHost.exe", SearchOption.AllDirectories)[0];
                    int port = FreePort();
                    StartMono(exe, port + " \"" + Path.Combine(hostDir, "posdata.xml") + "\" \"" + Path.Combine(hostDir, "fideliodata.xml") + "\"", "Serving ");
                    soapBase = "http://127.0.0.1:" + port + "/";
                }
                return soapBase;
            }
        }
    }
}
