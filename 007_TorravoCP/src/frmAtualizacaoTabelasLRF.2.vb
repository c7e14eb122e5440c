' Declares the controls of a form that refreshes report tables, and implements the RCL deduction
' refresh. That refresh clears the movement year's deduction rows in RelLRFRCLDeducao. For years
' up to 2017 it then reinserts one zero-valued row per month for four fixed category codes. Every
' statement is built in the shared glbSQL variable and run through supCreateRecordset against the
' movement database, so glbDtMovimento and the connection globals must be set before calling. The
' chkDeducaoRCL label turns bold while the work runs and ProgressBar advances once per insert;
' both are reset only when the routine reaches its end.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports Microsoft.Office.Interop.Excel


Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Controls are declared WithEvents so handlers using Handles clauses in other parts of this
    ''' partial class can attach to their events.
    ''' </summary>
    Public WithEvents fraPrincipal As SUControls.SUFrame
    Public WithEvents fraDespesasNaoComputadas As SUControls.SUFrame
    Public WithEvents chkIndenizacoesDemisssao As SUControls.SUCheckBox
    Public WithEvents chkDespesasJudiciais As SUControls.SUCheckBox
    Public WithEvents chkDespesasAnteriores As SUControls.SUCheckBox
    Public WithEvents chkInativosPensionistas As SUControls.SUCheckBox
    Public WithEvents fraMetasLDO As SUControls.SUFrame
    Public WithEvents chkMetasLDO As SUControls.SUCheckBox
    Public WithEvents chkTodos As SUControls.SUCheckBox
    Public WithEvents fraRCL As SUControls.SUFrame
    Public WithEvents chkDeducaoRCL As SUControls.SUCheckBox
    Public WithEvents fraGastosFundef As SUControls.SUFrame
    Public WithEvents chkGastosEducacaoFundebReceita As SUControls.SUCheckBox
    Public WithEvents fraGastosEducacao As SUControls.SUFrame
    Public WithEvents chkgastoseducacaoReceita As SUControls.SUCheckBox
    Public WithEvents fraReceitasDespesasPrevidencia As SUControls.SUFrame
    Public WithEvents chkrepassesRecebidosRPPS As SUControls.SUCheckBox
    Public WithEvents chkreceitasprevidenciarias As SUControls.SUCheckBox
    Public WithEvents chkdespesasprevidenciarias As SUControls.SUCheckBox
    Public WithEvents fraGastosSaude As SUControls.SUFrame
    Public WithEvents chkGastosSaudeReceita As SUControls.SUCheckBox
    Public WithEvents chkgastossaudeDespesa As SUControls.SUCheckBox
    Public WithEvents fraRelacionamentoReceita As SUControls.SUFrame
    Public WithEvents chkRelacionamentoReceita As SUControls.SUCheckBox
    Public WithEvents fraGastosPessoal As SUControls.SUFrame
    Public WithEvents chkGastosPessoal As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ProgressBar As SUControls.SUProgressBar


    ''' <summary>
    ''' Works only on the year of glbDtMovimento and deletes before inserting, so running it twice
    ''' for the same year replaces the rows instead of duplicating them.
    ''' </summary>
    Public Sub DeducaoRCL()

        Dim dblInc As Decimal
        Dim intMes As Short
        ' Step per insert: four loops of 12 months give 48 inserts, and 48 times 0.8333… adds
        ' about 40 to ProgressBar.Value, with CSng narrowing each step to Single.
        dblInc = 0.833333333333334D
        chkDeducaoRCL.FontBold = True
        chkDeducaoRCL.Refresh()

        ' Removes the rows of accounts 2, 3 and 4 for the movement year before any insert, which
        ' keeps the monthly inserts below from colliding with earlier ones; the year is
        ' concatenated as a bare number, so it needs no quoting.
        glbSQL = "DELETE * from RelLRFRCLDeducao WHERE cdConta IN (2,3,4) AND dtAno = " & Year(glbDtMovimento)
        ' If the delete fails, nothing is inserted, the label stays bold and the progress bar
        ' keeps its value.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            'Atualizando Deducao Previdenciaria
            If Year(glbDtMovimento) <= 2017 Then

                ' Each of the four loops writes months 1 to 12 for one category code, with
                ' vlRealizado and VlMeta both 0; only cdConta, the category code and the
                ' idNaturezaReceita looked up for that same code differ between loops.
                For intMes = 1 To 12
                    glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                    glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                    glbSQL = glbSQL & "vlRealizado, VlMeta, idNaturezaReceita "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ", " & 2
                    glbSQL = glbSQL & ", " & 1210290700
                    glbSQL = glbSQL & ", " & Year(glbDtMovimento)
                    glbSQL = glbSQL & ", " & intMes
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    ' The lookup result is appended unquoted, so it has to come back as a numeric
                    ' value for the INSERT text to parse.
                    glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita("1210290700", 0, 0)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        ' Any failed insert calls sugRollback and leaves at once, skipping the
                        ' reset of the bold label and the progress bar at the end of the routine.
                        sugRollback()
                        Exit Sub
                    End If
                    ProgressBar.Value = ProgressBar.Value + CSng(dblInc)
                Next

                For intMes = 1 To 12
                    glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                    glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                    glbSQL = glbSQL & "vlRealizado, VlMeta, idNaturezaReceita "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ", " & 2
                    glbSQL = glbSQL & ", " & 1210290900
                    glbSQL = glbSQL & ", " & Year(glbDtMovimento)
                    glbSQL = glbSQL & ", " & intMes
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita("1210290900", 0, 0)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        sugRollback()
                        Exit Sub
                    End If
                    ProgressBar.Value = ProgressBar.Value + CSng(dblInc)
                Next

                For intMes = 1 To 12
                    glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                    glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                    glbSQL = glbSQL & "vlRealizado, VlMeta, idNaturezaReceita "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ", " & 2
                    glbSQL = glbSQL & ", " & 1210291100
                    glbSQL = glbSQL & ", " & Year(glbDtMovimento)
                    glbSQL = glbSQL & ", " & intMes
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita("1210291100", 0, 0)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        sugRollback()
                        Exit Sub
                    End If
                    ProgressBar.Value = ProgressBar.Value + CSng(dblInc)
                Next

                For intMes = 1 To 12
                    glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                    glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                    glbSQL = glbSQL & "vlRealizado, VlMeta, idNaturezaReceita "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ", " & 4
                    ' This fourth block writes under account 4 instead of 2, giving 36 account-2
                    ' rows and 12 account-4 rows for the year.
                    glbSQL = glbSQL & ", " & 1922100000
                    glbSQL = glbSQL & ", " & Year(glbDtMovimento)
                    glbSQL = glbSQL & ", " & intMes
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita("1922100000", 0, 0)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        sugRollback()
                        Exit Sub
                    End If
                    ProgressBar.Value = ProgressBar.Value + CSng(dblInc)
                Next

            End If

            ' Reached after any successful delete, whether or not the year was past 2017, so years
            ' after 2017 end with their rows deleted and none reinserted.
            chkDeducaoRCL.FontBold = False
            chkDeducaoRCL.Refresh()
            ' Resetting to 0 lets the next update step start the same ProgressBar from the
            ' beginning.
            ProgressBar.Value = 0
        End If

    End Sub

End Class
