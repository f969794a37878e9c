// Stands in for the vendor's web server that the code calls (the error-report endpoint
// bugReport.php and the update feed updates.xml): a small HTTP server on this machine that
// records every POSTed body and answers every GET with the feed file it was given.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace VendorServer
{
    public class LocalServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly List<string> posts = new List<string>();
        private readonly string feedFile;

        /// <summary>Listens on 127.0.0.1 at the port (a free one if 0) and under each host name given
        /// (names that /etc/hosts points at this machine).</summary>
        public LocalServer(int port = 0, string feedFile = null, params string[] hostNames)
        {
            if (port == 0) { var probe = new TcpListener(IPAddress.Loopback, 0); probe.Start(); port = ((IPEndPoint)probe.LocalEndpoint).Port; probe.Stop(); }
            this.feedFile = feedFile;
            Url = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(Url);
            foreach (var h in hostNames) listener.Prefixes.Add("http://" + h + ":" + port + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public string Url { get; }

        /// <summary>Bodies posted so far, oldest first.</summary>
        public string[] Posts { get { lock (posts) return posts.ToArray(); } }

        public event Action<string, string> Posted;

        /// <summary>Waits until a body has been posted; returns it, or null after the timeout.</summary>
        public string WaitForPost(int timeoutMs)
        {
            lock (posts)
            {
                var end = DateTime.Now.AddMilliseconds(timeoutMs);
                while (posts.Count == 0 && DateTime.Now < end) Monitor.Wait(posts, end - DateTime.Now);
                return posts.Count == 0 ? null : posts[posts.Count - 1];
            }
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); } catch (Exception) { return; }
                try { Answer(ctx); } catch (Exception) { }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            byte[] reply;
            if (ctx.Request.HttpMethod == "POST")
            {
                string body;
                using (var r = new StreamReader(ctx.Request.InputStream, Encoding.ASCII)) body = r.ReadToEnd();
                lock (posts) { posts.Add(body); Monitor.PulseAll(posts); }
                Posted?.Invoke(ctx.Request.Url.AbsolutePath, body);
                reply = Encoding.ASCII.GetBytes("OK");
            }
            else if (feedFile != null && File.Exists(feedFile))
            {
                reply = File.ReadAllBytes(feedFile);
                ctx.Response.ContentType = "text/xml";
            }
            else { ctx.Response.StatusCode = 404; reply = new byte[0]; }
            ctx.Response.ContentLength64 = reply.Length;
            ctx.Response.OutputStream.Write(reply, 0, reply.Length);
            ctx.Response.Close();
        }

        public void Dispose() { try { listener.Stop(); listener.Close(); } catch (Exception) { } }
    }

    public static class Program
    {
        /// <summary>VendorServer [--port N] [--feed updates.xml] [--host name]... : serves until Enter.</summary>
        public static void Main(string[] args)
        {
            int port = 80; string feed = null; var hosts = new List<string>();
            for (int i = 0; i + 1 < args.Length; i += 2)
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--feed") feed = args[i + 1];
                else if (args[i] == "--host") hosts.Add(args[i + 1]);
            using (var server = new LocalServer(port, feed, hosts.ToArray()))
            {
                server.Posted += (path, body) => Console.WriteLine("POST " + path + "\n" + body + "\n");
                Console.WriteLine("Serving " + server.Url + " and " + string.Join(", ", hosts) + "; Enter stops.");
                Console.ReadLine();
            }
        }
    }
}
