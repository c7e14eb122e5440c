Namespace JalbeniaInfra

    ''' <summary>A module's integration service: it starts on a database (Inicializa), makes the
    ''' command objects that serve each request (CriaComando) and stops (Finaliza).</summary>
    Public Interface IServico
        Function CriaComando(ByVal parComando As String) As IComando
        Sub Finaliza()
        Sub Inicializa(ByVal parCaminho As String, ByRef parTransacao As Object)
    End Interface

    ''' <summary>A command of a service, in the older text-message form.</summary>
    Public Interface IComando
        Function Executa(ByVal parMensagem As String) As String
        ReadOnly Property Versao As Short
    End Interface

    ''' <summary>A command of a service that takes a request container and fills a reply container.</summary>
    Public Interface IComando2
        Function Executa(ByVal parDados As Object, ByVal parRetorno As Object) As Boolean
    End Interface

    ''' <summary>Base of the objects a service hands to other modules.</summary>
    Public Class ObjetoRemoto
        Inherits MarshalByRefObject
    End Class

End Namespace

''' <summary>
''' The integration between the modules: a program registers the services it can reach
''' (Registra, by their class: FinanceiroServico is the service "Financeiro"), connects to one on
''' the other module's settings (Conecta), runs its commands with a request and a reply container
''' (Executa2) and disconnects. DescricaoErro tells why the last step failed.
''' </summary>
Public Class clsIntegrador

    Private Shared ReadOnly _servicos As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
    Private _servico As JalbeniaInfra.IServico

    ''' <summary>Why the last Conecta or Executa2 failed ("" when it did not).</summary>
    Public Property DescricaoErro As String = ""
    ''' <summary>0 when the last Conecta, Executa, Executa2 or Desconecta went well, else the error's number.</summary>
    Public Property NumeroErro As Integer

    ''' <summary>The name a service class answers to: its name without the "Servico" ending.</summary>
    Public Shared Function NomeServico(ByVal parTipo As Type) As String
        Dim nome = parTipo.Name
        Return If(nome.EndsWith("Servico", StringComparison.OrdinalIgnoreCase) AndAlso nome.Length > 7, nome.Substring(0, nome.Length - 7), nome)
    End Function

    ''' <summary>Makes a service class reachable by its name (for every integrator of the program).</summary>
    Public Sub Registra(Of T As {JalbeniaInfra.IServico, New})()
        SyncLock _servicos
            _servicos(NomeServico(GetType(T))) = GetType(T)
        End SyncLock
    End Sub

    ''' <summary>Starts the named service on the other module's settings (its INI file), inside
    ''' the program's open transaction; silently (no windows) when asked. False, with
    ''' DescricaoErro, when the service is not registered or does not start.</summary>
    Public Function Conecta(ByVal parNome As String, ByVal parCaminho As String, Optional ByVal parSilencioso As Boolean = False) As Boolean
        DescricaoErro = ""
        NumeroErro = 0
        Desconecta()
        Dim tipo As Type = Nothing
        SyncLock _servicos
            If Not _servicos.TryGetValue(If(parNome, ""), tipo) Then
                DescricaoErro = "O serviço de integração """ & parNome & """ não está disponível neste sistema."
                NumeroErro = -1
                Return False
            End If
        End SyncLock
        Try
            Dim servico = CType(Activator.CreateInstance(tipo), JalbeniaInfra.IServico)
            Dim transacao As Object = modSUSQL.glbWorkSpaceTransacao
            servico.Inicializa(If(parSilencioso, "@" & parCaminho & "@MODO_SILENCIOSO@" & supCaminhoAplicacao() & "@", parCaminho), transacao)
            _servico = servico
            Return True
        Catch ex As Exception
            DescricaoErro = ex.Message
            NumeroErro = If(ex.HResult <> 0, ex.HResult, -1)
            Return False
        End Try
    End Function

    ''' <summary>Runs a command of the connected service: parPedido carries the request (a container or
    ''' any object the command reads), parResposta gets the reply. False (with DescricaoErro) when
    ''' not connected or the command fails.</summary>
    Public Function Executa2(ByVal parComando As String, ByVal parPedido As Object, ByVal parResposta As clsContainer) As Boolean
        DescricaoErro = ""
        NumeroErro = 0
        If _servico Is Nothing Then
            DescricaoErro = "Não há serviço de integração conectado."
            NumeroErro = -1
            Return False
        End If
        Try
            Dim comando = TryCast(_servico.CriaComando(parComando), JalbeniaInfra.IComando2)
            If comando Is Nothing Then
                DescricaoErro = "O comando """ & parComando & """ não é atendido pelo serviço."
                NumeroErro = -1
                Return False
            End If
            Return comando.Executa(parPedido, parResposta)
        Catch ex As Exception
            DescricaoErro = ex.Message
            NumeroErro = If(ex.HResult <> 0, ex.HResult, -1)
            Return False
        End Try
    End Function

    ''' <summary>Runs the contract (JalbeniaInfra.ContratoXml's text) on the connected service and
    ''' gives back the reply's: a command taking containers gets a request of one row with the
    ''' contract's fields and its reply's first row goes back into the contract (fields added or
    ''' replaced); an older text command answers the text itself. "" (with DescricaoErro) on failure.</summary>
    Public Function Executa(ByVal parXml As String) As String
        DescricaoErro = ""
        NumeroErro = 0
        If _servico Is Nothing Then
            DescricaoErro = "Não há serviço de integração conectado."
            NumeroErro = -1
            Return ""
        End If
        Try
            Dim contrato As New JalbeniaInfra.ContratoXml With {.Xml = parXml}
            Dim comando = _servico.CriaComando(contrato.Comando)
            Dim comando2 = TryCast(comando, JalbeniaInfra.IComando2)
            If comando2 Is Nothing Then Return comando.Executa(parXml)
            Dim pedido As New clsContainer
            Dim resposta As New clsContainer
            pedido.Insert()
            For Each campo In contrato.Campos.ToList()
                pedido.Fields(campo.Key).AsString = campo.Value
            Next
            If Not comando2.Executa(pedido, resposta) Then
                DescricaoErro = "O comando " & contrato.Comando & " não foi executado."
                NumeroErro = -1
                Return ""
            End If
            If resposta.Count > 0 Then
                resposta.MoveFirst()
                For i = 1 To resposta.FieldCount
                    contrato.Adiciona(resposta.Field(i).Name, resposta.Field(i).AsString)
                Next
            End If
            Return contrato.Xml
        Catch ex As Exception
            DescricaoErro = ex.Message
            NumeroErro = If(ex.HResult <> 0, ex.HResult, -1)
            Return ""
        End Try
    End Function

    ''' <summary>Stops the connected service.</summary>
    Public Sub Desconecta()
        NumeroErro = 0
        If _servico Is Nothing Then Exit Sub
        Try
            _servico.Finaliza()
        Catch ex As Exception
            DescricaoErro = ex.Message
            NumeroErro = If(ex.HResult <> 0, ex.HResult, -1)
        Finally
            _servico = Nothing
        End Try
    End Sub
End Class
