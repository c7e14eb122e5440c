Imports System.Text

''' <summary>
''' Algumas tabelas possuem uma quantidade de registro hemsindista que justifica a execução de
''' milhares de scripts INSERT, UPDATE e etc... este classe tem como objetivo controlar a execução
''' destes scripts, evitando várias execuções durante o script digitado e somente executa no banco
''' de dados o conteúdo da memória, ou seja, agrupando uma quantidade X de scripts e melhorando o
''' desempenho da execução do processo.
''' </summary>
''' <remarks></remarks>
Public Class clsBatchSQL
    Private sb As New StringBuilder
    Public Shared Function NewRaw() As clsBatchSQL
        NewRaw = New clsBatchSQL With {.QueryFlags = &H200} 'QUERY_DMLTEXTRAW
    End Function
    Public Property QueryFlags As Integer
    Public Property Limite As Integer = 8000

    '----------------------------------------------------------------------------------------------------------------------
    Private Sub ExecutaPilha()
        clsSQL.Executa(sb.ToString, QueryFlags)
        ' The buffer is cleared only after Executa returns. If Executa throws, the buffered
        ' scripts stay and are sent again on the next flush.
        sb.Clear()
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
    Public Sub AddSQL(ByVal aSQL As String)
        CheckUsable()
        ' AppendLine puts each script on its own line within the batch.
        sb.AppendLine(aSQL)
        ' The batch runs once the buffer exceeds Limite, so a batch can pass Limite by one script.
        ' For example, with Limite 8000, a script that brings the length to 8100 runs at 8100.
        If sb.Length > Limite Then ExecutaPilha()
    End Sub

    '----------------------------------------------------------------------------------------------------------------------
    Public Sub Concluir()

        CheckUsable()
        Try
            If sb.Length > 0 Then ExecutaPilha()
        Finally
            ' The buffer is set to Nothing even when the last execution fails, so the instance
            ' cannot be used after Concluir.
            sb = Nothing
        End Try
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
    Private Sub CheckUsable()
        If sb Is Nothing Then Throw New Exception( _
            "Já foi chamado o método Concluir da classe clsBatchSQL, portanto ela não pode mais ser utilizada.")
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
End Class
