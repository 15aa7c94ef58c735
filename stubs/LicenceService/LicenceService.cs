// Stand-in for the licence web service (LicenseService/V1/WS) that part 011, the subscription licence updater, asks.
// It grants none: a licence request (ACTION=SLU_GL, first-time activation; SLU_DL, renewal) is always refused, with an
// answer in the service's format (version, code, checksum, data, message_text, system_message_code) that names the
// request; a report home (SLU_RH) is acknowledged. Each request is logged with its decrypted parameters.
// Start: mono LicenceService.exe [port]   (listens on http://127.0.0.1:port/, 18011 by default)
using System;
using System.IO;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Security;
using System.Threading;

namespace LicenceService
{
    public class LicenceService
    {
        // the request key of the client (PKCS#5 v1 with MD5 over this passphrase, eight zero bytes of salt, 19 rounds)
        private const string Passphrase = "YOUR-PASSPHRASE-HERE";
        private readonly HttpListener listener = new HttpListener();
        private readonly TextWriter log;

        public LicenceService(int port, TextWriter log)
        {
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            this.log = log;
        }

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 18011;
            new LicenceService(port, Console.Out).Start();
            Console.WriteLine("Licence service stand-in on http://127.0.0.1:" + port + "/ (refuses every licence)");
            Thread.Sleep(Timeout.Infinite);
        }

        public void Start()
        {
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            listener.Close();
        }

        private void Serve()
        {
            while (true)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (Exception)
                {
                    return; // stopped
                }
                byte[] body = Encoding.ASCII.GetBytes(Answer(context.Request.QueryString["ACTION"], context.Request.QueryString["REQUEST"]));
                context.Response.ContentType = "text/xml";
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        private string Answer(string action, string request)
        {
            string parameters;
            try
            {
                parameters = Decrypt(request);
            }
            catch (Exception)
            {
                parameters = null;
            }
            lock (log)
            {
                log.WriteLine(action + " " + (parameters ?? "(unreadable request)"));
                log.Flush();
            }

            string message;
            if (parameters == null)
                message = "Request not readable";
            else if (action == "SLU_RH")
                return Response("ok", "Status received for " + Field(parameters, "INST"));
            else if (action == "SLU_GL")
                message = "No licence for activation code " + Field(parameters, "ID");
            else if (action == "SLU_DL")
                message = "No licence for sold-to id " + Field(parameters, "INST");
            else
                message = "Unknown action " + action;
            return Response("error", message);
        }

        private static string Response(string code, string message)
        {
            return "<response><version>1.0</version><code>" + code + "</code><checksum></checksum><data></data>" +
                   "<message_text>" + SecurityElement.Escape(message) + "</message_text><system_message_code></system_message_code></response>";
        }

        // value of NAME in "NAME:=value||NAME2:=value2||"
        private static string Field(string parameters, string name)
        {
            foreach (string pair in parameters.Split(new[] { "||" }, StringSplitOptions.RemoveEmptyEntries))
                if (pair.StartsWith(name + ":="))
                    return pair.Substring(name.Length + 2);
            return "";
        }

        private static string Decrypt(string request)
        {
            byte[] hash = Encoding.UTF8.GetBytes(Passphrase + new string('\0', 8));
            using (MD5 md5 = MD5.Create())
                for (int i = 0; i < 19; i++)
                    hash = md5.ComputeHash(hash);
            byte[] key = new byte[8], iv = new byte[8];
            Array.Copy(hash, 0, key, 0, 8);
            Array.Copy(hash, 8, iv, 0, 8);
            byte[] data = Convert.FromBase64String(request);
            using (DES des = DES.Create())
                return Encoding.UTF8.GetString(des.CreateDecryptor(key, iv).TransformFinalBlock(data, 0, data.Length));
        }
    }
}
