' Describes one document attached to a ConcursoProcessoSeletivo JSON payload for Newtonsoft.Json.
' The file content, nature code and name are always written, the text URL only when it is
' non-blank, and IdArquivo and ExtensaoArquivo never.
Imports GP.Dominio
Imports System
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json

'-----------------------------------------------------------------------
Public Class ConcursoProcessoSeletivoJSonDocumentoDto

       <JsonProperty("arquivo")>
	Public Property Arquivo As String


       <JsonProperty("codigoNaturezaArquivo")>
	Public Property CodigoNaturezaArquivo As Integer

       <JsonProperty("nomeArquivo")>
	Public Property NomeArquivo As String

       <JsonProperty("urlArquivoTexto")>
	Public Property UrlArquivoTexto As String

	Public Function ShouldSerializeUrlArquivoTexto() As Boolean
		Return Not String.IsNullOrWhiteSpace(UrlArquivoTexto)
	End Function

       <JsonIgnore()>
	Public Property IdArquivo As Integer

       <JsonIgnore()>
	Public Property ExtensaoArquivo As String

End Class
