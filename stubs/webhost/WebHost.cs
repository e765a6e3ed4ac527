// Stand-in for IIS: a small ASP.NET host on Mono's System.Web (ApplicationHost + HttpListener on 127.0.0.1) serving the site of CATASAPIService.
// Usage: mono WebHost.exe <site folder> [port] [virtual path]   (defaults: 1870, /CATASAPIService)
// The site's assemblies are read from <site folder>/bin; this program copies itself there, since the ASP.NET domain loads AspHost from it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Web;
using System.Web.Hosting;

[Serializable]
public class RequestData
{
    public string Verb, RawUrl, Path, Query, Version, RemoteAddress, LocalAddress;
    public int RemotePort, LocalPort;
    public string[][] Headers;
    public byte[] Body;
}

[Serializable]
public class ResponseData
{
    public int Status = 200;
    public string StatusText = "OK";
    public List<string[]> Headers = new List<string[]>();
    public byte[] Body;
}

// Lives in the ASP.NET application domain and runs one request there.
public class AspHost : MarshalByRefObject
{
    public override object InitializeLifetimeService() { return null; }

    public ResponseData Process(RequestData req)
    {
        var wr = new ListenerWorkerRequest(req);
        HttpRuntime.ProcessRequest(wr);
        wr.Done.WaitOne(TimeSpan.FromMinutes(2));
        return wr.Result();
    }
}

public class ListenerWorkerRequest : HttpWorkerRequest
{
    readonly RequestData req;
    readonly ResponseData resp = new ResponseData();
    readonly MemoryStream body = new MemoryStream();
    public readonly ManualResetEvent Done = new ManualResetEvent(false);
    readonly string filePath, pathInfo;

    public ListenerWorkerRequest(RequestData r)
    {
        req = r;
        // Split "/vdir/Service.asmx/VerifyOTP" into the file path and the path info after it.
        filePath = r.Path; pathInfo = "";
        int start = 0;
        while (start < r.Path.Length)
        {
            int slash = r.Path.IndexOf('/', start + 1);
            string seg = slash < 0 ? r.Path.Substring(start) : r.Path.Substring(start, slash - start);
            if (seg.IndexOf('.') >= 0 && slash >= 0) { filePath = r.Path.Substring(0, slash); pathInfo = r.Path.Substring(slash); break; }
            if (slash < 0) break;
            start = slash;
        }
    }

    public ResponseData Result() { resp.Body = body.ToArray(); return resp; }

    public override string GetUriPath() { return req.Path; }
    public override string GetQueryString() { return req.Query; }
    public override string GetRawUrl() { return req.RawUrl; }
    public override string GetHttpVerbName() { return req.Verb; }
    public override string GetHttpVersion() { return req.Version; }
    public override string GetRemoteAddress() { return req.RemoteAddress; }
    public override int GetRemotePort() { return req.RemotePort; }
    public override string GetLocalAddress() { return req.LocalAddress; }
    public override int GetLocalPort() { return req.LocalPort; }
    public override string GetServerName() { return "localhost"; }
    public override string GetFilePath() { return filePath; }
    public override string GetPathInfo() { return pathInfo; }
    public override string GetAppPath() { return HttpRuntime.AppDomainAppVirtualPath; }
    public override string GetAppPathTranslated() { return HttpRuntime.AppDomainAppPath; }
    public override string GetFilePathTranslated() { return MapPath(filePath); }
    public override string MapPath(string virtualPath)
    {
        string app = HttpRuntime.AppDomainAppVirtualPath.TrimEnd('/');
        string rel = virtualPath;
        if (rel.StartsWith(app, StringComparison.OrdinalIgnoreCase)) rel = rel.Substring(app.Length);
        return Path.Combine(HttpRuntime.AppDomainAppPath, rel.TrimStart('/').Replace('/', Path.DirectorySeparatorChar));
    }

    public override string GetKnownRequestHeader(int index) { return Header(GetKnownRequestHeaderName(index)); }
    public override string GetUnknownRequestHeader(string name) { return Header(name); }
    public override string[][] GetUnknownRequestHeaders()
    {
        var l = new List<string[]>();
        foreach (var h in req.Headers) if (GetKnownRequestHeaderIndex(h[0]) < 0) l.Add(h);
        return l.ToArray();
    }
    string Header(string name)
    {
        foreach (var h in req.Headers) if (string.Equals(h[0], name, StringComparison.OrdinalIgnoreCase)) return h[1];
        return null;
    }
    /// <summary>
    /// Only REMOTE_ADDR and SERVER_SOFTWARE are known here and every other name gives null, whereas
    /// IIS supplies the full set of server variables, such as SERVER_NAME.
    /// </summary>
    public override string GetServerVariable(string name)
    {
        switch (name)
        {
            case "REMOTE_ADDR": return req.RemoteAddress;
            case "SERVER_SOFTWARE": return "CATASAPIService webhost";
            default: return null;
        }
    }
    public override byte[] GetPreloadedEntityBody() { return req.Body; }
    public override int GetPreloadedEntityBodyLength() { return req.Body == null ? 0 : req.Body.Length; }
    public override bool IsEntireEntityBodyIsPreloaded() { return true; }
    public override int GetTotalEntityBodyLength() { return req.Body == null ? 0 : req.Body.Length; }
    public override int ReadEntityBody(byte[] buffer, int size) { return 0; }

    public override void SendStatus(int statusCode, string statusDescription) { resp.Status = statusCode; resp.StatusText = statusDescription; }
    public override void SendKnownResponseHeader(int index, string value) { resp.Headers.Add(new[] { GetKnownResponseHeaderName(index), value }); }
    public override void SendUnknownResponseHeader(string name, string value) { resp.Headers.Add(new[] { name, value }); }
    public override void SendResponseFromMemory(byte[] data, int length) { body.Write(data, 0, length); }
    public override void SendResponseFromFile(string filename, long offset, long length)
    {
        using (var f = File.OpenRead(filename))
        {
            f.Seek(offset, SeekOrigin.Begin);
            var buf = new byte[length < 0 ? f.Length - offset : length];
            int n = f.Read(buf, 0, buf.Length);
            body.Write(buf, 0, n);
        }
    }
    /// <summary>
    /// A response sent from a file handle throws here; under IIS it is sent.
    /// </summary>
    public override void SendResponseFromFile(IntPtr handle, long offset, long length) { throw new NotSupportedException(); }
    /// <summary>
    /// Flushing does nothing here: the whole response is kept in memory and sent only after the
    /// request has ended, whereas IIS sends flushed output at once.
    /// </summary>
    public override void FlushResponse(bool finalFlush) { }
    public override void EndOfRequest() { Done.Set(); }
}

public static class WebHost
{
    static readonly object gate = new object();
    static AspHost host;
    static string site, vpath;

    static AspHost Host(bool renew)
    {
        lock (gate)
        {
            if (host == null || renew)
                host = (AspHost)ApplicationHost.CreateApplicationHost(typeof(AspHost), vpath, site);
            return host;
        }
    }

    public static int Main(string[] args)
    {
        if (args.Length < 1) { Console.Error.WriteLine("usage: WebHost.exe <site folder> [port] [virtual path]"); return 2; }
        site = Path.GetFullPath(args[0]);
        int port = args.Length > 1 ? int.Parse(args[1]) : 1870;
        vpath = args.Length > 2 ? args[2] : "/CATASAPIService";
        string bin = Path.Combine(site, "bin");
        Directory.CreateDirectory(bin);
        string me = typeof(WebHost).Assembly.Location;
        string copy = Path.Combine(bin, Path.GetFileName(me));
        if (!File.Exists(copy) || File.GetLastWriteTimeUtc(copy) < File.GetLastWriteTimeUtc(me)) File.Copy(me, copy, true);

        var listener = new HttpListener();
        listener.Prefixes.Add("http://localhost:" + port + vpath + "/");
        listener.Prefixes.Add("http://127.0.0.1:" + port + vpath + "/");
        listener.Start();
        Console.WriteLine("Serving " + site + " at http://localhost:" + port + vpath + "/");
        while (true)
        {
            var ctx = listener.GetContext();
            ThreadPool.QueueUserWorkItem(_ => Serve(ctx));
        }
    }

    static void Serve(HttpListenerContext ctx)
    {
        try
        {
            var rq = ctx.Request;
            var data = new RequestData
            {
                Verb = rq.HttpMethod,
                RawUrl = rq.RawUrl,
                Path = Uri.UnescapeDataString(rq.Url.AbsolutePath),
                Query = rq.Url.Query.TrimStart('?'),
                Version = "HTTP/" + rq.ProtocolVersion,
                RemoteAddress = rq.RemoteEndPoint.Address.ToString(),
                RemotePort = rq.RemoteEndPoint.Port,
                LocalAddress = rq.LocalEndPoint.Address.ToString(),
                LocalPort = rq.LocalEndPoint.Port,
            };
            var hs = new List<string[]>();
            foreach (string k in rq.Headers.AllKeys) hs.Add(new[] { k, rq.Headers[k] });
            data.Headers = hs.ToArray();
            using (var ms = new MemoryStream()) { rq.InputStream.CopyTo(ms); data.Body = ms.ToArray(); }

            ResponseData r;
            try { r = Host(false).Process(data); }
            catch (Exception e) when (e is AppDomainUnloadedException || e is System.Runtime.Remoting.RemotingException)
            {
                // After the ASP.NET domain is unloaded, a new host is made and the request is run
                // once more; under IIS the domain is restarted without the caller seeing it.
                r = Host(true).Process(data); // the site restarted (bin or settings changed): start it again
            }
            var rs = ctx.Response;
            rs.StatusCode = r.Status;
            rs.StatusDescription = r.StatusText ?? "";
            foreach (var h in r.Headers)
            {
                if (string.Equals(h[0], "Content-Length", StringComparison.OrdinalIgnoreCase)) continue;
                if (string.Equals(h[0], "Content-Type", StringComparison.OrdinalIgnoreCase)) { rs.ContentType = h[1]; continue; }
                try { rs.AddHeader(h[0], h[1]); } catch (Exception) { }
            }
            rs.ContentLength64 = r.Body.Length;
            rs.OutputStream.Write(r.Body, 0, r.Body.Length);
            rs.Close();
        }
        catch (Exception e)
        {
            Console.Error.WriteLine(DateTime.Now.ToString("s") + " " + e);
            try
            {
                var b = Encoding.UTF8.GetBytes(e.Message);
                ctx.Response.StatusCode = 500;
                ctx.Response.OutputStream.Write(b, 0, b.Length);
                ctx.Response.Close();
            }
            catch (Exception) { }
        }
    }
}
