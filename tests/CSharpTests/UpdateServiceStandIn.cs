/*
 * Prepares a temporary releases folder with a ClassMaster subfolder holding one small .msi per
 * given version. It then starts serve.sh under bash with that folder and Port, and returns only
 * once the port accepts a TCP connection. Dispose stops the process and removes the folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;

namespace ClassMaster.Tests
{
    /// <summary>
    /// Runs stubs/update-service/serve.sh on the port the tests' UpdateServiceUrl names, over a
    /// fresh releases folder holding ClassMaster's given versions.
    /// </summary>
    public sealed class UpdateServiceStandIn : IDisposable
    {
        public const int Port = 18765;
        readonly Process _server;
        readonly string _releases = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());

        public UpdateServiceStandIn(params string[] versions)
        {
            Directory.CreateDirectory(Path.Combine(_releases, "ClassMaster"));
            foreach (string v in versions)
                File.WriteAllText(Path.Combine(_releases, "ClassMaster", v + ".msi"), "installer " + v);
            string script = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/update-service/serve.sh"));
            _server = Process.Start(new ProcessStartInfo("bash", "\"" + script + "\" \"" + _releases + "\" " + Port) { UseShellExecute = false });
            // Makes up to 100 attempts 100 ms apart, about ten seconds, before giving up with a
            // TimeoutException.
            for (int i = 0; i < 100; i++)
            {
                try { using (new TcpClient("127.0.0.1", Port)) return; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            throw new TimeoutException("The update service stand-in did not start.");
        }

        public void Dispose()
        {
            _server.Kill();
            // Waiting for the exit before deleting means the server has stopped when the folder is
            // removed.
            _server.WaitForExit();
            Directory.Delete(_releases, true);
        }
    }
}
