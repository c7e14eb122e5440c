Imports SULibrary

''' <summary>Sim or Não, as the report parameters keep their flags.</summary>
Public Enum enuSimNao
    snNao = 0
    snSim = 1
End Enum

''' <summary>
''' The settings of one report in PARAMETROSRELATORIO (by cdRelatorio): Carrega reads them, and
''' inImprimeRodape says whether the report prints its footer.
''' </summary>
Public Class clsNovoParametrosRelatorio

    Public Property cdRelatorio As Integer
    Public Property nmRelatorio As String = ""
    Public Property inImprimeRodape As enuSimNao = enuSimNao.snSim

    ''' <summary>Reads the report's row; False (settings left as they were) when there is none.</summary>
    Public Function Carrega(ByVal parcdRelatorio As Integer) As Boolean
        Using cmd = glbDataBaseODBC.CreateCommand("SELECT * FROM PARAMETROSRELATORIO WHERE cdRelatorio = ?")
            Dim p = cmd.CreateParameter()
            p.Value = parcdRelatorio
            cmd.Parameters.Add(p)
            Dim tabela As New DataTable
            Using leitor = cmd.ExecuteReader()
                tabela.Load(leitor)
            End Using
            If tabela.Rows.Count = 0 Then Return False
            Dim linha = tabela.Rows(0)
            cdRelatorio = parcdRelatorio
            If tabela.Columns.Contains("nmRelatorio") AndAlso Not IsDBNull(linha("nmRelatorio")) Then nmRelatorio = CStr(linha("nmRelatorio")).Trim()
            If tabela.Columns.Contains("inImprimeRodape") Then inImprimeRodape = If(EhSim(linha("inImprimeRodape")), enuSimNao.snSim, enuSimNao.snNao)
            Return True
        End Using
    End Function

    ''' <summary>A flag as the database keeps it: "S", -1, 1 or True are yes.</summary>
    Private Shared Function EhSim(ByVal valor As Object) As Boolean
        If valor Is Nothing OrElse IsDBNull(valor) Then Return False
        Dim t = CStr(valor).Trim().ToUpperInvariant()
        Return t = "S" OrElse t = "-1" OrElse t = "1" OrElse t = "TRUE" OrElse t = "SIM"
    End Function
End Class

Partial Public Module modXLIB
    ''' <summary>The settings of the report being built (read by Carrega).</summary>
    Public glbNovoParametrosRelatorio As New clsNovoParametrosRelatorio
End Module
