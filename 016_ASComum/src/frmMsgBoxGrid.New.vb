Partial Public Class frmMsgBoxGrid

    ''' <summary>
    ''' A message built in steps (ShowForm(text).AddText(...).AddContainer(rows).ShowDialog()), shown
    ''' as ShowForm's grid message when ShowDialog runs.
    ''' </summary>
    Public Shared Function ShowForm(parDescricao As String) As clsMensagemGrid
        Return New clsMensagemGrid(parDescricao)
    End Function

    Public Class clsMensagemGrid
        Private ReadOnly glfTexto As New System.Text.StringBuilder
        Private glfDados As SULibrary.clsContainer

        Friend Sub New(parDescricao As String)
            glfTexto.Append(parDescricao)
        End Sub

        Public Function AddText(parTexto As String) As clsMensagemGrid
            glfTexto.Append(parTexto)
            Return Me
        End Function

        Public Function AddContainer(parDados As SULibrary.clsContainer) As clsMensagemGrid
            glfDados = parDados
            Return Me
        End Function

        ''' <summary>Shows the message with its rows (no question asked: False).</summary>
        Public Function ShowDialog() As Boolean
            Return frmMsgBoxGrid.ShowForm(glfTexto.ToString(), "", If(glfDados, New SULibrary.clsContainer), False)
        End Function
    End Class

End Class
