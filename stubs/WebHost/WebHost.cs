// Stand-in for the xsp4 web server, whose Debian build doesn't start on this Mono: serves an
// ASP.NET site folder through ASP.NET's own hosting on 127.0.0.1, with session cookies.
// Usage: WebHost.exe <site folder> <port>
using System;
using System.IO;
using System.Net;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace WebHost
{
	public class Host : MarshalByRefObject
	{
		public static void Main(string[] args)
		{
			string root = Path.GetFullPath(args[0]);
			// The application domain loads this class from the site's bin folder.
			string self = typeof(Host).Assembly.Location;
			File.Copy(self, Path.Combine(root, "bin", Path.GetFileName(self)), true);
			Host host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), "/", root);

			HttpListener listener = new HttpListener();
			listener.Prefixes.Add("http://127.0.0.1:" + args[1] + "/");
			listener.Start();
			while (true)
			{
				HttpListenerContext context = listener.GetContext();
				string contentType, setCookie;
				int status;
				byte[] body = host.Process(context.Request.Url.AbsolutePath.TrimStart('/'),
					context.Request.Url.Query.TrimStart('?'), context.Request.Headers["Cookie"],
					out contentType, out setCookie, out status);
				context.Response.StatusCode = status;
				if (contentType != null)
					context.Response.ContentType = contentType;
				if (setCookie != null)
					context.Response.Headers.Add("Set-Cookie", setCookie);
				context.Response.OutputStream.Write(body, 0, body.Length);
				context.Response.Close();
			}
		}

		/// <summary>Runs one request in the site's application domain.</summary>
		public byte[] Process(string page, string query, string cookie,
			out string contentType, out string setCookie, out int status)
		{
			Request request = new Request(page, query, cookie);
			HttpRuntime.ProcessRequest(request);
			request.Done.WaitOne();
			contentType = request.ContentType;
			setCookie = request.SetCookie;
			status = request.Status;
			return request.Output.ToArray();
		}

		public override object InitializeLifetimeService()
		{
			return null;
		}
	}

	/// <summary>A request with its cookie, and the status, headers and body of its answer.</summary>
	public class Request : SimpleWorkerRequest
	{
		public MemoryStream Output = new MemoryStream();
		public ManualResetEvent Done = new ManualResetEvent(false);
		public string ContentType, SetCookie, Cookie;
		public int Status = 200;

		public Request(string page, string query, string cookie)
			: base(page, query, TextWriter.Null)
		{
			Cookie = cookie;
		}

		public override string GetKnownRequestHeader(int index)
		{
			return index == HeaderCookie ? Cookie : base.GetKnownRequestHeader(index);
		}

		public override void SendStatus(int statusCode, string statusDescription)
		{
			Status = statusCode;
		}

		public override void SendKnownResponseHeader(int index, string value)
		{
			if (index == HeaderContentType)
				ContentType = value;
			if (index == HeaderSetCookie)
				SetCookie = value;
		}

		public override void SendUnknownResponseHeader(string name, string value)
		{
			if (name == "Set-Cookie")
				SetCookie = value;
		}

		public override void SendResponseFromMemory(byte[] data, int length)
		{
			Output.Write(data, 0, length);
		}

		public override void EndOfRequest()
		{
			Done.Set();
		}
	}
}
