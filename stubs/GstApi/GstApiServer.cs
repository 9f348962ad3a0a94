// Stand-in for the vendor's GST web API and the government IRN service, which can't be had here.
// It serves the endpoints that 010_PmsGstValidationDll calls, on this machine only (an
// http://127.0.0.1:<port>/ prefix). The licence check stays in force: AuthApi never answers
// Status 1, Values always answers 0, so no GST login is ever saved: GetData answers [] and
// AuthToken Status 0. The other calls answer plainly from what was posted.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace GstApiStandIn
{
    public class GstApiServer
    {
        readonly HttpListener listener = new HttpListener();
        readonly Dictionary<string, JArray> allowed = new Dictionary<string, JArray>();

        /// <summary>Starts serving at prefix, e.g. http://127.0.0.1:5808/.</summary>
        public GstApiServer(string prefix)
        {
            listener.Prefixes.Add(prefix);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Stop() { listener.Close(); }

        void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); } catch { return; }
                string reply;
                try { reply = Answer(ctx.Request); ctx.Response.StatusCode = 200; }
                catch (Exception e) { reply = e.Message; ctx.Response.StatusCode = 404; }
                byte[] b = Encoding.UTF8.GetBytes(reply);
                ctx.Response.ContentType = "application/json";
                ctx.Response.OutputStream.Write(b, 0, b.Length);
                ctx.Response.Close();
            }
        }

        string Answer(HttpListenerRequest req)
        {
            string body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
            string[] p = req.Url.AbsolutePath.Trim('/').Split('/');
            string reg = p.Length > 2 ? Uri.UnescapeDataString(p[p.Length - 1]) : "";
            lock (allowed)
            {
                switch (p.Length > 1 ? p[1].ToLowerInvariant() : "")
                {
                    case "authapi":
                        return "{\"Status\":\"0\",\"Result\":\"\"}";
                    case "values":
                        return "0";
                    case "getdata":
                        return "[]";
                    case "allowuser":
                        return allowed.ContainsKey(reg) ? allowed[reg].ToString() : "[]";
                    case "allowusersave":
                        var codes = new JArray();
                        foreach (var u in JArray.Parse(body)) codes.Add((int)u["operatorCode"]);
                        allowed[reg] = codes;
                        return "1";
                    case "authtoken":
                        return "{\"Status\":\"0\"}";
                    case "cancelirn":
                        var cancel = JObject.Parse(body);
                        return new JObject { ["Irn"] = cancel["Irn"], ["CancelDate"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") }.ToString();
                }
            }
            throw new InvalidOperationException("no such endpoint: " + req.Url.AbsolutePath);
        }

        /// <summary>Runs the stand-in until Enter is pressed or the process is ended; the port is the first argument.</summary>
        public static void Main(string[] args)
        {
            string port = args.Length > 0 ? args[0] : "5808";
            var server = new GstApiServer("http://127.0.0.1:" + port + "/");
            Console.WriteLine("GST API stand-in on http://127.0.0.1:" + port);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
