''' <summary>
''' Links On Error style code with the controlled interruption exceptions: the Lanca routines
''' throw them and ExibeException turns them into messages and focus.
''' </summary>
Public Module modTrataErrosCompat
    ''' <summary>
    ''' Lança uma SilentAbortException (exception silenciosa) caso o retornoFunc
    ''' seja falso.
    ''' </summary>
    ''' <param name="retornoFunc">
    ''' Falso, caso a chamada de função tenha dado erro. Nesse caso, a exception será
    ''' imediatamente lançada.
    ''' </param>
    Public Sub TrataBoolEx(retornoFunc As Boolean)
        If retornoFunc = False Then
            Throw New SilentAbortException
        End If
    End Sub

    ''' <summary>
    ''' Exibe tela de erro, loga e lança exception apropriada
    ''' </summary>
    ''' <param name="objetoFoco">Controle que deve receber o foco</param>
    Public Sub ExibeException(Optional objetoFoco As Object = Nothing)
        ' Reads the current Err state, so this must run while the error is still set, before
        ' Err.Clear or another error replaces it.
        Dim exc = Err.GetException

        ' Every FocusControlException ends with focus restored; a SilentAbortException matches
        ' none of the branches below and shows nothing.
        If TypeOf exc Is FocusControlException Then
            If TypeOf exc Is MsgInterrupcaoException Then
                SULibrary.modSULIB.supSMsgBox(exc.Message, MsgBoxStyle.Exclamation)
            ElseIf TypeOf exc Is MsgInterrupcaoGridException Then
                With DirectCast(exc, MsgInterrupcaoGridException)
                    frmMsgBoxGrid.ShowForm(exc.Message, .titulo, .dados, False, .exportaTXT, True, True, False, Nothing, False)
                End With
            ElseIf TypeOf exc Is MsgInterrupcaoGridListaException Then
                With DirectCast(exc, MsgInterrupcaoGridListaException)
                    clsAlertaGridService.Show(enuTipoAlertaGrid.Advertencia, .Message, .Lista, "", "", "", Nothing, 0, enuBotaoFocoAlertaGrid.OKSim, "")
                End With
            End If

            ' A focus target carried by the exception wins; the parameter is used only when
            ' the exception has none, and nothing is focused if both are Nothing.
            VoltaCampo(If(DirectCast(exc, FocusControlException).ObjetoFoco, objetoFoco))
        Else
            ' Any other exception goes to the generic error handler.
            supTrataErro(Err)
        End If

    End Sub

    Private Sub VoltaCampo(campo As Object)
        If Not campo Is Nothing Then
            SULibrary.modSULIB.supVoltaCampo(campo)
        End If
    End Sub

    ''' <summary>
    ''' Lança uma exception silenciosa (sem exibir mensagem) com a opção de
    ''' forçar o foco em um objeto
    ''' </summary>
    ''' <param name="objetoFoco">
    ''' Objeto a receber o foco. Opcional.
    ''' </param>
    Public Sub LancaSilentAbort(Optional objetoFoco As Object = Nothing)
        Throw New SilentAbortException(objetoFoco)
    End Sub

    ''' <summary>
    ''' Lança MsgInterrupcaoException com os parâmetros infomados
    ''' </summary>
    ''' <param name="objetoFoco">
    ''' Objeto a receber o foco. Opcional.
    ''' </param>
    Public Sub LancaMsgInterrupcao(msg As String, Optional objetoFoco As Object = Nothing)
        Throw New MsgInterrupcaoException(msg, objetoFoco)
    End Sub

    ''' <summary>
    ''' Lança MsgInterrupcaoGridException com os parâmetros informados
    ''' </summary>
    ''' <param name="msg">Mensagem Informativa</param>
    ''' <param name="titulo">Titulo a ser exibido no começo da Grid</param>
    ''' <param name="dados">Dados formatados a serem exibidos na Grid</param>
    ''' <param name="objetoFoco">Objeto a receber foco</param>
    ''' <param name="exportaTXT">Configura se haverá opção de exportação de dados</param>
    Public Sub LancaMsgInterrupcaoGrid(msg As String,
     titulo As String,
     dados As SULibrary.clsContainer,
     Optional objetoFoco As Object = Nothing,
     Optional exportaTXT As Boolean = False)

        Throw New MsgInterrupcaoGridException(msg, titulo, dados, objetoFoco, exportaTXT)
    End Sub

    ''' <summary>
    ''' Lança MsgInterrupcaoGridListaException com os parâmetros informados
    ''' </summary>
    ''' <param name="msg">Mensagem Informativa</param>
    ''' <param name="objetoFoco">Objeto a receber foco</param>
    Public Sub LancaMsgInterrupcaoGridLista(msg As String,
     lista As IList,
     Optional objetoFoco As Object = Nothing)

        Throw New MsgInterrupcaoGridListaException(msg, lista, objetoFoco)
    End Sub

    ''' <summary>
    ''' Dispara FMsgBox(...vbYesNo
    ''' Caso o usuario opte por nao continuar, dispara SilentAbort
    ''' </summary>
    ''' <param name="msg">Mensagem Informativa</param>
    ''' <param name="objetoFoco">Objeto a receber foco se clicar em Nao</param>
    ''' <param name="msgContinuar">Texto apresentado como pergunta. Opcional.</param>
    Public Sub LancaMsgInterrupcaoQuestionamento(msg As String,
     Optional objetoFoco As Object = Nothing,
     Optional msgContinuar As String = "Deseja continuar?")

        ' No is the default button; only an explicit No aborts, any other result lets the
        ' caller continue.
        If SULibrary.modSULIB.supFMsgBox(msg + vbNewLine + msgContinuar, vbQuestion + vbYesNo + vbDefaultButton2, 0) =
         MsgBoxResult.No Then
            LancaSilentAbort(objetoFoco)
        End If
    End Sub

    Public Sub LimpaFormErr(form As Object)
        ' When the current error is a controlled interruption the form is left as entered.
        If Not Err.GetException() Is Nothing AndAlso
         TypeOf Err.GetException() Is FocusControlException Then
            Exit Sub
        End If

        SULibrary.modSULIB.supLimpaForm(form)
    End Sub
End Module
