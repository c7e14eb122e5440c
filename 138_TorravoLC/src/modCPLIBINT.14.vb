' Runs the "Reserva de Recurso" / "ReservaSaldo" rule through the rule engine and reports its
' result. The module-level containers glfDicionario and glfDicionarioRetorno are shared state:
' subInicializaContainersIntegrador creates them, and callers fill the input fields before
' funChamaExecucaoMotorRegras sends them to the engine. That function clears glfDicionario on
' every exit, so the containers must be rebuilt before the next call. On failure,
' subMostraMensagemMotor turns the engine's XML or plain text into a message box.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Module modCPLIBINT

    Private Function funChamaExecucaoMotorRegras() As Boolean
        On Error GoTo TrataErro

        ' Start as False, so every early exit, including the error handler, returns failure.
        funChamaExecucaoMotorRegras = 0

        glfMotorRegras = New clsMotorRegras

        glfMotorRegras.BancoDados = glbDatabasePAODBC
        glfMotorRegras.Conecta("Financeiro", RetornaCaminhoCPC(), glbWorkSpaceTransacao)

        ' On a failed rule, any open transaction is rolled back before the message is shown.
        If Not glfMotorRegras.Executa("Reserva de Recurso", "ReservaSaldo", 1, glfDicionario, glfDicionarioRetorno) Then
            If glbInTransacao Then
                supRollBack()
            End If

            Call subMostraMensagemMotor(glfDicionarioRetorno.Fields("Retorno").AsString, glfMotorRegras.DescricaoErro)

            glfMotorRegras.Desconecta()
            glfMotorRegras = Nothing

            glfDicionario = Nothing

            Exit Function
        End If

        glfMotorRegras.Desconecta()
        glfMotorRegras = Nothing

        ' A run that reports success still counts as failure if it returned a blank protocol.
        If Trim(glfDicionarioRetorno.Fields("Protocolo").AsString) = "" Then
            supSMsgBox("Não foi gerado nenhum registro pelo Motor de Regras. O protocolo foi enviado em branco.", vbExclamation)
            glfDicionario = Nothing
            Exit Function
        End If

        funChamaExecucaoMotorRegras = True

        glfDicionario = Nothing

        Exit Function
' Errors from connecting or executing land here, so glfMotorRegras is released without calling
' Desconecta.
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        glfDicionario = Nothing
        glfMotorRegras = Nothing

    End Function

    Private Sub subInicializaContainersIntegrador()
        glfDicionario = New clsContainer
        glfDicionario.AddField("Comando", enuContainerDataType.dtText)
        glfDicionario.AddField("idSistema", enuContainerDataType.dtInteger)
        glfDicionario.AddField("idEstorno", enuContainerDataType.dtInteger)
        glfDicionario.AddField("DescricaoLog", enuContainerDataType.dtText)
        glfDicionario.AddField("cdUnidadeGestora", enuContainerDataType.dtInteger)
        glfDicionario.AddField("nrNotaReservaSaldo", enuContainerDataType.dtInteger)
        glfDicionario.AddField("nrProcessoCompra", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdDespesa", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdCentroCusto", enuContainerDataType.dtInteger)
        glfDicionario.AddField("dtReservaSaldo", enuContainerDataType.dtDate)
        glfDicionario.AddField("vlReservaSaldo", enuContainerDataType.dtCurrency)
        glfDicionario.AddField("cdFonteRecurso", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdAplicacao", enuContainerDataType.dtInteger)
        glfDicionario.AddField("dtAnoProcessoCompra", enuContainerDataType.dtInteger)
        glfDicionario.AddField("dsComplHistorico", enuContainerDataType.dtText)
        glfDicionario.AddField("cdDespesaSecundaria", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdHistoricoPadrao", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdUsuario", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdHistoricoPadrao", enuContainerDataType.dtInteger)
        glfDicionario.AddField("glbExercicio", enuContainerDataType.dtInteger)
        glfDicionario.AddField("cdTipoProcesso", enuContainerDataType.dtInteger)
        glfDicionario.AddField("nrPedidoEmpenho", enuContainerDataType.dtInteger)
        glfDicionario.AddField("dtMovimento", enuContainerDataType.dtDate)
        glfDicionario.AddField("dtAnoProcessoAdministrativo", enuContainerDataType.dtInteger)
        glfDicionario.AddField("nrProcessoAdministrativo", enuContainerDataType.dtInteger)

        Dim bytCont As Byte

        ' Adds 24 fields, one month field and one value field for each of months 1 to 12, e.g.
        ' dtMesCronograma3 and VlCronograma3.
        For bytCont = 1 To 12
            glfDicionario.AddField("dtMesCronograma" & bytCont, enuContainerDataType.dtInteger)
            glfDicionario.AddField("VlCronograma" & bytCont, enuContainerDataType.dtCurrency)
        Next

        ' Every field is declared before Insert is called once on the container.
        glfDicionario.Insert()

        ' The return container gets a fresh instance on each initialisation, just like the input
        ' container.
        glfDicionarioRetorno = New clsContainer
        glfDicionarioRetorno.AddField("Retorno", enuContainerDataType.dtText)
        glfDicionarioRetorno.Insert()
    End Sub

    Private Sub subMostraMensagemMotor(ByVal parRetorno As String, ByVal parDescricaoErro As String)
        Dim strMensagem As String

        ' The XML description is preferred, and the engine's Retorno text is used only when that
        ' comes back empty.
        strMensagem = funLeMensagemErroXML(parDescricaoErro)

        If strMensagem = "" Then
            strMensagem = parRetorno
        End If

        If strMensagem <> "" Then
            ' A "<Excecao>" tag still present means the XML could not be parsed, so the raw
            ' description is shown as is.
            If InStr(1, strMensagem, "<Excecao>") <> 0 Then
                Call supSMsgBox(parDescricaoErro, vbExclamation)
            Else
                ' "#@" marks line breaks, e.g. "Saldo insuficiente#@Verifique" shows on two lines.
                Call supSMsgBox(Replace(strMensagem, "#@", vbNewLine), vbExclamation)
            End If
        End If

    End Sub

    Private Function funLeMensagemErroXML(ByVal parXML As String) As String
        Dim xmlDocument As New MSXML2.DOMDocument

        Try
            ' External DTDs and entities in the engine's XML are not resolved while loading.
            xmlDocument.resolveExternals = False
            xmlDocument.loadXML(parXML)

            ' If loadXML fails or the node is missing, selectSingleNode returns Nothing and
            ' reading .Text throws, which falls through to the Catch.
            funLeMensagemErroXML = xmlDocument.selectSingleNode("/Excecao/Descricao").Text
            funLeMensagemErroXML = Replace(funLeMensagemErroXML, "#@", vbNewLine)

            xmlDocument = Nothing

        Catch ex As Exception
            ' Any parsing failure gives back the input unchanged, which the caller then tests for
            ' the Excecao tag.
            funLeMensagemErroXML = parXML
        End Try
    End Function

End Module
