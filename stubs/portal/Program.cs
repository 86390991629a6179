// Stand-in for the portal web server that PharUploader posts to (the host of
// PharUploaderCommon.URL_*): pharstudio_login / getgroup / getcategory / regist / flvupload / delete.
// The program reaches it as its HTTP proxy (http_proxy = 127.0.0.1:<port>): a CONNECT is answered,
// then TLS with the portal host's certificate (made by portal.sh), one request per connection.
// Login is the licence server and always refuses. The rest works on a store folder.
// Usage: PortalStub <port|0> <certdir> <storedir> <datadir>; prints the port it listens on.
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;

static class Program
{
    static X509Certificate2 cert;
    static string store, data;
    static readonly object gate = new object();
    static readonly Encoding Utf8 = new UTF8Encoding(false);

    static void Main(string[] args)
    {
        cert = X509Certificate2.CreateFromPemFile(Path.Combine(args[1], "portal.crt"), Path.Combine(args[1], "portal.key"));
        store = Path.GetFullPath(args[2]);
        data = args[3];
        Directory.CreateDirectory(store);
        var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
        listener.Start();
        Console.WriteLine(((IPEndPoint)listener.LocalEndpoint).Port);
        while (true)
        {
            var client = listener.AcceptTcpClient();
            Task.Run(() => Serve(client));
        }
    }

    static void Serve(TcpClient client)
    {
        try
        {
            using (client)
            {
                client.ReceiveTimeout = 60000;
                Stream s = client.GetStream();
                var head = ReadHead(s);
                if (!head[0].StartsWith("CONNECT "))
                {
                    Reply(s, "405 Method Not Allowed", "CONNECT only");
                    return;
                }
                var w = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established\r\n\r\n");
                s.Write(w, 0, w.Length);
                var ssl = new SslStream(s);
                ssl.AuthenticateAsServer(cert, false, false);
                Handle(ssl);
                ssl.Close();
            }
        }
        catch (Exception ex)
        {
            Console.WriteLine("error: " + ex.Message);
        }
    }

    static void Handle(Stream s)
    {
        var head = ReadHead(s);
        var hdr = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        foreach (var l in head.Skip(1))
        {
            int c = l.IndexOf(':');
            if (c > 0) hdr[l.Substring(0, c).Trim()] = l.Substring(c + 1).Trim();
        }
        var parts = head[0].Split(' ');
        string page = Path.GetFileName(parts.Length > 1 ? parts[1].Split('?')[0] : "");
        long len = hdr.TryGetValue("Content-Length", out var cl) ? long.Parse(cl) : 0;
        if (hdr.TryGetValue("Expect", out var ex) && ex.Equals("100-continue", StringComparison.OrdinalIgnoreCase))
        {
            var c = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n");
            s.Write(c, 0, c.Length);
        }
        var body = new In(s, len);
        hdr.TryGetValue("Content-Type", out var ctype);
        string answer;
        switch (page)
        {
            case "pharstudio_login.php": Form(body); answer = "ログインに失敗しました。"; break;
            case "pharstudio_getgroup.php": answer = GetList(Form(body), "groups.xml"); break;
            case "pharstudio_getcategory.php": answer = GetList(Form(body), "categories.xml"); break;
            case "pharstudio_regist.php": answer = Regist(body, ctype); break;
            case "pharstudio_flvupload.php": answer = Upload(body, ctype); break;
            case "pharstudio_delete.php": answer = Delete(Form(body)); break;
            default: Reply(s, "404 Not Found", "not found: " + page); return;
        }
        Console.WriteLine(page + " -> " + answer.Split('\n')[0]);
        Reply(s, "200 OK", answer);
    }

    // getgroup / getcategory: the list for a member id, 取得ＮＧ without one.
    static string GetList(Dictionary<string, string> form, string file)
    {
        if (!form.TryGetValue("id", out var id) || id.Trim() == "") return "取得ＮＧ";
        return File.ReadAllText(Path.Combine(data, file), Utf8);
    }

    static readonly string[] Required = { "groupid", "category_id", "kouza_name", "kouza_naiyo", "teacher_name", "time", "start_year", "start_month", "start_day" };

    // regist: multipart course fields plus the thumbnail "image"; stored as <id>.txt and <id>.jpg.
    static string Regist(In body, string ctype)
    {
        string tmp = Path.Combine(store, Path.GetRandomFileName() + ".tmp");
        try { return Regist(body, ctype, tmp); } finally { File.Delete(tmp); }
    }

    static string Regist(In body, string ctype, string tmp)
    {
        string imageName = null;
        var fields = Multipart(body, ctype, (name, file) =>
        {
            if (name != "image") return Stream.Null;
            imageName = file;
            return File.Create(tmp);
        });
        if (fields == null) return "登録エラー：受信が途中で切れました";
        var missing = Required.Where(n => !fields.TryGetValue(n, out var v) || v.Trim(' ', ',') == "").ToList();
        if (imageName == null || imageName == "" || new FileInfo(tmp).Length == 0) missing.Add("image");
        if (missing.Count > 0) return "登録エラー：項目がありません（" + string.Join(",", missing) + "）";
        lock (gate)
        {
            int id = Directory.GetFiles(store, "*.txt").Select(f => int.TryParse(Path.GetFileNameWithoutExtension(f), out var n) ? n : 0).DefaultIfEmpty(0).Max() + 1;
            File.Move(tmp, Path.Combine(store, id + ".jpg"));
            File.WriteAllLines(Path.Combine(store, id + ".txt"), fields.Select(kv => kv.Key + "=" + kv.Value.Replace("\r", "").Replace("\n", "\\n")), Utf8);
            return "登録ＯＫ:" + id;
        }
    }

    // flvupload: the multipart "file" named <id>.flv, for a registered id only.
    static string Upload(In body, string ctype)
    {
        string tmp = Path.Combine(store, Path.GetRandomFileName() + ".tmp");
        try { return Upload(body, ctype, tmp); } finally { File.Delete(tmp); }
    }

    static string Upload(In body, string ctype, string tmp)
    {
        string refused = "アップロードＮＧ：ファイルがありません", target = null;
        var fields = Multipart(body, ctype, (name, file) =>
        {
            if (name != "file") return Stream.Null;
            string id = Path.GetFileNameWithoutExtension(file ?? "");
            if (id == "" || !id.All(char.IsDigit) || !File.Exists(Path.Combine(store, id + ".txt")))
            {
                refused = "アップロードＮＧ：登録がありません（" + file + "）";
                return Stream.Null;
            }
            target = Path.Combine(store, id + ".flv");
            return File.Create(tmp);
        });
        if (fields == null) return "アップロードＮＧ：受信が途中で切れました";
        if (target == null) return refused;
        lock (gate)
        {
            if (!File.Exists(Path.ChangeExtension(target, ".txt"))) return "アップロードＮＧ：登録がありません（" + Path.GetFileName(target) + "）";
            File.Move(tmp, target, true);
        }
        return "アップロードＯＫ";
    }

    // delete: removes registration <contentsid> and its files.
    static string Delete(Dictionary<string, string> form)
    {
        form.TryGetValue("contentsid", out var id);
        id = (id ?? "").Trim();
        lock (gate)
        {
            if (id == "" || !id.All(char.IsDigit) || !File.Exists(Path.Combine(store, id + ".txt")))
                return "削除エラー：登録がありません（" + id + "）";
            foreach (var f in Directory.GetFiles(store, id + ".*")) File.Delete(f);
        }
        return "DeleteOK";
    }

    static Dictionary<string, string> Form(In body)
    {
        var ms = new MemoryStream();
        int b;
        while ((b = body.Byte()) >= 0) ms.WriteByte((byte)b);
        var form = new Dictionary<string, string>();
        foreach (var pair in Utf8.GetString(ms.ToArray()).Split('&'))
        {
            int e = pair.IndexOf('=');
            if (e > 0) form[WebUtility.UrlDecode(pair.Substring(0, e))] = WebUtility.UrlDecode(pair.Substring(e + 1));
        }
        return form;
    }

    // multipart/form-data: text fields are returned (null for a body cut short), each file part is
    // copied to the stream that sink(name, filename) gives.
    static Dictionary<string, string> Multipart(In body, string ctype, Func<string, string, Stream> sink)
    {
        var fields = new Dictionary<string, string>();
        int bi = (ctype ?? "").IndexOf("boundary=");
        if (bi < 0) return fields;
        string bnd = ctype.Substring(bi + 9).Trim('"');
        byte[] delim = Encoding.ASCII.GetBytes("\r\n--" + bnd);
        if (body.Line() != "--" + bnd) return fields;
        while (true)
        {
            string name = null, file = null, l;
            while ((l = body.Line()) != null && l != "")
            {
                if (!l.StartsWith("Content-Disposition", StringComparison.OrdinalIgnoreCase)) continue;
                name = Attr(l, "name");
                file = Attr(l, "filename");
            }
            if (l == null) return null;
            var ms = new MemoryStream();
            Stream to = file != null ? sink(name, file) : ms;
            using (var bs = new BufferedStream(to, 65536))
                if (!CopyUntil(body, delim, bs)) return null;
            if (to != ms) to.Dispose();
            else if (name != null) fields[name] = Utf8.GetString(ms.ToArray());
            if (body.Line() != "") return fields; // "--" after the boundary: the end
        }
    }

    static string Attr(string line, string attr)
    {
        int i = line.IndexOf(" " + attr + "=\"", StringComparison.Ordinal);
        if (i < 0) i = line.IndexOf(";" + attr + "=\"", StringComparison.Ordinal);
        if (i < 0) return null;
        int st = i + attr.Length + 3;
        return line.Substring(st, line.IndexOf('"', st) - st);
    }

    // Copies bytes up to the delimiter ("\r\n--boundary"; its first byte occurs only there).
    static bool CopyUntil(In body, byte[] delim, Stream to)
    {
        int k = 0, b;
        while ((b = body.Byte()) >= 0)
        {
            if (b == delim[k]) { if (++k == delim.Length) return true; continue; }
            if (k > 0) { to.Write(delim, 0, k); k = b == delim[0] ? 1 : 0; if (k == 1) continue; }
            to.WriteByte((byte)b);
        }
        return false;
    }

    static List<string> ReadHead(Stream s)
    {
        var lines = new List<string>();
        var sb = new StringBuilder();
        int b;
        while ((b = s.ReadByte()) >= 0)
        {
            if (b == '\n')
            {
                var l = sb.ToString().TrimEnd('\r');
                if (l == "") break;
                lines.Add(l);
                sb.Clear();
            }
            else sb.Append((char)b);
        }
        if (lines.Count == 0) throw new IOException("no request");
        return lines;
    }

    static void Reply(Stream s, string status, string text)
    {
        var body = Utf8.GetBytes(text);
        var head = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + "\r\nContent-Type: text/plain; charset=utf-8\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
        s.Write(head, 0, head.Length);
        s.Write(body, 0, body.Length);
        s.Flush();
    }

    // A request body of Content-Length bytes, read through a buffer.
    sealed class In
    {
        readonly Stream s;
        readonly byte[] buf = new byte[65536];
        int p, n;
        long left;
        public In(Stream s, long len) { this.s = s; left = len; }

        public int Byte()
        {
            if (p == n)
            {
                if (left <= 0) return -1;
                n = s.Read(buf, 0, (int)Math.Min(buf.Length, left));
                p = 0;
                if (n <= 0) { n = 0; return -1; }
                left -= n;
            }
            return buf[p++];
        }

        public string Line()
        {
            var ms = new MemoryStream();
            int b;
            while ((b = Byte()) >= 0 && b != '\n') ms.WriteByte((byte)b);
            if (b < 0 && ms.Length == 0) return null;
            return Utf8.GetString(ms.ToArray()).TrimEnd('\r');
        }
    }
}
