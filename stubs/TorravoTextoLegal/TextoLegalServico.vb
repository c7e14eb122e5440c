' Stand-in for the legal-texts module (TorravoTextoLegal), which is not to be had here: the
' integration service the other modules register (clsIntegrador.Registra(Of TextoLegalServico))
' with the commands they call, the kinds of legal basis read from the program's database.
Imports SULibrary
Imports SULibrary.JalbeniaInfra

''' <summary>The legal-texts service ("TextoLegal"): ConsultaTipoFundamentoLegalCM answers the kinds of
''' legal basis (cdTipoFundamentoLegal, nmTipoFundamentoLegal), letting the user pick one when the
''' connection is not silent; AbreFormFundamentoLegalCM opens the window where the legal basis of a
''' record is chosen.</summary>
Public Class TextoLegalServico
    Inherits ObjetoRemoto
    Implements IServico

    Private _silencioso As Boolean

    Public Function CriaComando(ByVal parComando As String) As IComando Implements IServico.CriaComando
        Select Case parComando
            Case "ConsultaTipoFundamentoLegalCM" : Return New ConsultaTipoFundamentoLegalCM(_silencioso)
            Case "AbreFormFundamentoLegalCM" : Return New AbreFormFundamentoLegalCM()
        End Select
        Return Nothing
    End Function

    ''' <summary>Starts on the caller's settings; a path of the form "@ini@MODO_SILENCIOSO@...@" asks
    ''' for no windows but those the command itself is for.</summary>
    Public Sub Inicializa(ByVal parCaminho As String, ByRef parTransacao As Object) Implements IServico.Inicializa
        _silencioso = If(parCaminho, "").Contains("@MODO_SILENCIOSO@")
    End Sub

    Public Sub Finaliza() Implements IServico.Finaliza
    End Sub

    ''' <summary>The kinds of legal basis, by code: the suite's TIPO_FUNDAMENTO_LEGAL table.</summary>
    Friend Shared Function LeTipos() As clsContainer
        Dim tipos As New clsContainer
        tipos.LoadFromSQL("SELECT ID AS cdTipoFundamentoLegal, DESCRICAO AS nmTipoFundamentoLegal FROM TIPO_FUNDAMENTO_LEGAL ORDER BY ID")
        Return tipos
    End Function

    ''' <summary>A request's text value ("" when it does not carry it).</summary>
    Friend Shared Function Valor(ByVal parPedido As clsContainer, ByVal parCampo As String) As String
        If parPedido Is Nothing OrElse Not parPedido.FieldExists(parCampo) OrElse parPedido.Count = 0 Then Return ""
        Return parPedido.FieldByName(parCampo).AsString
    End Function
End Class

''' <summary>The base of the service's commands: they answer in containers (IComando2), not in
''' the older text messages.</summary>
Public MustInherit Class ComandoTextoLegal
    Inherits ObjetoRemoto
    Implements IComando, IComando2

    Private Function IComando_Executa(ByVal parMensagem As String) As String Implements IComando.Executa
        Throw New NotSupportedException("O serviço de textos legais responde em contêineres (Executa2).")
    End Function

    Public ReadOnly Property Versao As Short Implements IComando.Versao
        Get
            Return 1
        End Get
    End Property

    Public Overloads Function Executa(ByVal parDados As Object, ByVal parRetorno As Object) As Boolean Implements IComando2.Executa
        Return Executa(CType(parDados, clsContainer), CType(parRetorno, clsContainer))
    End Function

    Protected MustOverride Overloads Function Executa(ByVal parPedido As clsContainer, ByVal parResposta As clsContainer) As Boolean
End Class

''' <summary>The kinds of legal basis, one row each; unless silent, the user picks one and its code
''' comes back in glbItemSelect ("" when none was picked).</summary>
Public Class ConsultaTipoFundamentoLegalCM
    Inherits ComandoTextoLegal

    Private ReadOnly _silencioso As Boolean

    Public Sub New(ByVal parSilencioso As Boolean)
        _silencioso = parSilencioso
    End Sub

    Protected Overrides Overloads Function Executa(ByVal parPedido As clsContainer, ByVal parResposta As clsContainer) As Boolean
        parResposta.LoadFromContainer(TextoLegalServico.LeTipos())
        If _silencioso Then Return True
        Dim escolhido = ""
        Using janela As New frmFundamentoLegal(parResposta, Nothing, Nothing)
            If janela.EscolheTipo() Then escolhido = janela.CodigoTipo.ToString()
        End Using
        If Not parResposta.FieldExists("glbItemSelect") Then parResposta.AddField("glbItemSelect", enuContainerDataType.ctnString)
        parResposta.MoveFirst()
        Do While Not parResposta.EOF
            parResposta.FieldByName("glbItemSelect").AsString = escolhido
            parResposta.MoveNext()
        Loop
        Return True
    End Function
End Class

''' <summary>The window of a record's legal basis (kind, number, year), opened on the values the
''' request carries (cdTipoFundamentoLegal, anTipoFundamentoLegal, nrFundamentoLegal; obrigatorio,
''' with obrigatorioMensagemAlternativa as its warning; listaLimitadaTipoFundamentoLegal, the only
''' codes offered). The reply tells what the user did: tipoOperacao "gravar" with the values
''' chosen (cdTipoFundamentoLegal, nmTipoFundamentoLegal, anFundamentoLegal, nrFundamentoLegal),
''' "excluir", or no tipoOperacao when the window was closed.</summary>
Public Class AbreFormFundamentoLegalCM
    Inherits ComandoTextoLegal

    Protected Overrides Overloads Function Executa(ByVal parPedido As clsContainer, ByVal parResposta As clsContainer) As Boolean
        If parPedido IsNot Nothing AndAlso parPedido.Count > 0 Then parPedido.MoveFirst()
        Dim tipos = TextoLegalServico.LeTipos()
        Dim lista = TextoLegalServico.Valor(parPedido, "listaLimitadaTipoFundamentoLegal")
        If lista.Trim() <> "" Then
            Dim codigos = lista.Split({","c, ";"c, "@"c, " "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) c.Trim()).ToList()
            tipos.MoveFirst()
            Do While Not tipos.EOF
                If codigos.Contains(tipos.FieldByName("cdTipoFundamentoLegal").AsString.Trim()) Then
                    tipos.MoveNext()
                Else
                    tipos.Delete()
                End If
            Loop
        End If
        Dim obrigatorio = TextoLegalServico.Valor(parPedido, "obrigatorio").Trim().Equals("True", StringComparison.OrdinalIgnoreCase)
        Using janela As New frmFundamentoLegal(tipos, parPedido, If(obrigatorio, TextoLegalServico.Valor(parPedido, "obrigatorioMensagemAlternativa"), Nothing))
            Dim operacao = janela.Edita()
            If operacao = "" Then Return True
            For Each campo In {"tipoOperacao", "cdTipoFundamentoLegal", "nmTipoFundamentoLegal", "anFundamentoLegal", "nrFundamentoLegal"}
                If Not parResposta.FieldExists(campo) Then parResposta.AddField(campo, enuContainerDataType.ctnString)
            Next
            parResposta.Insert()
            parResposta.FieldByName("tipoOperacao").AsString = operacao
            If operacao = "gravar" Then
                parResposta.FieldByName("cdTipoFundamentoLegal").AsString = janela.CodigoTipo.ToString()
                parResposta.FieldByName("nmTipoFundamentoLegal").AsString = janela.NomeTipo
                parResposta.FieldByName("anFundamentoLegal").AsString = janela.Ano.ToString()
                parResposta.FieldByName("nrFundamentoLegal").AsString = janela.Numero
            End If
        End Using
        Return True
    End Function
End Class
