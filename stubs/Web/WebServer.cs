// Stand-in for the vendor's web services, which can't be had here. One server on this machine
// only (an http://127.0.0.1:<port>/ prefix) serves:
// - /api/...: the GST web API and the IRN service that 010_PmsGstValidationDll calls. The licence
//   check stays in force: AuthApi never answers Status 1 and Values always answers 0, so no GST
//   login is ever saved: GetData answers [] and AuthToken Status 0. The other calls answer plainly
//   from what was posted.
// - /pmsWebService.asmx: the SOAP web service of 012_dorteZa's proxy, for asGetOTP: it answers the
//   OTP for the posted registration and verification code.
// - /DB/PMSCLOUD/<reg>/<file>: backup files, served from a folder (the cloud backup download).
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Linq;
using System.Xml.Linq;
using Newtonsoft.Json.Linq;

namespace WebStandIn
{
    public class WebServer
    {
        readonly HttpListener listener = new HttpListener();
        readonly JObject allowed = new JObject();
        readonly string cloudFolder;

        /// <summary>Starts serving at prefix, e.g. http://127.0.0.1:5808/; backups come from cloudFolder.</summary>
        public WebServer(string prefix, string cloudFolder)
        {
            this.cloudFolder = cloudFolder;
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
                byte[] reply;
                try { reply = Answer(ctx.Request, ctx.Response); ctx.Response.StatusCode = 200; }
                catch (Exception e) { reply = Encoding.UTF8.GetBytes(e.Message); ctx.Response.StatusCode = 404; }
                ctx.Response.ContentLength64 = reply.Length;
                ctx.Response.OutputStream.Write(reply, 0, reply.Length);
                ctx.Response.Close();
            }
        }

        byte[] Answer(HttpListenerRequest req, HttpListenerResponse resp)
        {
            string body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
            string[] p = req.Url.AbsolutePath.Trim('/').Split('/');
            if (p[0].Equals("DB", StringComparison.OrdinalIgnoreCase) && p.Length == 4)
            {
                resp.ContentType = "application/octet-stream";
                return File.ReadAllBytes(Path.Combine(cloudFolder, Path.GetFileName(Uri.UnescapeDataString(p[2])), Path.GetFileName(Uri.UnescapeDataString(p[3]))));
            }
            if (p[0].Equals("pmsWebService.asmx", StringComparison.OrdinalIgnoreCase))
            {
                resp.ContentType = "text/xml; charset=utf-8";
                return Encoding.UTF8.GetBytes(Soap(body));
            }
            resp.ContentType = "application/json";
            return Encoding.UTF8.GetBytes(Api(p, body));
        }

        string Api(string[] p, string body)
        {
            string reg = p.Length > 2 ? Uri.UnescapeDataString(p[p.Length - 1]) : "";
            lock (allowed)
            {
                switch (p.Length > 1 ? p[1].ToLowerInvariant() : "")
                {
                    case "authapi": return "{\"Status\":\"0\",\"Result\":\"\"}";
                    case "values": return "0";
                    case "getdata": return "[]";
                    case "authtoken": return "{\"Status\":\"0\"}";
                    case "allowuser": return allowed[reg] != null ? allowed[reg].ToString() : "[]";
                    case "allowusersave":
                        var codes = new JArray();
                        foreach (var u in JArray.Parse(body)) codes.Add((int)u["operatorCode"]);
                        allowed[reg] = codes;
                        return "1";
                    case "cancelirn":
                        var cancel = JObject.Parse(body);
                        return new JObject { ["Irn"] = cancel["Irn"], ["CancelDate"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") }.ToString();
                }
            }
            throw new InvalidOperationException("no such endpoint: " + string.Join("/", p));
        }

        // asGetOTP(asPartyReg, asVerificationCode, ...): the OTP is the registration, the 2nd, 4th
        // and 6th characters of the code, and the product of its first four and last two digits.
        static string Soap(string body)
        {
            XNamespace t = "http://tempuri.org/";
            var call = XDocument.Parse(body).Descendants(t + "asGetOTP").Single();
            string reg = (string)call.Element(t + "asPartyReg") ?? "", code = (string)call.Element(t + "asVerificationCode") ?? "";
            string otp = reg + Mid(code, 1) + Mid(code, 3) + Mid(code, 5) + (Num(code.Substring(0, Math.Min(4, code.Length))) * Num(code.Length > 2 ? code.Substring(code.Length - 2) : code));
            XNamespace s = "http://schemas.xmlsoap.org/soap/envelope/";
            return new XDocument(new XElement(s + "Envelope", new XElement(s + "Body",
                new XElement(t + "asGetOTPResponse", new XElement(t + "asGetOTPResult", otp))))).ToString();
        }

        static string Mid(string s, int i) { return i < s.Length ? s.Substring(i, 1) : ""; }
        static long Num(string s) { long n; return long.TryParse(s, out n) ? n : 0; }

        /// <summary>Runs until the process is ended: arguments port and backup folder.</summary>
        public static void Main(string[] args)
        {
            string port = args.Length > 0 ? args[0] : "5808";
            new WebServer("http://127.0.0.1:" + port + "/", args.Length > 1 ? args[1] : ".");
            Console.WriteLine("vendor web services stand-in on http://127.0.0.1:" + port);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
