// Stands in for IIS / xsp4 (Debian's xsp4 does not start under Debian's Mono): an HttpListener on
// 127.0.0.1 that hands each request (verb, path, query, headers, body) to Mono's System.Web through
// ApplicationHost.CreateApplicationHost and an HttpWorkerRequest.
// Usage: mono AspNetHost.exe <port> <virtualPath>=<siteFolder> [<virtualPath>=<siteFolder> ...]
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Web;
using System.Web.Hosting;

namespace AspNetHost
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: AspNetHost.exe <port> <virtualPath>=<siteFolder> ...");
                return 1;
            }
            int port = int.Parse(args[0]);
            var server = new Server(port);
            foreach (var map in args.Skip(1))
            {
                int eq = map.IndexOf('=');
                server.AddApplication(map.Substring(0, eq), map.Substring(eq + 1));
            }
            server.Start();
            Console.WriteLine("AspNetHost listening on http://127.0.0.1:" + port + "/");
            server.Run();
            return 0;
        }
    }

    public class Server
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly List<KeyValuePair<string, string>> maps = new List<KeyValuePair<string, string>>();
        private readonly Dictionary<string, AppHost> hosts = new Dictionary<string, AppHost>();
        private readonly int port;

        public Server(int port)
        {
            this.port = port;
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void AddApplication(string virtualPath, string physicalPath)
        {
            if (!virtualPath.StartsWith("/")) virtualPath = "/" + virtualPath;
            if (virtualPath.Length > 1) virtualPath = virtualPath.TrimEnd('/');
            physicalPath = Path.GetFullPath(physicalPath);
            if (!physicalPath.EndsWith("/")) physicalPath += "/";
            maps.Add(new KeyValuePair<string, string>(virtualPath, physicalPath));
        }

        public void Start()
        {
            foreach (var m in maps)
            {
                // CreateApplicationHost loads the host type from the site's bin folder.
                string bin = Path.Combine(m.Value, "bin");
                Directory.CreateDirectory(bin);
                string me = Assembly.GetExecutingAssembly().Location;
                string target = Path.Combine(bin, Path.GetFileName(me));
                if (!File.Exists(target) || File.GetLastWriteTimeUtc(target) < File.GetLastWriteTimeUtc(me))
                    File.Copy(me, target, true);
                hosts[m.Key] = CreateHost(m.Key, m.Value);
            }
            listener.Start();
        }

        private AppHost CreateHost(string virtualPath, string physicalPath)
        {
            var host = (AppHost)ApplicationHost.CreateApplicationHost(typeof(AppHost), virtualPath, physicalPath);
            host.Configure(virtualPath, physicalPath, port);
            return host;
        }

        private ResponseData Process(KeyValuePair<string, string> map, RequestData req)
        {
            AppHost host;
            lock (hosts) host = hosts[map.Key];
            try
            {
                return host.Process(req);
            }
            catch (AppDomainUnloadedException)
            {
                // System.Web unloads the application when its bin/ or Web.config changes: start it again.
                lock (hosts)
                {
                    // Another request may already have replaced the unloaded host, so a new one is
                    // created only if the map still holds the one that failed; the request is then
                    // retried once.
                    if (ReferenceEquals(hosts[map.Key], host)) hosts[map.Key] = CreateHost(map.Key, map.Value);
                    host = hosts[map.Key];
                }
                return host.Process(req);
            }
        }

        public void Run()
        {
            while (true)
            {
                HttpListenerContext ctx = listener.GetContext();
                System.Threading.ThreadPool.QueueUserWorkItem(_ => Handle(ctx));
            }
        }

        private void Handle(HttpListenerContext ctx)
        {
            try
            {
                string path = ctx.Request.Url.AbsolutePath;
                var map = maps.Where(m => m.Key == "/" || path.Equals(m.Key, StringComparison.OrdinalIgnoreCase)
                                          || path.StartsWith(m.Key + "/", StringComparison.OrdinalIgnoreCase))
                              .OrderByDescending(m => m.Key.Length).FirstOrDefault();
                if (map.Key == null)
                {
                    ctx.Response.StatusCode = 404;
                    ctx.Response.Close();
                    return;
                }
                var req = new RequestData
                {
                    Verb = ctx.Request.HttpMethod,
                    RawUrl = ctx.Request.RawUrl,
                    Path = path,
                    Query = ctx.Request.Url.Query.TrimStart('?'),
                    Protocol = "HTTP/" + ctx.Request.ProtocolVersion,
                    RemoteAddress = ctx.Request.RemoteEndPoint.Address.ToString(),
                    RemotePort = ctx.Request.RemoteEndPoint.Port,
                    Headers = ctx.Request.Headers.AllKeys.Select(k => new[] { k, ctx.Request.Headers[k] }).ToArray()
                };
                using (var ms = new MemoryStream())
                {
                    ctx.Request.InputStream.CopyTo(ms);
                    req.Body = ms.ToArray();
                }
                ResponseData res = Process(map, req);
                ctx.Response.StatusCode = res.Status;
                foreach (var h in res.Headers)
                {
                    if (string.Equals(h[0], "Content-Length", StringComparison.OrdinalIgnoreCase)) continue;
                    if (string.Equals(h[0], "Content-Type", StringComparison.OrdinalIgnoreCase)) ctx.Response.ContentType = h[1];
                    else if (string.Equals(h[0], "Location", StringComparison.OrdinalIgnoreCase)) ctx.Response.RedirectLocation = h[1];
                    else if (string.Equals(h[0], "Transfer-Encoding", StringComparison.OrdinalIgnoreCase)) continue;
                    else if (string.Equals(h[0], "Connection", StringComparison.OrdinalIgnoreCase)) continue;
                    else ctx.Response.AddHeader(h[0], h[1]);
                }
                ctx.Response.ContentLength64 = res.Body.Length;
                ctx.Response.OutputStream.Write(res.Body, 0, res.Body.Length);
                ctx.Response.Close();
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex);
                try { ctx.Response.StatusCode = 500; ctx.Response.Close(); } catch { }
            }
        }
    }

    [Serializable]
    public class RequestData
    {
        public string Verb, RawUrl, Path, Query, Protocol, RemoteAddress;
        public int RemotePort;
        public string[][] Headers;
        public byte[] Body;
    }

    [Serializable]
    public class ResponseData
    {
        public int Status = 200;
        public List<string[]> Headers = new List<string[]>();
        public byte[] Body = new byte[0];
    }

    /// <summary>Lives in the application's AppDomain and runs each request through System.Web.</summary>
    public class AppHost : MarshalByRefObject
    {
        internal string VirtualPath, PhysicalPath;
        internal int Port;

        /// <summary>
        /// A null lease keeps the proxy to this object alive for as long as the host runs, instead
        /// of it expiring after the default lease time.
        /// </summary>
        public override object InitializeLifetimeService() { return null; }

        public void Configure(string virtualPath, string physicalPath, int port)
        {
            VirtualPath = virtualPath;
            PhysicalPath = physicalPath;
            Port = port;
        }

        public ResponseData Process(RequestData req)
        {
            var wr = new WorkerRequest(this, req);
            System.Web.HttpRuntime.ProcessRequest(wr);
            // ProcessRequest may finish the request on another thread, so this blocks until
            // EndOfRequest has stored the body.
            wr.Done.WaitOne();
            return wr.Response;
        }
    }

    internal class WorkerRequest : HttpWorkerRequest
    {
        private readonly AppHost app;
        private readonly RequestData req;
        private readonly MemoryStream output = new MemoryStream();
        internal readonly ResponseData Response = new ResponseData();
        internal readonly System.Threading.ManualResetEvent Done = new System.Threading.ManualResetEvent(false);
        private readonly Dictionary<string, string> headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private string filePath, pathInfo;

        public WorkerRequest(AppHost app, RequestData req)
        {
            this.app = app;
            this.req = req;
            foreach (var h in req.Headers) headers[h[0]] = h[1];
            // Split /app/Service.asmx/Operation into the file path and the path info.
            filePath = req.Path;
            pathInfo = "";
            int dot = req.Path.IndexOf(".asmx/", StringComparison.OrdinalIgnoreCase);
            if (dot < 0) dot = req.Path.IndexOf(".aspx/", StringComparison.OrdinalIgnoreCase);
            if (dot >= 0)
            {
                filePath = req.Path.Substring(0, dot + 5);
                pathInfo = req.Path.Substring(dot + 5);
            }
        }

        public override string GetUriPath() { return req.Path; }
        public override string GetQueryString() { return req.Query; }
        public override string GetRawUrl() { return req.RawUrl; }
        public override string GetHttpVerbName() { return req.Verb; }
        public override string GetHttpVersion() { return req.Protocol; }
        public override string GetRemoteAddress() { return req.RemoteAddress; }
        public override int GetRemotePort() { return req.RemotePort; }
        public override string GetLocalAddress() { return "127.0.0.1"; }
        public override int GetLocalPort() { return app.Port; }
        public override string GetServerName() { return "127.0.0.1"; }
        public override string GetAppPath() { return app.VirtualPath; }
        public override string GetAppPathTranslated() { return app.PhysicalPath; }
        public override string GetFilePath() { return filePath; }
        public override string GetFilePathTranslated() { return MapPath(filePath); }
        public override string GetPathInfo() { return pathInfo; }

        public override string MapPath(string virtualPath)
        {
            string rel = virtualPath;
            if (rel.StartsWith(app.VirtualPath, StringComparison.OrdinalIgnoreCase)) rel = rel.Substring(app.VirtualPath.Length);
            rel = rel.TrimStart('/').Replace('/', Path.DirectorySeparatorChar);
            return Path.Combine(app.PhysicalPath, rel);
        }

        public override string GetKnownRequestHeader(int index)
        {
            string v;
            return headers.TryGetValue(GetKnownRequestHeaderName(index), out v) ? v : null;
        }

        public override string GetUnknownRequestHeader(string name)
        {
            string v;
            return headers.TryGetValue(name, out v) ? v : null;
        }

        public override string[][] GetUnknownRequestHeaders()
        {
            return req.Headers.Where(h => GetKnownRequestHeaderIndex(h[0]) < 0).ToArray();
        }

        public override string GetServerVariable(string name)
        {
            switch (name)
            {
                case "SERVER_SOFTWARE": return "AspNetHost";
                case "HTTPS": return "off";
                // Every server variable other than these two gives an empty string in this host.
                default: return "";
            }
        }

        public override byte[] GetPreloadedEntityBody() { return req.Body; }
        public override int GetPreloadedEntityBodyLength() { return req.Body.Length; }
        public override int GetTotalEntityBodyLength() { return req.Body.Length; }
        public override bool IsEntireEntityBodyIsPreloaded() { return true; }
        /// <summary>
        /// The whole body was read before processing and handed over as preloaded, so there is
        /// never anything left to read.
        /// </summary>
        public override int ReadEntityBody(byte[] buffer, int size) { return 0; }
        public override int ReadEntityBody(byte[] buffer, int offset, int size) { return 0; }

        /// <summary>
        /// The status description is ignored, so the client gets HttpListener's standard text for
        /// the code.
        /// </summary>
        public override void SendStatus(int statusCode, string statusDescription) { Response.Status = statusCode; }
        public override void SendKnownResponseHeader(int index, string value)
        {
            Response.Headers.Add(new[] { GetKnownResponseHeaderName(index), value });
        }
        public override void SendUnknownResponseHeader(string name, string value)
        {
            Response.Headers.Add(new[] { name, value });
        }
        public override void SendResponseFromMemory(byte[] data, int length) { output.Write(data, 0, length); }
        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (var fs = File.OpenRead(filename))
            {
                if (length < 0) length = fs.Length - offset;
                fs.Seek(offset, SeekOrigin.Begin);
                var buf = new byte[length];
                int n = fs.Read(buf, 0, buf.Length);
                output.Write(buf, 0, n);
            }
        }
        public override void SendResponseFromFile(IntPtr handle, long offset, long length)
        {
            using (var fs = new FileStream(new Microsoft.Win32.SafeHandles.SafeFileHandle(handle, false), FileAccess.Read))
            {
                if (length < 0) length = fs.Length - offset;
                fs.Seek(offset, SeekOrigin.Begin);
                var buf = new byte[length];
                int n = fs.Read(buf, 0, buf.Length);
                output.Write(buf, 0, n);
            }
        }
        /// <summary>
        /// Flushes send nothing: the whole response is buffered until EndOfRequest, so a client
        /// sees no partial output, unlike a server that streams flushed data.
        /// </summary>
        public override void FlushResponse(bool finalFlush) { }
        public override void EndOfRequest()
        {
            Response.Body = output.ToArray();
            Done.Set();
        }
    }
}
