' Builds a request container for the accounting integration, sends it, and copies the answer into
' the shared glfEmpenhos and glfMsgRetorno fields. The order is fixed: clear the output, check the
' year's CP settings, declare the request fields and then fill its one row, connect, execute,
' disconnect, and only then load the answer. Every False return leaves glfEmpenhos empty and
' glfMsgRetorno holding the reason.
Imports SULibrary

Partial Public Class clsConsultaEmpenhos

    ''' <summary>
    ''' Reads the supplier's commitments of the management unit from the accounting module (CP) of
    ''' the year, through its integration service "Financeiro" (command ConsultaEmpenhoOrcamentario,
    ''' filtered by the supplier's kind and document when given), into glfEmpenhos. False, with
    ''' MsgRetorno telling why, when the year has no CP integration or the service fails.
    ''' </summary>
    Private Function BuscaEmpenhos(ByVal parAnoExercicio As Short, ByVal parcdUG As Short, ByVal parcdFornecedor As Integer,
                                   ByVal parTipoFornecedor As Short, ByVal parNumeroCnpjCpf As Decimal, ByVal parNumeroDocumentoEstrangeiro As String) As Boolean
        ' Both outputs are cleared before any check, so an early return never leaves the previous
        ' search's rows behind.
        glfEmpenhos.DeleteAll()
        glfMsgRetorno = ""

        Dim cp = glbSistema.IntegracaoCP(parAnoExercicio)
        ' The ini path is required as well as the flag, because Conecta below needs it.
        If Not cp.Integrado OrElse String.IsNullOrEmpty(cp.ArquivoIniCPC) Then
            glfMsgRetorno = "Não há integração com o CP para o exercício " & parAnoExercicio & "."
            Return False
        End If

        Dim pedido As New clsContainer
        pedido.AddField("Comando", enuContainerDataType.ctnString)
        pedido.AddField("cdUnidadeGestora", enuContainerDataType.ctnInteger)
        pedido.AddField("cdFornecedor", enuContainerDataType.ctnInteger)
        ' The filter fields are declared before Insert adds the row, and the same condition at 36
        ' fills them. An unfiltered request therefore carries only the command, unit and supplier.
        If parTipoFornecedor <> 0 Then
            pedido.AddField("idTipoFornecedor", enuContainerDataType.ctnInteger)
            pedido.AddField("nrCgcCpf", enuContainerDataType.ctnString)
            pedido.AddField("nrDocumentoEstrangeiro", enuContainerDataType.ctnString)
        End If
        pedido.Insert()
        pedido.FieldByName("Comando").AsString = "ConsultaEmpenhoOrcamentario"
        pedido.FieldByName("cdUnidadeGestora").AsInteger = parcdUG
        pedido.FieldByName("cdFornecedor").AsInteger = parcdFornecedor
        If parTipoFornecedor <> 0 Then
            pedido.FieldByName("idTipoFornecedor").AsInteger = parTipoFornecedor
            ' A zero document is sent as "". Otherwise format "0" writes the decimal as bare
            ' digits, for example 12345678901 gives "12345678901".
            pedido.FieldByName("nrCgcCpf").AsString = If(parNumeroCnpjCpf = 0, "", parNumeroCnpjCpf.ToString("0"))
            pedido.FieldByName("nrDocumentoEstrangeiro").AsString = If(parNumeroDocumentoEstrangeiro, "")
        End If

        Dim resposta As New clsContainer
        Dim integrador As New clsIntegrador
        ' A failed connection returns before the Try, so Desconecta runs only after a successful
        ' Conecta.
        If Not integrador.Conecta("Financeiro", cp.ArquivoIniCPC, Not supAmbienteDesktop()) Then
            glfMsgRetorno = "Integração com o CP. Não foi possível conectar ao serviço de integração." & vbCrLf & integrador.DescricaoErro
            Return False
        End If
        Try
            ' The Finally disconnects on the failure return as well as on success.
            If Not integrador.Executa2("ConsultaEmpenhoOrcamentario", pedido, resposta) Then
                glfMsgRetorno = "Integração com o CP - Consulta de Empenhos." & vbCrLf & integrador.DescricaoErro
                ' Each Retorno row of the answer is appended on its own line after the
                ' integrator's error text.
                If resposta.FieldExists("Retorno") Then
                    resposta.MoveFirst()
                    Do While Not resposta.EOF
                        glfMsgRetorno &= vbCrLf & resposta.FieldByName("Retorno").AsString
                        resposta.MoveNext()
                    Loop
                End If
                Return False
            End If
        Finally
            integrador.Desconecta()
        End Try

        ' The answer is loaded after disconnecting, and the cursor is left on the first row for
        ' callers.
        glfEmpenhos.LoadFromContainer(resposta, "", False)
        glfEmpenhos.MoveFirst()
        Return True
    End Function

End Class
