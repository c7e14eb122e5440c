' Shows error messages through a chain of sugTrataMensagensSistema overloads. The exception
' overloads reduce their input to a string, and the string overload picks what to display, falling
' back on the VB Err object and then resetting the mouse pointer.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Module modFuncoesMensagens

    Public Sub sugTrataMensagensSistema(parEx As Exception, parSistema As enumSistema)

        ' In a console environment no dialog opens; the full exception text goes to the string
        ' overload instead.
        If supAmbienteConsole() Then
            sugTrataMensagensSistema(parEx.ToString)
            Exit Sub
        End If

        Dim form As Form = New ThreadExceptionDialog(parEx) With {
            .Text = "Abertura do " & fugRetornaNomeSistema(parSistema)
        }
        form.ShowDialog()

    End Sub
    ''' <summary>
    ''' For any exception type not listed here, an empty string is passed, so the text shown comes
    ''' from the current Err state rather than from parEx.
    ''' </summary>
    Public Sub sugTrataMensagensSistema(parEx As Exception)
        'Esse método foi criado para ser possível capturar a mensagem FinNException, FornecedorException, Contrato Exception etc
        'passando diretamente a mensagem desejada.
        If TypeOf parEx Is ValidacaoException OrElse TypeOf parEx Is FornecedorException OrElse
            TypeOf parEx Is ContratoException OrElse TypeOf parEx Is ContabilizacaoContratoException Then
            sugTrataMensagensSistema(parEx.Message)
        Else
            sugTrataMensagensSistema("")
        End If
    End Sub

    Public Sub sugTrataMensagensSistema(parMensagem As String)
        ' A blank message takes Err.Description only when Err.Number is 10000. Otherwise a generic
        ' text is used if Err.Description is blank, or the translated Err if it is not.
        If Trim(parMensagem) = "" AndAlso Err.Number = 10000 Then
            parMensagem = Err.Description
        End If

        If parMensagem <> "" Then
            supSMsgBox(parMensagem, vbExclamation)
        ElseIf Trim(Err.Description) = "" Then
            supSMsgBox("Não foi possível gravar as alterações solicitadas.", vbExclamation)
        Else
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Public Sub sugTrataMensagensSistema()
        sugTrataMensagensSistema("")
    End Sub

End Module
