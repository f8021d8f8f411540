// Stand-in for the Cassini web server engine, a host program that can't be had here (Debian's xsp
// does not start with this Mono). It serves one ASP.NET folder on a loopback port: a TcpListener
// takes each HTTP request, and ASP.NET, hosted in the folder's own application domain, answers it.
// (Mono's HttpListener ends the process when a client connects while it starts on a port.)
// One host is kept per folder and made under a lock (Mono's first domain creations race each other):
// a restarted app reuses it, so restarts leave no domains behind; only an unloaded one is replaced.
// The engine's assembly must be loadable from the folder's bin/, so Start copies it there when it
// is missing or differs (a change in bin/ makes ASP.NET unload the folder's live applications).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Remoting;
using System.Text;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace Cassini
{
    public class Server
    {
        static readonly Dictionary<string, Host> hosts = new Dictionary<string, Host>();
        readonly int port;
        readonly string virtualPath;
        readonly string physicalPath;
        readonly string defaultDocument;
        TcpListener listener;
        Host host;

        public Server(int port, string virtualPath, string physicalPath, string defaultDocument)
        {
            this.port = port;
            this.virtualPath = virtualPath;
            this.physicalPath = Path.GetFullPath(physicalPath.Replace('\\', Path.DirectorySeparatorChar));
            this.defaultDocument = defaultDocument;
        }

        public int Port
        {
            get { return port; }
        }

        public void Start()
        {
            string engine = typeof(Server).Assembly.Location;
            string bin = Path.Combine(physicalPath, "bin");
            Directory.CreateDirectory(bin);
            string copy = Path.Combine(bin, Path.GetFileName(engine));
            if (!File.Exists(copy) || !File.ReadAllBytes(copy).SequenceEqual(File.ReadAllBytes(engine)))
                File.Copy(engine, copy, true);
            host = HostFor(null);
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Thread thread = new Thread(Listen);
            thread.IsBackground = true;
            thread.Start();
        }

        /// <summary>The folder's host, made anew if it has none or if it is the one given (which ASP.NET unloaded).</summary>
        Host HostFor(Host unloaded)
        {
            lock (hosts) {
                Host found;
                if (!hosts.TryGetValue(physicalPath, out found) || found == unloaded) {
                    found = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), virtualPath, physicalPath);
                    hosts[physicalPath] = found;
                }
                return found;
            }
        }

        /// <summary>Also safe while Start has not finished: the service may restart its apps at any time.</summary>
        public void Stop()
        {
            if (listener != null)
                listener.Stop();
        }

        void Listen()
        {
            try {
                while (true) {
                    ThreadPool.QueueUserWorkItem(Serve, listener.AcceptTcpClient());
                }
            }
            catch (Exception) {
                // The listener was closed by Stop.
            }
        }

        static string ReadLine(Stream stream)
        {
            StringBuilder line = new StringBuilder();
            for (int b = stream.ReadByte(); b != '\n'; b = stream.ReadByte()) {
                if (b < 0)
                    throw new EndOfStreamException();
                line.Append((char)b);
            }
            return line.ToString().TrimEnd('\r');
        }

        /// <summary>Answers one request on its own connection, then closes it.</summary>
        void Serve(object state)
        {
            using (TcpClient client = (TcpClient)state) {
                NetworkStream stream = client.GetStream();
                Reply reply;
                try {
                    string[] requestLine = ReadLine(stream).Split(' ');
                    List<string[]> headers = new List<string[]>();
                    for (string line = ReadLine(stream); line.Length > 0; line = ReadLine(stream)) {
                        int colon = line.IndexOf(':');
                        headers.Add(new string[] { line.Substring(0, colon), line.Substring(colon + 1).Trim() });
                    }
                    if (headers.Exists(header => string.Compare(header[0], "Expect", true) == 0)) {
                        byte[] proceed = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n");
                        stream.Write(proceed, 0, proceed.Length);
                    }
                    string[] length = headers.Find(header => string.Compare(header[0], "Content-Length", true) == 0);
                    byte[] body = new BinaryReader(stream).ReadBytes(length == null ? 0 : int.Parse(length[1]));
                    string path = requestLine[1].Split('?')[0];
                    string query = requestLine[1].Substring(path.Length).TrimStart('?');
                    if (path.EndsWith("/") && File.Exists(Path.Combine(physicalPath + path, defaultDocument))) {
                        path += defaultDocument;
                    }
                    Host used = host;
                    try {
                        reply = used.Process(requestLine[0], path, query, headers.ToArray(), body, port);
                    }
                    catch (Exception e) when (e is RemotingException || e is AppDomainUnloadedException) {
                        // ASP.NET unloaded the application's domain (its web.config or bin/ changed): host it anew.
                        host = HostFor(used);
                        reply = host.Process(requestLine[0], path, query, headers.ToArray(), body, port);
                    }
                }
                catch (Exception e) {
                    Console.Error.WriteLine(e);
                    reply = new Reply();
                    reply.Status = 500;
                    reply.Body = new byte[0];
                }
                StringBuilder head = new StringBuilder();
                head.AppendFormat("HTTP/1.1 {0} {1}\r\n", reply.Status, HttpWorkerRequest.GetStatusDescription(reply.Status));
                foreach (string[] header in reply.Headers) {
                    if (string.Compare(header[0], "Content-Length", true) != 0 && string.Compare(header[0], "Connection", true) != 0) {
                        head.AppendFormat("{0}: {1}\r\n", header[0], header[1]);
                    }
                }
                head.AppendFormat("Content-Length: {0}\r\nConnection: close\r\n\r\n", reply.Body.Length);
                try {
                    byte[] headBytes = Encoding.UTF8.GetBytes(head.ToString());
                    stream.Write(headBytes, 0, headBytes.Length);
                    stream.Write(reply.Body, 0, reply.Body.Length);
                }
                catch (IOException) {
                    // The client went away: only this request ends.
                }
            }
        }
    }

    [Serializable]
    public class Reply
    {
        public int Status = 200;
        public List<string[]> Headers = new List<string[]>();
        public byte[] Body;
    }

    /// <summary>Lives in the web folder's application domain and runs ASP.NET there.</summary>
    public class Host : MarshalByRefObject
    {
        public override object InitializeLifetimeService()
        {
            return null;
        }

        public Reply Process(string verb, string path, string query, string[][] headers, byte[] body, int port)
        {
            Request request = new Request(verb, path, query, headers, body, port);
            HttpRuntime.ProcessRequest(request);
            request.Done.WaitOne();
            request.Reply.Body = request.Output.ToArray();
            return request.Reply;
        }
    }

    /// <summary>Carries one request's verb, headers and body to ASP.NET, and its answer back.</summary>
    class Request : SimpleWorkerRequest
    {
        readonly string verb;
        readonly string path;
        readonly string query;
        readonly string[][] headers;
        readonly byte[] body;
        readonly int port;
        public readonly Reply Reply = new Reply();
        public readonly MemoryStream Output = new MemoryStream();
        public readonly ManualResetEvent Done = new ManualResetEvent(false);

        public Request(string verb, string path, string query, string[][] headers, byte[] body, int port)
            : base(path.TrimStart('/'), query, TextWriter.Null)
        {
            this.verb = verb;
            this.path = path;
            this.query = query;
            this.headers = headers;
            this.body = body;
            this.port = port;
        }

        public override string GetHttpVerbName() { return verb; }
        public override string GetHttpVersion() { return "HTTP/1.1"; }
        public override string GetUriPath() { return path; }
        public override string GetFilePath() { return path; }
        public override string GetPathInfo() { return ""; }
        public override string GetQueryString() { return query; }
        public override string GetRawUrl() { return query.Length > 0 ? path + "?" + query : path; }
        public override string GetRemoteAddress() { return "127.0.0.1"; }
        public override string GetLocalAddress() { return "127.0.0.1"; }
        public override int GetLocalPort() { return port; }
        public override string GetServerName() { return "localhost"; }
        public override byte[] GetPreloadedEntityBody() { return body; }
        public override bool IsEntireEntityBodyIsPreloaded() { return true; }
        public override int GetTotalEntityBodyLength() { return body.Length; }
        public override int ReadEntityBody(byte[] buffer, int size) { return 0; }

        public override string GetKnownRequestHeader(int index)
        {
            return GetUnknownRequestHeader(GetKnownRequestHeaderName(index));
        }

        public override string GetUnknownRequestHeader(string name)
        {
            foreach (string[] header in headers) {
                if (string.Compare(header[0], name, true) == 0) {
                    return header[1];
                }
            }
            return null;
        }

        public override string[][] GetUnknownRequestHeaders()
        {
            List<string[]> unknown = new List<string[]>();
            foreach (string[] header in headers) {
                if (GetKnownRequestHeaderIndex(header[0]) < 0) {
                    unknown.Add(header);
                }
            }
            return unknown.ToArray();
        }

        public override void SendStatus(int statusCode, string statusDescription) { Reply.Status = statusCode; }
        public override void SendKnownResponseHeader(int index, string value) { SendUnknownResponseHeader(GetKnownResponseHeaderName(index), value); }
        public override void SendUnknownResponseHeader(string name, string value) { Reply.Headers.Add(new string[] { name, value }); }
        public override void SendResponseFromMemory(byte[] data, int length) { Output.Write(data, 0, length); }
        public override void FlushResponse(bool finalFlush) { }
        public override void EndOfRequest() { Done.Set(); }

        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (FileStream file = File.OpenRead(filename)) {
                file.Position = offset;
                byte[] data = new byte[length < 0 ? file.Length - offset : length];
                int read = file.Read(data, 0, data.Length);
                Output.Write(data, 0, read);
            }
        }
    }
}
