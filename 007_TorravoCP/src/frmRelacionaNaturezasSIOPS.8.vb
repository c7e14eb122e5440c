' Builds and runs the SQL that relates SIOPS natures, but only when DiretorioBases has an entry
' for the previous exercise. cboTipoNatureza decides whether the revenue or the expense builder is
' used.
Imports Microsoft.Office.Interop.Excel
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports Torravo.CP.clrDespesaNaturezaAlocacaoFuturoMov
Imports Torravo.CP.frmEscolheReceitaNatureza
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Comum

Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    Private Sub subRelacionarDespesaReceita()
        Dim rst As DAORecordset
        Dim strSQL As String = ""

        On Error GoTo TrataErro

        strSQL = "SELECT * FROM DiretorioBases "
        ' Looks up the prior exercise, so a glbExercicio of 2024 gives dtExercicio = 2023.
        strSQL = strSQL & " WHERE dtExercicio = " & Val(glbExercicio - 1)

        If Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, enuOpenReadOnly, glbPlataforma, rst) Then Exit Sub

        If Not rst.EOF Then
            ' List index 0 picks the revenue builder and any other index picks the expense
            ' builder; both request items that are not yet related.
            If cboTipoNatureza.ListIndex = 0 Then
                strSQL = subMonstarSQLReceita(TipoDaBuscaGerada.enuTp_NaoRelacionadas, True)
                supExecutaSQL(strSQL, 128, glbDataBasePAODBC)
            Else
                strSQL = subMonstarSQLDespesa(TipoDaBuscaGerada.enuTp_NaoRelacionadas, True)
                supExecutaSQL(strSQL, 128, glbDataBasePAODBC)
            End If
        End If
' Normal completion and any runtime error both reach this label, which closes the recordset.
TrataErro:
        rst.Close()
        Exit Sub
    End Sub
End Class
