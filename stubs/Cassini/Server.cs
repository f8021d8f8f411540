// Stand-in for the Cassini web server engine, a host program that can't be had here (Debian's xsp
// does not start with this Mono). It serves one ASP.NET folder on a loopback port: an HttpListener
// takes each request, and ASP.NET, hosted in the folder's own application domain, answers it.
// The engine's assembly must be loadable from the folder's bin/, so Start copies it there when it
// is missing or differs (a change in bin/ makes ASP.NET unload the folder's live applications).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Remoting;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace Cassini
{
    public class Server
    {
        readonly int port;
        readonly string virtualPath;
        readonly string physicalPath;
        readonly string defaultDocument;
        HttpListener listener;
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
            host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), virtualPath, physicalPath);
            listener = new HttpListener();
            listener.Prefixes.Add(string.Format("http://127.0.0.1:{0}/", port));
            listener.Prefixes.Add(string.Format("http://localhost:{0}/", port));
            listener.Start();
            Thread thread = new Thread(Listen);
            thread.IsBackground = true;
            thread.Start();
        }

        /// <summary>Also safe while Start has not finished: the service may restart its apps at any time.</summary>
        public void Stop()
        {
            if (listener != null)
                listener.Close();
        }

        void Listen()
        {
            try {
                while (true) {
                    ThreadPool.QueueUserWorkItem(Serve, listener.GetContext());
                }
            }
            catch (Exception) {
                // The listener was closed by Stop.
            }
        }

        void Serve(object state)
        {
            HttpListenerContext context = (HttpListenerContext)state;
            HttpListenerRequest request = context.Request;
            try {
                string path = request.Url.AbsolutePath;
                if (path.EndsWith("/") && File.Exists(Path.Combine(physicalPath + path, defaultDocument))) {
                    path += defaultDocument;
                }
                List<string[]> headers = new List<string[]>();
                foreach (string name in request.Headers.AllKeys) {
                    headers.Add(new string[] { name, request.Headers[name] });
                }
                MemoryStream body = new MemoryStream();
                request.InputStream.CopyTo(body);
                Reply reply;
                try {
                    reply = host.Process(request.HttpMethod, path, request.Url.Query.TrimStart('?'), headers.ToArray(), body.ToArray(), port);
                }
                catch (Exception e) when (e is RemotingException || e is AppDomainUnloadedException) {
                    // ASP.NET unloaded the application's domain (its web.config or bin/ changed): host it anew.
                    host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), virtualPath, physicalPath);
                    reply = host.Process(request.HttpMethod, path, request.Url.Query.TrimStart('?'), headers.ToArray(), body.ToArray(), port);
                }
                context.Response.StatusCode = reply.Status;
                foreach (string[] header in reply.Headers) {
                    if (string.Compare(header[0], "Content-Type", true) == 0) {
                        context.Response.ContentType = header[1];
                    }
                    else if (string.Compare(header[0], "Content-Length", true) != 0) {
                        context.Response.Headers.Add(header[0], header[1]);
                    }
                }
                context.Response.ContentLength64 = reply.Body.Length;
                context.Response.OutputStream.Write(reply.Body, 0, reply.Body.Length);
            }
            catch (Exception e) {
                Console.Error.WriteLine(e);
                try {
                    context.Response.StatusCode = 500;
                }
                catch (Exception) {
                    // Stop closed the listener and this response with it, or the answer had begun: only this request ends.
                }
            }
            context.Response.Close();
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
