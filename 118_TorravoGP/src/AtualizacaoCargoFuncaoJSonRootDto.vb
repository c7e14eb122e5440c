' Shapes the JSON payload for a batch of AtualizacaoCargo entries and their attached documents,
' using Newtonsoft.Json. Each type pairs JsonProperty names with ShouldSerialize methods, which
' Json.NET calls by naming convention to decide, per instance, whether a property is written. The
' root's inherited UtilizarEndPointComplemento flag does two things: it drops the documentos list
' and it renames the entries key. Within each entry, TipoAtualizacao selects which of its fields
' go out.
Imports GP.Dominio
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Collections.Generic
Imports Newtonsoft.Json

'-----------------------------------------------------------------------
Public Class AtualizacaoCargoFuncaoJSonRootDto
	Inherits RootJSonDto

	''' <summary>
	''' Both lists start empty rather than Nothing. A root with no entries or documents therefore
	''' serializes them as empty arrays, and callers can Add without a null check.
	''' </summary>
	Sub New()
		Me.AtualizacaoCargoDTO = New List(Of AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto)
		Me.Documentos = New List(Of AtualizacaoCargoFuncaoJSonDocumentoDto)
	End Sub

	<JsonProperty("atualizacaoCargoDTO")>
	Public Property AtualizacaoCargoDTO As List(Of AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto)

	<JsonProperty("documentos")>
	Public Property Documentos As List(Of AtualizacaoCargoFuncaoJSonDocumentoDto)

	''' <summary>
	''' Json.NET finds this method by the ShouldSerialize + property name convention. When the
	''' inherited UtilizarEndPointComplemento flag is set, the documentos key is left out entirely.
	''' </summary>
	Public Function ShouldSerializeDocumentos() As Boolean
		Return Not UtilizarEndPointComplemento
	End Function

	<JsonProperty("numeroTextoJuridico")>
	Public Property NumeroTextoJuridico As String

	<JsonProperty("quantidadeCargosAtualizados")>
	Public Property QuantidadeCargosAtualizados As Integer

	<JsonProperty("quantidadeCargosCriados")>
	Public Property QuantidadeCargosCriados As Integer

	<JsonProperty("quantidadeCargosExtintos")>
	Public Property QuantidadeCargosExtintos As Integer

	<JsonProperty("quantidadeRegistros")>
	Public Property QuantidadeRegistros As Integer

	<JsonProperty("tipoTextoJuridico")>
	Public Property TipoTextoJuridico As Integer

	''' <summary>
	''' These JsonIgnore properties travel with the object but are never written to or read from the
	''' JSON.
	''' </summary>
	<JsonIgnore()>
	Public Property ApenasNumeroTextoJuridico As String

	<JsonIgnore()>
	Public Property AnoTextoJuridico As Integer


	<JsonIgnore()>
	Public Property cdTipoDocumentoLegal As Integer

	''' <summary>
	''' When UtilizarEndPointComplemento is set, this registers a rename on the resolver so the
	''' entries list goes out as atualizacoes instead of atualizacaoCargoDTO.
	''' ShouldSerializeDocumentos reads the same flag to drop documentos.
	''' </summary>
	Public Overrides Sub RenameProperties(jsonResolver As PropertyRenameAndIgnoreSerializerContractResolver)
		If UtilizarEndPointComplemento Then
			jsonResolver.RenameProperty(Me.GetType(), "atualizacaoCargoDTO", "atualizacoes")
		End If
	End Sub

End Class

'-----------------------------------------------------------------------
Public Class AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto

	<JsonProperty("codigoCargo")>
	Public Property CodigoCargo As Integer


	<JsonProperty("codigoTipoCargoAcumulacao")>
	Public Property CodigoTipoCargoAcumulacao As Integer

	''' <summary>
	''' Example of the TipoAtualizacao gating: an Extincao entry writes dataFimVigenciaCargo but
	''' omits codigoTipoCargoAcumulacao, nomeCargo, tipoCargo, quantidadeCargaHoraria and
	''' tipoCargaHoraria. An Atualizacao entry writes all of these except dataFimVigenciaCargo. Any
	''' other value writes only quantidadeCargaHoraria and tipoCargaHoraria among the gated fields.
	''' </summary>
	Public Function ShouldSerializeCodigoTipoCargoAcumulacao() As Boolean
		Return TipoAtualizacao = DominioTipoAtualizacaoCargoFuncao.Atualizacao
	End Function

    <JsonProperty("dataFimVigenciaCargo")>
	Public Property DataFimVigenciaCargo As Date

	Public Function ShouldSerializeDataFimVigenciaCargo() As Boolean
		Return TipoAtualizacao = DominioTipoAtualizacaoCargoFuncao.Extincao
	End Function

	''' <summary>
	''' This property has no ShouldSerialize method, so it is always written, as Date.MinValue if
	''' never set.
	''' </summary>
	<JsonProperty("dataInicioVigenciaCargo")>
	Public Property DataInicioVigenciaCargo As Date


	<JsonProperty("nomeCargo")>
	Public Property NomeCargo As String

	Public Function ShouldSerializeNomeCargo() As Boolean
		Return TipoAtualizacao = DominioTipoAtualizacaoCargoFuncao.Atualizacao
	End Function

	<JsonProperty("quantidadeCargaHoraria")>
	Public Property QuantidadeCargaHoraria As String

	''' <summary>
	''' The test is Not Extincao rather than = Atualizacao. As a result, the carga horaria fields
	''' are written for every TipoAtualizacao value other than Extincao, unlike nomeCargo and
	''' tipoCargo.
	''' </summary>
	Public Function ShouldSerializeQuantidadeCargaHoraria() As Boolean
		Return Not TipoAtualizacao = DominioTipoAtualizacaoCargoFuncao.Extincao
	End Function

	''' <summary>
	''' Every ShouldSerialize method in this class compares this Integer against
	''' DominioTipoAtualizacaoCargoFuncao members. They run at serialization time, so the value at
	''' that moment decides the output, whatever order the fields were set in.
	''' </summary>
	<JsonProperty("tipoAtualizacao")>
	Public Property TipoAtualizacao As Integer

	<JsonProperty("tipoCargaHoraria")>
	Public Property TipoCargaHoraria As Integer

	Public Function ShouldSerializeTipoCargaHoraria() As Boolean
		Return Not TipoAtualizacao = DominioTipoAtualizacaoCargoFuncao.Extincao
	End Function

	<JsonProperty("tipoCargo")>
	Public Property TipoCargo As Integer

	Public Function ShouldSerializeTipoCargo() As Boolean
		Return TipoAtualizacao = DominioTipoAtualizacaoCargoFuncao.Atualizacao
	End Function

	<JsonProperty("tipoQuadro")>
	Public Property TipoQuadro As String


	<JsonIgnore()>
	Public Property AnoTextoJuridico As Integer

	<JsonIgnore()>
	Public Property NumeroTextoJuridico As String

	<JsonIgnore()>
	Public Property TipoTextoJuridico As Integer

	<JsonIgnore()>
    Public Property cdTipoDocumentoLegal As Integer

    ''' <summary>
    ''' This property is kept out of the JSON. The carga horaria that is serialized is the String
    ''' QuantidadeCargaHoraria.
    ''' </summary>
    <JsonIgnore()>
    Public Property QuantidadeCargaHoraria_I As Integer

End Class

'-----------------------------------------------------------------------
Public Class AtualizacaoCargoFuncaoJSonDocumentoDto

	<JsonProperty("arquivo")>
	Public Property Arquivo As String


	<JsonProperty("codigoNaturezaArquivo")>
	Public Property CodigoNaturezaArquivo As Integer

	<JsonProperty("nomeArquivo")>
	Public Property NomeArquivo As String

	<JsonProperty("urlArquivoTexto")>
	Public Property UrlArquivoTexto As String

	''' <summary>
	''' A null, empty or whitespace-only URL leaves urlArquivoTexto out, instead of writing null or
	''' a blank string.
	''' </summary>
	Public Function ShouldSerializeUrlArquivoTexto() As Boolean
		Return Not String.IsNullOrWhiteSpace(UrlArquivoTexto)
	End Function

	<JsonIgnore()>
	Public Property IdArquivo As Integer

	<JsonIgnore()>
	Public Property ExtensaoArquivo As String

End Class
