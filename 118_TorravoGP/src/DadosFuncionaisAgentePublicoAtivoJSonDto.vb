' Models one active public agent's functional data for JSON, where several fields are written or
' left out depending on the bond and movement codes; the root wraps a list of such items.
Imports Newtonsoft.Json
Public Class DadosFuncionaisAgentePublicoAtivoJSonItemDto
    Inherits RootJSonDto
    <JsonProperty("numerodaMatricula")>
    Public Property NumerodaMatricula As String
    <JsonProperty("numeroCPF")>
    Public Property NumeroCPF As String
    <JsonProperty("dataInicioVigenciaVinculo")>
    Public Property DataInicioVigenciaVinculo As Date
    <JsonProperty("codigoTipoQuadroPessoal")>
    Public Property CodigoTipoQuadroPessoal As Integer
    ''' <summary>
    ''' Serialized unless the bond code is 14; the cargo code and cargo start date below follow the
    ''' same rule, so a bond of 14 sends none of the three.
    ''' </summary>
    Public Function ShouldSerializeCodigoTipoQuadroPessoal() As Boolean
        Return Not (Me.CodigoTipoVinculo = 14)
    End Function
    <JsonProperty("codigoCargo")>
    Public Property CodigoCargo As String
    Public Function ShouldSerializeCodigoCargo() As Boolean
        Return Not (Me.CodigoTipoVinculo = 14)
    End Function
    <JsonProperty("dataInicioVigenciaCargo")>
    Public Property DataInicioVigenciaCargo As Date
    Public Function ShouldSerializeDataInicioVigenciaCargo() As Boolean
        Return Not (Me.CodigoTipoVinculo = 14)
    End Function
    <JsonProperty("descricaoLotacao")>
    Public Property DescricaoLotacao As String
    <JsonProperty("codigoTipoVinculo")>
    Public Property CodigoTipoVinculo As Integer
    <JsonProperty("codigoTipoMovimentacao")>
    Public Property CodigoTipoMovimentacao As Integer
    <JsonProperty("jornadaTrabalhoSemanal")>
    Public Property JornadaTrabalhoSemanal As String
    <JsonProperty("codigoEnteDestinoOrigem")>
    Public Property CodigoEnteDestinoOrigem As Integer
    ''' <summary>
    ''' Written when the bond code is 9 or 14, or the movement code is 8, 9, 13 or 14; the two
    ''' fields after this share the same test. Example: bond 1 with movement 13 sends all three,
    ''' while bond 1 with movement 2 sends none.
    ''' </summary>
    Public Function ShouldSerializeCodigoEnteDestinoOrigem() As Boolean
        Return (New List(Of Integer) From {9, 14}).Contains(Me.CodigoTipoVinculo) OrElse (New List(Of Integer) From {8, 9, 13, 14}).Contains(Me.CodigoTipoMovimentacao)
    End Function
    <JsonProperty("tipoUnidadeGestoraDestinoOrigem")>
    Public Property TipoUnidadeGestoraDestinoOrigem As Integer
    Public Function ShouldSerializeTipoUnidadeGestoraDestinoOrigem() As Boolean
        Return (New List(Of Integer) From {9, 14}).Contains(Me.CodigoTipoVinculo) OrElse (New List(Of Integer) From {8, 9, 13, 14}).Contains(Me.CodigoTipoMovimentacao)
    End Function
    <JsonProperty("codigoTipoOnus")>
    Public Property CodigoTipoOnus As Integer
    Public Function ShouldSerializeCodigoTipoOnus() As Boolean
        Return (New List(Of Integer) From {9, 14}).Contains(Me.CodigoTipoVinculo) OrElse (New List(Of Integer) From {8, 9, 13, 14}).Contains(Me.CodigoTipoMovimentacao)
    End Function

    ''' <summary>
    ''' These fields are skipped by the serializer and are kept only on the object, not in the JSON.
    ''' </summary>
    <JsonIgnore()>
    Public Property CdMatricula As Integer
    <JsonIgnore()>
    Public Property SqContrato As Integer
    <JsonIgnore()>
    Public Property NomeServidor As String
    <JsonIgnore()>
    Public Property EventoUId As Guid
    <JsonIgnore()>
    Public Property JornadaTrabalhoSemanal_I As Integer
End Class
Public Class DadosFuncionaisAgentePublicoAtivoJSonRootDto
    Inherits RootJSonDto
    ''' <summary>
    ''' No JsonProperty here, so Newtonsoft writes the list under the property name Items.
    ''' </summary>
    Public Property Items As New List(Of DadosFuncionaisAgentePublicoAtivoJSonItemDto)
End Class
