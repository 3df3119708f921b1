' Serves the site with the README's start script on a free loopback port, and posts its pages back
' as a browser does: with the hidden fields that the page carries and the chosen item or button.
Public Class SiteFixture
	Implements IDisposable

	Private ReadOnly oSite As Process
	Private ReadOnly oClient As HttpClient

	Public Sub New()
		Dim sRoot As String = AppContext.BaseDirectory
		Do Until IO.File.Exists(IO.Path.Combine(sRoot, "start-site.sh"))
			sRoot = IO.Path.GetDirectoryName(sRoot.TrimEnd("/"c))
		Loop
		Dim oListener As New Sockets.TcpListener(IPAddress.Loopback, 0)
		oListener.Start()
		Dim nPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
		oListener.Stop()

		Dim oStart As New ProcessStartInfo("bash", "start-site.sh 002_WebEffects/src " & nPort) With {.WorkingDirectory = sRoot}
		' The server runs under a culture that writes numbers with a decimal comma.
		oStart.Environment("LANG") = "de_DE.UTF-8"
		oSite = Process.Start(oStart)
		oClient = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:" & nPort & "/")}

		' Mono compiles the pages on the first request, which takes a while.
		Dim dtEnd As DateTime = DateTime.Now.AddSeconds(120)
		Do While DateTime.Now < dtEnd
			Try
				If oClient.GetAsync("").Result.IsSuccessStatusCode Then Return
			Catch
			End Try
			Threading.Thread.Sleep(500)
		Loop
		Dispose()
		Throw New TimeoutException("The site did not start.")
	End Sub

	Public Function GetPage(ByVal sPage As String) As HttpResponseMessage
		Return oClient.GetAsync(sPage).Result
	End Function

	Public Function Html(ByVal oResponse As HttpResponseMessage) As String
		Return oResponse.Content.ReadAsStringAsync().Result
	End Function

	Public Function Click(ByVal sPage As String, ByVal sButton As String) As HttpResponseMessage
		Return PostBack(sPage, Function(sHtml) {sButton, Regex.Match(sHtml, "name=""" & sButton & """ value=""([^""]*)""").Groups(1).Value})
	End Function

	Public Function Choose(ByVal sPage As String, ByVal sList As String, ByVal sItem As String) As HttpResponseMessage
		Return PostBack(sPage, Function(sHtml) {"__EVENTTARGET", Regex.Match(sHtml, "id=""(\w+)"" type=""radio"" name=""" & sList & """ value=""" & Regex.Escape(sItem) & """").Groups(1).Value, sList, sItem})
	End Function

	Private Function PostBack(ByVal sPage As String, ByVal oChoice As Func(Of String, String())) As HttpResponseMessage
		Dim sHtml As String = Html(GetPage(sPage))
		Dim oFields As New Dictionary(Of String, String)
		For Each oMatch As Match In Regex.Matches(sHtml, "type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
			oFields(oMatch.Groups(1).Value) = WebUtility.HtmlDecode(oMatch.Groups(2).Value)
		Next
		Dim asChoice As String() = oChoice(sHtml)
		For i As Integer = 0 To asChoice.Length - 1 Step 2
			oFields(asChoice(i)) = asChoice(i + 1)
		Next
		Return oClient.PostAsync(sPage, New FormUrlEncodedContent(oFields)).Result
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The start script stops nginx and the FastCGI server when it is told to stop.
		Process.Start("kill", oSite.Id.ToString()).WaitForExit()
		oSite.WaitForExit()
	End Sub

End Class
