// Stand-in for the vendor web servers that the programs call: the update check, the file types
// download, the error report server and the RoboEngine help server (SOAP calls, and the help pages
// it hands out, from the projects in data/robohelp.xml). The programs reach it through http_proxy, so every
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
using System.Linq;
using System.Security;
using System.Web;
using System.Xml;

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
            case "/robo/bin/robo.dll":
                NameValueCollection query = HttpUtility.ParseQueryString(url.Query);
                if (query["mgr"] == "sys" && query["cmd"] == "ver") return new Reply("RoboEngine stand-in 1.0");
                return HelpPage(query);
            case "/roboengine/roboengine.dll":
                return Soap(body);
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

    // A help project of data/robohelp.xml by name; an empty name means the first project.
    static XmlElement Project(string name)
    {
        var doc = new XmlDocument();
        doc.Load(Path.Combine(Data, "robohelp.xml"));
        return doc.DocumentElement.ChildNodes.OfType<XmlElement>().FirstOrDefault(p =>
            p.Name == "Project" && (name == "" || string.Equals(p.GetAttribute("Name"), name, StringComparison.OrdinalIgnoreCase)));
    }

    static List<XmlElement> Topics(XmlElement project)
    {
        return project.GetElementsByTagName("Topic").OfType<XmlElement>().ToList();
    }

    static string TopicURL(XmlElement project, XmlElement topic)
    {
        return "robo.dll?mgr=agm&project=" + project.GetAttribute("Name") + "&topic=" + topic.GetAttribute("Id");
    }

    // The SOAP RPC calls of urn:RoboEngineService; the answer is a "return" string of XML.
    static Reply Soap(byte[] body)
    {
        var request = new XmlDocument();
        request.LoadXml(Encoding.UTF8.GetString(body));
        XmlElement call = request.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/").OfType<XmlElement>()
            .First().ChildNodes.OfType<XmlElement>().First();
        Func<string, string> arg = name => call.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == name).Select(e => e.InnerText).FirstOrDefault() ?? "";
        string result;
        if (call.LocalName == "RoboWindow")
            result = RoboWindow(arg("bsData"), arg("bsData2"));
        else if (call.LocalName == "Search")
            result = Search(arg("bsProject"), arg("bsSentence"));
        else
            return new Reply(500, "Unknown method: " + call.LocalName);
        string envelope = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\" " +
            "xmlns:tns=\"urn:RoboEngineService\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\">" +
            "<soap:Body soap:encodingStyle=\"http://schemas.xmlsoap.org/soap/encoding/\"><tns:" + call.LocalName + "Response>" +
            "<return xsi:type=\"xsd:string\">" + SecurityElement.Escape(result) + "</return></tns:" + call.LocalName + "Response></soap:Body></soap:Envelope>";
        return new Reply(envelope) { Type = "text/xml; charset=utf-8" };
    }

    // "project|window" and a topic id give the window's settings and the URL of the topic's page;
    // an unknown project or window gives no window (an empty string).
    static string RoboWindow(string topicId, string projectAndWindow)
    {
        string[] parts = (projectAndWindow + "|").Split('|');
        XmlElement project = Project(parts[0]);
        if (project == null) return "";
        XmlElement window = project.GetElementsByTagName("Window").OfType<XmlElement>()
            .FirstOrDefault(w => parts[1] == "" || string.Equals(w.GetAttribute("Name"), parts[1], StringComparison.OrdinalIgnoreCase));
        List<XmlElement> topics = Topics(project);
        if (window == null || topics.Count == 0) return "";
        XmlElement topic = topics.FirstOrDefault(t => t.GetAttribute("Id") == topicId) ?? topics[0];
        Func<string[], string> attributes = names => string.Concat(names.Select(n => " " + n + "=\"" + SecurityElement.Escape(window.GetAttribute(n)) + "\""));
        return "<Window" + attributes(new[] { "Name", "UseProp" }) + " URL=\"" + SecurityElement.Escape(TopicURL(project, topic)) + "\">" +
            "<Style" + attributes(new[] { "Toolbar", "Location", "Directories", "Status", "Scrollbars", "Menubar", "Resizable" }) + "/>" +
            "<Location" + attributes(new[] { "Left", "Top", "Width", "Height", "LeftType", "TopType", "WidthType", "HeightType" }) + "/></Window>";
    }

    // The project's topics that hold words of the sentence as whole words, ranked by how many.
    static string Search(string projectName, string sentence)
    {
        XmlElement project = Project(projectName);
        var results = new StringBuilder("<RoboEngine><Results>");
        if (project != null)
        {
            char[] separators = { ' ', ',', '.', '?' };
            string[] words = sentence.ToLowerInvariant().Split(separators, StringSplitOptions.RemoveEmptyEntries);
            var ranked = Topics(project)
                .Select(t => new { Topic = t, Words = (t.GetAttribute("Title") + " " + t.GetAttribute("Keywords") + " " + t.InnerText).ToLowerInvariant().Split(separators) })
                .Select(t => new { t.Topic, Hits = words.Count(w => t.Words.Contains(w)) })
                .Where(r => r.Hits > 0).OrderByDescending(r => r.Hits);
            foreach (var r in ranked)
                results.Append("<SearchResults><Rank>" + (100 * r.Hits / words.Length) + "</Rank><Title>" + SecurityElement.Escape(r.Topic.GetAttribute("Title")) +
                    "</Title><URL>" + SecurityElement.Escape(TopicURL(project, r.Topic)) + "</URL><Summary>" + SecurityElement.Escape(r.Topic.InnerText.Trim()) +
                    "</Summary><Type>topic</Type><Image></Image><Frame></Frame></SearchResults>");
        }
        return results.Append("</Results></RoboEngine>").ToString();
    }

    // The page a RoboWindow URL names: the topic, and under it the contents or the keyword index
    // as defagt asks.
    static Reply HelpPage(NameValueCollection query)
    {
        // The URL may carry project= twice, and "project>window": the first value's project counts.
        string name = (query.GetValues("project") ?? new[] { "" })[0].Split('>')[0];
        XmlElement project = Project(name);
        if (project == null) return new Reply(404, "No such help project: " + name);
        List<XmlElement> topics = Topics(project);
        XmlElement topic = topics.FirstOrDefault(t => t.GetAttribute("Id") == query["topic"]) ?? topics.First();
        var page = new StringBuilder("<html><head><title>" + SecurityElement.Escape(topic.GetAttribute("Title")) + "</title></head><body><h1>" +
            SecurityElement.Escape(topic.GetAttribute("Title")) + "</h1><p>" + SecurityElement.Escape(topic.InnerText.Trim()) + "</p>");
        if (query["defagt"] == "toc" || query["defagt"] == "ndx")
        {
            page.Append("<ul>");
            IEnumerable<string> entries = query["defagt"] == "toc"
                ? topics.Select(t => "<a href=\"" + SecurityElement.Escape(TopicURL(project, t)) + "\">" + SecurityElement.Escape(t.GetAttribute("Title")) + "</a>")
                : topics.SelectMany(t => t.GetAttribute("Keywords").Split(' ')).Where(k => k != "").Distinct().OrderBy(k => k);
            foreach (string entry in entries) page.Append("<li>" + entry + "</li>");
            page.Append("</ul>");
        }
        return new Reply(page.Append("</body></html>").ToString()) { Type = "text/html" };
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
