''' <summary>
''' Fetches JSON or a file over HTTP. It forces TLS 1.2 only for the length of each call, and shows
''' an interruption message when a WebException occurs.
''' </summary>
Public Class clsImportacaoDadosWS

	''' <summary>
	''' retorna um object com base no json obtido por uma solicitação no webservice da Receita
	''' </summary>
	''' <typeparam name="T"></typeparam>
	''' <param name="parURL"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function ObterJSON(Of T)(parURL As String) As T
		Dim objRetorno As T
		' SecurityProtocol is a process-wide setting, so the previous value is saved here and
		' restored in Finally. That way, other connections in the process keep their own protocol
		' even when the download fails.
		Dim tlsAntigo = System.Net.ServicePointManager.SecurityProtocol

		Try
			System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

			Dim do_wc As Net.WebClient = SULibrary.modSULIB.supCriaWebClient()
			do_wc.Encoding = System.Text.Encoding.UTF8

			Dim jsonCNPJ As String = do_wc.DownloadString(parURL)

			' The response is read as UTF-8 and deserialized straight into T, so T's members must
			' match the JSON field names.
			objRetorno = Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(jsonCNPJ)
		Catch ex As Net.WebException
			Call modTrataErrosCompat.LancaMsgInterrupcao("Não foi possível conectar ao webservice: " & ex.Message, Nothing)
		Finally
			System.Net.ServicePointManager.SecurityProtocol = tlsAntigo
		End Try

		Return objRetorno

	End Function

	Public Shared Sub ObterArquivo(parUrl As String, parNomeArquivo As String, parDiretorio As String)
		Dim tlsAntigo = System.Net.ServicePointManager.SecurityProtocol

		Try
			System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

			' The path is formed by plain concatenation, so parDiretorio must already end with a
			' path separator.
			Call SULibrary.modSULIB.supCriaWebClient.DownloadFile(parUrl, parDiretorio + parNomeArquivo)

		Catch ex As Net.WebException
			Call modTrataErrosCompat.LancaMsgInterrupcao("Não foi possível conectar à URL passada para download do arquivo: " & ex.Message, Nothing)
		Finally
			System.Net.ServicePointManager.SecurityProtocol = tlsAntigo

		End Try
	End Sub

End Class
