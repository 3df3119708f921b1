namespace WebEffectsSharp.Tests
{
	/// <summary>
	/// Serves the site with the README's start script on a free loopback port, and posts its pages
	/// back as a browser does: with the hidden fields that the page carries and the chosen item or
	/// button.
	/// </summary>
	public class SiteFixture : IDisposable
	{
		private readonly Process site;
		private readonly HttpClient client;

		public SiteFixture()
		{
			string root = AppContext.BaseDirectory;
			while (!File.Exists(Path.Combine(root, "start-site.sh")))
				root = Path.GetDirectoryName(root.TrimEnd('/'));
			var listener = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
			listener.Start();
			int port = ((IPEndPoint)listener.LocalEndpoint).Port;
			listener.Stop();

			site = Process.Start(new ProcessStartInfo("bash", "start-site.sh 003_WebEffectsSharp/src " + port) { WorkingDirectory = root });
			client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false }) { BaseAddress = new Uri("http://127.0.0.1:" + port + "/") };

			// Mono compiles the pages on the first request, which takes a while.
			DateTime end = DateTime.Now.AddSeconds(120);
			while (DateTime.Now < end)
			{
				try
				{
					if (client.GetAsync("").Result.IsSuccessStatusCode)
						return;
				}
				catch
				{
				}
				Thread.Sleep(500);
			}
			Dispose();
			throw new TimeoutException("The site did not start.");
		}

		public HttpResponseMessage Get(string page) => client.GetAsync(page).Result;

		public string Html(HttpResponseMessage response) => response.Content.ReadAsStringAsync().Result;

		public HttpResponseMessage Click(string page, string button) =>
			PostBack(page, html => new[] { button, Regex.Match(html, "name=\"" + button + "\" value=\"([^\"]*)\"").Groups[1].Value });

		public HttpResponseMessage Choose(string page, string list, string item) =>
			PostBack(page, html => new[] { "__EVENTTARGET", Regex.Match(html, "id=\"(\\w+)\" type=\"radio\" name=\"" + list + "\" value=\"" + Regex.Escape(item) + "\"").Groups[1].Value, list, item });

		private HttpResponseMessage PostBack(string page, Func<string, string[]> choice)
		{
			string html = Html(Get(page));
			var fields = new Dictionary<string, string>();
			foreach (Match match in Regex.Matches(html, "type=\"hidden\" name=\"(\\w+)\" id=\"\\w+\" value=\"([^\"]*)\""))
				fields[match.Groups[1].Value] = WebUtility.HtmlDecode(match.Groups[2].Value);
			string[] chosen = choice(html);
			for (int i = 0; i < chosen.Length; i += 2)
				fields[chosen[i]] = chosen[i + 1];
			return client.PostAsync(page, new FormUrlEncodedContent(fields)).Result;
		}

		public void Dispose()
		{
			// The start script stops nginx and the FastCGI server when it is told to stop.
			Process.Start("kill", site.Id.ToString()).WaitForExit();
			site.WaitForExit();
		}
	}
}
