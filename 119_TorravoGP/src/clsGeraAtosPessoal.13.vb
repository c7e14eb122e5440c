' Holds part of the class's helper code: a text cleaner that strips punctuation and symbol
' characters from a value only when the field name is "NMCARGO", the IDisposable plumbing that
' routes disposal to the class's teardown routine, and a delegate type for callbacks that take one
' text message. The members share no state with each other.
Imports VB = Microsoft.VisualBasic

Partial Class clsGeraAtosPessoal
    Implements IDisposable

    ''' <summary>
    ''' Returns the original text untouched for any field name other than the exact, case-sensitive
    ''' "NMCARGO".
    ''' </summary>
    Private Function RemoveCaracteres(ByVal parnmCampo As String, ByVal parCampoOriginal As String) As String
        Dim varCampoFormatado As String
        varCampoFormatado = parCampoOriginal
        ' Each Replace pass deletes every occurrence of one character. Letters, digits, spaces,
        ' hyphens and accented letters are kept, so "Auxiliar (Adm.) - Nível 1" becomes "Auxiliar
        ' Adm - Nível 1".
        Select Case parnmCampo
            Case "NMCARGO"
                varCampoFormatado = Replace(varCampoFormatado, "|", "")
                varCampoFormatado = Replace(varCampoFormatado, "(", "")
                varCampoFormatado = Replace(varCampoFormatado, ")", "")
                varCampoFormatado = Replace(varCampoFormatado, ")", "")
                varCampoFormatado = Replace(varCampoFormatado, "[", "")
                varCampoFormatado = Replace(varCampoFormatado, "]", "")
                varCampoFormatado = Replace(varCampoFormatado, "{", "")
                varCampoFormatado = Replace(varCampoFormatado, "}", "")
                varCampoFormatado = Replace(varCampoFormatado, "=", "")
                varCampoFormatado = Replace(varCampoFormatado, "+", "")
                varCampoFormatado = Replace(varCampoFormatado, "*", "")
                varCampoFormatado = Replace(varCampoFormatado, "&", "")
                varCampoFormatado = Replace(varCampoFormatado, "%", "")
                varCampoFormatado = Replace(varCampoFormatado, "$", "")
                varCampoFormatado = Replace(varCampoFormatado, "#", "")
                varCampoFormatado = Replace(varCampoFormatado, "@", "")
                varCampoFormatado = Replace(varCampoFormatado, "!", "")
                varCampoFormatado = Replace(varCampoFormatado, "?", "")
                varCampoFormatado = Replace(varCampoFormatado, ";", "")
                varCampoFormatado = Replace(varCampoFormatado, ":", "")
                varCampoFormatado = Replace(varCampoFormatado, "<", "")
                varCampoFormatado = Replace(varCampoFormatado, ">", "")
                varCampoFormatado = Replace(varCampoFormatado, ",", "")
                varCampoFormatado = Replace(varCampoFormatado, ".", "")
                varCampoFormatado = Replace(varCampoFormatado, "~", "")
                varCampoFormatado = Replace(varCampoFormatado, "^", "")
                varCampoFormatado = Replace(varCampoFormatado, "´", "")
                varCampoFormatado = Replace(varCampoFormatado, "`", "")
                varCampoFormatado = Replace(varCampoFormatado, "'", "")
                varCampoFormatado = Replace(varCampoFormatado, """", "")
                varCampoFormatado = Replace(varCampoFormatado, "¨", "")
                varCampoFormatado = Replace(varCampoFormatado, "º", "")
                varCampoFormatado = Replace(varCampoFormatado, "ª", "")
                varCampoFormatado = Replace(varCampoFormatado, "§", "")
                varCampoFormatado = Replace(varCampoFormatado, "¹", "")
                varCampoFormatado = Replace(varCampoFormatado, "²", "")
                varCampoFormatado = Replace(varCampoFormatado, "³", "")
                varCampoFormatado = Replace(varCampoFormatado, "£", "")
                varCampoFormatado = Replace(varCampoFormatado, "¢", "")
                varCampoFormatado = Replace(varCampoFormatado, "¬", "")
        End Select
        ' The result may be shorter than the input, or empty if it held only listed symbols.
        Return varCampoFormatado
    End Function

#Region "IDisposable Support"

    ''' <summary>
    ''' Runs the teardown through Dispose(True) first, then tells the garbage collector to skip
    ''' finalization for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        '' Não altere este código.  Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not read here, so the same teardown runs for any caller.
        ' Subclasses can override this method to add their own cleanup.
        Class_Terminate_VB6()
    End Sub

#End Region


    ''' <summary>
    ''' Handlers of this type receive a single string message and return nothing.
    ''' </summary>
    Public Delegate Sub NotificaEventHandler(ByVal mensagem As String)


End Class
