' Looks up one expense by its code and maps the first matching row to a ContabilizacaoDespesa,
' returning Nothing when no row matches. ObterDespesaPorCodigo appends filters to the SELECT from
' CamposContabilizacaoDespesa and runs it through supConsultaSQL. It then hands the recordset to
' MapToModel, which reads it and closes it.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary
Public Class ContabilizacaoDespesaDao
    Implements IContabilizacaoDespesaDao

    Public Function ObterDespesaPorCodigo(ByVal codigodespesa As Short, ByVal codigounidadegestora As Short, ByVal grupounidadegestora As String, ByVal db As VBLibrary.DAODatabase) As GARMETIX.Financeira.CP.Dominio.ContabilizacaoDespesa Implements IContabilizacaoDespesaDao.ObterDespesaPorCodigo
        Dim rs As DAORecordset = Nothing
        Dim [string] As New AutoStringBuilder
        [string] = CamposContabilizacaoDespesa()
        [string] &= " WHERE cdDespesa = " & codigodespesa
        ' The FROM clause lists both tables separated by a comma, so this condition is the only
        ' thing joining each expense row to its managing unit.
        [string] &= "   AND Despesa.cdUnidadeGestora = UG.cdUnidadeGestora"

        ' With 9999 the rows are limited by the unit's idTipoInstituicao. Any other value limits
        ' them to grupounidadegestora, which is appended right after "in" and so must already
        ' carry its parentheses, e.g. "(3,5)".
        If (codigounidadegestora = 9999) Then
            [string] &= " AND idTipoInstituicao IN (1,2,7)"
        Else
            codigounidadegestora = 9998
            [string] &= " AND Despesa.cdUnidadeGestora in " & grupounidadegestora
        End If

        supConsultaSQL([string], 512, db, rs)
        Return MapToModel(rs, db)

    End Function

    Private Function CamposContabilizacaoDespesa() As String
        Return New AutoStringBuilder & "SELECT " _
               & " dsNaturezaDespesa, cdOrgao, cdUnidade, cdProgramaTrabalho " _
               & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa, UnidadeGestora UG "
    End Function

    Private Function MapToModel(ByVal recordSet As DAORecordset, ByVal db As DAODatabase) As ContabilizacaoDespesa
        Dim resultado As ContabilizacaoDespesa = Nothing

        ' Only the first row is read, and the recordset is closed on both paths.
        If (Not recordSet.EOF) Then
            resultado = New ContabilizacaoDespesa(recordSet("dsNaturezaDespesa").Value, recordSet("cdOrgao").Value, recordSet("cdUnidade").Value, recordSet("cdProgramaTrabalho").Value)
            recordSet.Close()
            Return resultado
        Else
            recordSet.Close()
            Return Nothing
        End If
    End Function

#Region "IDisposable Support"

    ''' <summary>
    ''' The class holds no fields, so disposal only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
