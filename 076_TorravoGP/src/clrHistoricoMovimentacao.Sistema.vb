Partial Public Class clrHistoricoMovimentacao

    ''' <summary>MontaGrid's switches: with utlVinculoSalario "S" (the salary link alone) the grids are left as
    ''' they are; the history is loaded for the GP system ("GP30"), which this program is.</summary>
    Private utlVinculoSalario As String = ""
    Private utlSistema As String = "GP30"

    ''' <summary>criaRecordset's answer when the query opened.</summary>
    Private Const SUCCESS As Integer = 0

    ''' <summary>Opens a query of the company's database, read-only, into parRecordset: SUCCESS, or -1
    ''' when it failed.</summary>
    Private Function criaRecordset(ByVal parSQL As String, ByRef parRecordset As VBLibrary.DAORecordset) As Integer
        If supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, parRecordset) Then
            Return SUCCESS
        End If
        Return -1
    End Function

End Class
