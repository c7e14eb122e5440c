Imports System.IO
Imports VBLibrary

''' <summary>What CP's start and modules ask of the framework: the values of its command line, a
''' module's program started, a read-only query, a call by name, a file's existence.</summary>
Partial Public Module modSULIB

    ''' <summary>The n-th value (from 1) of the program's command line written "@a@b@..."; "" when there is none.</summary>
    Public Function supRetiraParametro(ByVal parPosicao As Integer) As String
        Dim partes = Microsoft.VisualBasic.Interaction.Command().Trim().Split("@"c).Skip(1).ToArray()
        Return If(parPosicao >= 1 AndAlso parPosicao <= partes.Length, partes(parPosicao - 1), "")
    End Function

    ''' <summary>Starts a module's program with its arguments; when it can't, parMensagem (or the reason) is shown.</summary>
    Public Sub supChamaModulo(ByVal parExecutavel As String, ByVal parMensagem As String, ByVal parParametros As String)
        Try
            Process.Start(New ProcessStartInfo(parExecutavel, If(parParametros, "")) With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(Path.GetFullPath(parExecutavel))})
        Catch ex As Exception
            supSMsgBox(If(String.IsNullOrEmpty(parMensagem), "Não foi possível executar " & parExecutavel & ": " & ex.Message, parMensagem), MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>A read-only recordset of the query in parRecordset (Nothing when it fails, the error
    ''' shown unless parOpcoes has 128).</summary>
    Public Sub supCreateSnapshot(ByVal parBanco As DAODatabase, ByVal parSQL As String, ByVal parOpcoes As Integer, ByRef parRecordset As DAORecordset)
        parRecordset = Nothing
        modSUSQL.supCreateRecordset(parSQL, parOpcoes, Nothing, parBanco, TipoRecordset.dbOpenSnapshot, 0, parRecordset)
    End Sub

    ''' <summary>CallByName with the arguments in an array.</summary>
    Public Function supCallByName(ByVal parObjeto As Object, ByVal parNome As String, ByVal parTipo As CallType, ByVal parArgumentos As Object()) As Object
        Return Microsoft.VisualBasic.Interaction.CallByName(parObjeto, parNome, parTipo, If(parArgumentos, New Object() {}))
    End Function

    Public Function supArquivoExiste(ByVal parArquivo As String) As Boolean
        Return Not String.IsNullOrEmpty(parArquivo) AndAlso File.Exists(parArquivo)
    End Function
End Module

''' <summary>Containers filled from the program's database (CP's PA reads).</summary>
Public Module modContainer
    ''' <summary>Reads the query into parDestino (its columns as fields where it has none); its rows
    ''' added to those held with parAcrescentar, else in their place.</summary>
    Public Sub CarregaSQL_PA(ByVal parSQL As String, ByRef parDestino As clsContainer, ByVal parAcrescentar As Boolean)
        If parDestino Is Nothing Then parDestino = New clsContainer
        parDestino.LoadFromSQL(parSQL, Nothing, 0, parAcrescentar)
    End Sub
End Module
