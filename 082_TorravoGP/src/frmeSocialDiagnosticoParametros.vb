''' <summary>
''' The eSocial parameter diagnostic, of the employer (modComum.glbParametro "1" when it is
''' created) or of the employees ("2"). The main window waits while it runs: closing it marks that
''' diagnostic finished (modeSocial) and hands the main window back its reference through the
''' callbacks it set.
''' </summary>
Public Class frmeSocialDiagnosticoParametros
    Inherits frmBase

    ''' <summary>Clears the main window's reference to the employer diagnostic.</summary>
    Public Property SubDestruirFormEmpregador As Action
    ''' <summary>Clears the main window's reference to the employee diagnostic.</summary>
    Public Property SubDestruirFormEmpregado As Action

    Private ReadOnly glfEhEmpregador As Boolean = (modComum.glbParametro = "1")

    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If glfEhEmpregador Then
            modeSocial.glbDiagnosticoEmpregadorFinalizado = True
            If SubDestruirFormEmpregador IsNot Nothing Then SubDestruirFormEmpregador.Invoke()
        Else
            modeSocial.glbDiagnosticoEmpregadoFinalizado = True
            If SubDestruirFormEmpregado IsNot Nothing Then SubDestruirFormEmpregado.Invoke()
        End If
    End Sub

End Class
