// Stand-in for the project's own update and message TCP server, which is not in the repository.
// Written from the client side of the protocol (quasaNia.jwNetTools.clsClientFunctions): one text
// message per send, answered with "Go ahead", "PONG", "ALLOK", "NOTFOUND", data or a length.
// It serves a folder:
//   versions.txt          lines "progname<TAB>version<TAB>url<TAB>notes"
//   information/<key>.txt texts for GetInformation
//   files/<key>           files for GetChecksum (SHA-256, Base64) and GetFile / GetFilev2
//   messages.txt          SendMessage appends "progname<TAB>user&&&email&&&topic&&&message" here
// Usage: mono jwProgramServer.exe FOLDER PORT   (listens on 127.0.0.1 only)
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Threading;

namespace jwProgramServer
{
    public class Server
    {
        private readonly string folder;
        private readonly TcpListener listener;
        private volatile bool running = true;

        public Server(string folder, int port)
        {
            this.folder = folder;
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            new Thread(AcceptLoop) { IsBackground = true }.Start();
        }

        public int Port => ((IPEndPoint)listener.LocalEndpoint).Port;

        public void Stop() { running = false; listener.Stop(); }

        public static void Main(string[] args)
        {
            if (args.Length != 2) { Console.WriteLine("Usage: jwProgramServer FOLDER PORT"); Environment.Exit(1); }
            var s = new Server(args[0], int.Parse(args[1]));
            Console.WriteLine("Serving " + args[0] + " on 127.0.0.1:" + s.Port);
            Thread.Sleep(Timeout.Infinite);
        }

        private void AcceptLoop()
        {
            while (running)
            {
                TcpClient c;
                try { c = listener.AcceptTcpClient(); } catch (Exception) { return; }
                new Thread(() => Serve(c)) { IsBackground = true }.Start();
            }
        }

        private static string Read(NetworkStream s)
        {
            var buf = new byte[65536];
            int n = s.Read(buf, 0, buf.Length);
            if (n <= 0) throw new IOException("closed");
            return Encoding.Default.GetString(buf, 0, n);
        }

        private static void Write(NetworkStream s, string text)
        {
            var b = Encoding.Default.GetBytes(text);
            s.Write(b, 0, b.Length);
        }

        private string FilePath(string key) => Path.Combine(folder, "files", Path.GetFileName(key));

        private void Serve(TcpClient client)
        {
            using (client)
            {
                try
                {
                    var s = client.GetStream();
                    string id = Read(s);
                    if (id != "jwProgramServer" && id != "jwBenchmark") { Write(s, "ERROR"); return; }
                    Write(s, "Go ahead");
                    while (running)
                    {
                        string cmd = Read(s);
                        switch (cmd)
                        {
                            case "PING": Write(s, "PONG"); break;
                            case "Message":
                                Write(s, "Go ahead");
                                string prog = Read(s);
                                Write(s, "Go ahead");
                                string body = Read(s);
                                File.AppendAllText(Path.Combine(folder, "messages.txt"), prog + "\t" + body + Environment.NewLine);
                                Write(s, "ALLOK");
                                break;
                            case "VersionCheck":
                                Write(s, "Go ahead");
                                Write(s, Version(Read(s)));
                                break;
                            case "VersionCheckv2":
                                Write(s, "Go ahead");
                                string p2 = Read(s);
                                Write(s, "Go ahead");
                                Read(s); // local version
                                Write(s, "Go ahead");
                                Read(s); // additional message
                                Write(s, Version(p2));
                                break;
                            case "GetChecksum":
                                Write(s, "Go ahead");
                                string ck = FilePath(Read(s));
                                if (!File.Exists(ck)) { Write(s, "NOTFOUND"); break; }
                                using (var sha = SHA256.Create()) Write(s, Convert.ToBase64String(sha.ComputeHash(File.ReadAllBytes(ck))));
                                break;
                            case "GetInformation":
                                Write(s, "Go ahead");
                                string info = Path.Combine(folder, "information", Path.GetFileName(Read(s)) + ".txt");
                                Write(s, File.Exists(info) ? File.ReadAllText(info) : "NOTFOUND");
                                break;
                            case "SendFile":
                                Write(s, "Go ahead");
                                SendFile(s, FilePath(Read(s)));
                                break;
                            case "SendFilev2":
                                Write(s, "Go ahead");
                                string f2 = FilePath(Read(s));
                                if (!File.Exists(f2)) { Write(s, "NOTFOUND"); break; }
                                Write(s, "FN;" + Path.GetFileName(f2));
                                Read(s); // length of the additional message
                                Write(s, "Go ahead");
                                Read(s); // additional message
                                SendFile(s, f2);
                                break;
                            default: Write(s, "ERROR"); break;
                        }
                    }
                }
                catch (Exception) { }
            }
        }

        private string Version(string progname)
        {
            string f = Path.Combine(folder, "versions.txt");
            if (!File.Exists(f)) return "NOTFOUND";
            var line = File.ReadAllLines(f).Select(l => l.Split('\t')).FirstOrDefault(p => p.Length == 4 && p[0] == progname);
            return line == null ? "NOTFOUND" : line[1] + "&&&" + line[2] + "&&&" + line[3];
        }

        private static void SendFile(NetworkStream s, string path)
        {
            if (!File.Exists(path)) { Write(s, "NOTFOUND"); return; }
            var data = File.ReadAllBytes(path);
            Write(s, data.Length.ToString());
            if (Read(s) != "Go ahead") return;
            s.Write(data, 0, data.Length);
        }
    }
}
