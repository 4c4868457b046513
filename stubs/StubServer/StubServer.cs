// Stand-in for the vendor web servers that the programs call: the update check, the file types
// download and the error report server. The programs reach it through http_proxy, so every
// request line carries the absolute URL, and it answers by that URL's path. Answers are computed
// from the request and from the files in data/; reports are appended to files in the log folder.
// Usage: StubServer.exe PORT LOGDIR
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Web;

static class StubServer
{
    static string Data, Logs;
    static readonly object LogLock = new object();

    class Reply
    {
        public int Status = 200;
        public string Type = "text/plain";
        public byte[] Body;
        public Reply(string text) { Body = Encoding.UTF8.GetBytes(text); }
        public Reply(int status, string text) : this(text) { Status = status; }
    }

    static void Main(string[] args)
    {
        int port = int.Parse(args[0]);
        Logs = args[1];
        Data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data");
        Directory.CreateDirectory(Logs);
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine("StubServer listening on 127.0.0.1:" + port);
        while (true)
        {
            TcpClient client = listener.AcceptTcpClient();
            ThreadPool.QueueUserWorkItem(_ => Serve(client));
        }
    }

    static void Serve(TcpClient client)
    {
        using (client)
        using (NetworkStream stream = client.GetStream())
        {
            try
            {
                string line = ReadLine(stream);
                if (string.IsNullOrEmpty(line)) return;
                string[] parts = line.Split(' ');
                var headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                for (string h = ReadLine(stream); !string.IsNullOrEmpty(h); h = ReadLine(stream))
                {
                    int colon = h.IndexOf(':');
                    if (colon > 0) headers[h.Substring(0, colon).Trim()] = h.Substring(colon + 1).Trim();
                }
                string expect;
                if (headers.TryGetValue("Expect", out expect) && expect.StartsWith("100"))
                    Send(stream, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n"));
                byte[] body = ReadBody(stream, headers);
                Uri url = parts[1].StartsWith("/") ? new Uri("http://" + headers["Host"] + parts[1]) : new Uri(parts[1]);
                Reply reply;
                try { reply = Handle(parts[0], url, body, headers); }
                catch (Exception e) { reply = new Reply(500, e.Message); }
                Console.WriteLine(parts[0] + " " + url + " -> " + reply.Status);
                string head = "HTTP/1.1 " + reply.Status + " " + (reply.Status == 200 ? "OK" : "Error") + "\r\n" +
                    "Content-Type: " + reply.Type + "\r\nContent-Length: " + reply.Body.Length + "\r\nConnection: close\r\n\r\n";
                Send(stream, Encoding.ASCII.GetBytes(head));
                Send(stream, reply.Body);
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e.Message);
            }
        }
    }

    static Reply Handle(string method, Uri url, byte[] body, Dictionary<string, string> headers)
    {
        string path = url.AbsolutePath.ToLowerInvariant();
        NameValueCollection form = HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body));
        switch (path)
        {
            case "/updates/checkupdate.aspx":
                return CheckUpdate(form);
            case "/privitor/updates/dwnld/filetypes.xml":
                return new Reply(File.ReadAllText(Path.Combine(Data, "FileTypes.xml"))) { Type = "text/xml" };
            case "/errorsubmit.aspx":
                return ErrorSubmit(form);
        }
        return new Reply(404, "Not found: " + url.AbsolutePath);
    }

    // data/updates.txt: one line an application, "Name|Major.Minor.Revision.Build|download link".
    static Reply CheckUpdate(NameValueCollection form)
    {
        string name = form["Name"] ?? "";
        Version asked = new Version(Number(form["Major"]), Number(form["Minor"]), Number(form["Revision"]), Number(form["Build"]));
        foreach (string line in File.ReadAllLines(Path.Combine(Data, "updates.txt")))
        {
            string[] f = line.Split('|');
            if (f.Length < 3 || line.StartsWith("#") || !string.Equals(f[0], name, StringComparison.OrdinalIgnoreCase)) continue;
            return new Reply(new Version(f[1]) > asked ? f[2] : "");
        }
        return new Reply("This application is not registered for updates: " + name);
    }

    static int Number(string value)
    {
        int n;
        return int.TryParse(value, out n) ? n : 0;
    }

    static Reply ErrorSubmit(NameValueCollection form)
    {
        var report = new StringBuilder("---------- " + DateTime.Now.ToString("s") + "\n");
        foreach (string field in new[] { "Name", "Message", "Function", "Data" })
        {
            if (string.IsNullOrEmpty(form[field])) return new Reply("Error: the report has no " + field + ".");
            report.Append(field + ": " + form[field] + "\n");
        }
        lock (LogLock) File.AppendAllText(Path.Combine(Logs, "errors.log"), report.ToString());
        return new Reply("Good");
    }

    static string ReadLine(Stream s)
    {
        var b = new List<byte>();
        int c;
        while ((c = s.ReadByte()) >= 0 && c != '\n') if (c != '\r') b.Add((byte)c);
        return c < 0 && b.Count == 0 ? null : Encoding.ASCII.GetString(b.ToArray());
    }

    static byte[] ReadBody(Stream s, Dictionary<string, string> headers)
    {
        var body = new MemoryStream();
        string value;
        if (headers.TryGetValue("Content-Length", out value))
            Copy(s, body, int.Parse(value));
        else if (headers.TryGetValue("Transfer-Encoding", out value) && value.Contains("chunked"))
            for (int n = Convert.ToInt32(ReadLine(s).Split(';')[0], 16); n > 0; n = Convert.ToInt32(ReadLine(s).Split(';')[0], 16))
            {
                Copy(s, body, n);
                ReadLine(s);
            }
        return body.ToArray();
    }

    static void Copy(Stream from, Stream to, int count)
    {
        var buffer = new byte[8192];
        for (int n; count > 0 && (n = from.Read(buffer, 0, Math.Min(count, buffer.Length))) > 0; count -= n)
            to.Write(buffer, 0, n);
    }

    static void Send(Stream s, byte[] data)
    {
        s.Write(data, 0, data.Length);
        s.Flush();
    }
}
