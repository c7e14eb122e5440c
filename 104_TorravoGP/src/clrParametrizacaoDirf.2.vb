' Deletes one DIRF column parametrization, identified by base year, value type and column number,
' from the form's fields. The fields and the declarant nature code are checked first, then a
' transaction is opened. The DirfColuna row is looked up, and if its field code is used by file
' formatting the transaction is rolled back and nothing is deleted. Otherwise the DirfColuna row
' and its DirfColunaTopico rows are deleted, the action is logged and the transaction committed.
' The form is cleared afterwards.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.DAO
Imports Torravo.GP.calculo
Imports GP.Comum

Partial Public Class clrParametrizacaoDirf
	Inherits SULibrary.SUControlador

    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents mskNatureza As SUControls.ISUMask

    Public Sub sbbButtonBar_Exclui()
        Dim strSql As String = ""

        If Not modSULIB.supPermiteExclusao(MyBase.Form, False, True) Then
            Exit Sub
        End If
        If Not modSULIB.supCampoPreenchido(mskdtAnoBase) Then
            Exit Sub
        End If
        If Not modSULIB.supCampoPreenchido(cboTipoValor) Then
            Exit Sub
        End If
        ' Brings tab 2 forward before the column-number check, so that tab is shown when that
        ' field is validated.
        modRotinasForms.TrocaTab(picTabs, 2)
        If Not modSULIB.supCampoPreenchido(txtnrColuna) Then
            Exit Sub
        End If

        ' Exact text match, so values such as "00" or " 1" are rejected even though they read as
        ' accepted numbers.
        If Not (mskNatureza.Text = "0" Or mskNatureza.Text = "1" Or mskNatureza.Text = "2" Or mskNatureza.Text = "3" Or mskNatureza.Text = "4" Or mskNatureza.Text = "8") Then
            modSULIB.supSMsgBox("Natureza do declarante deverá ser 0, 1, 2, 3, 4 ou 8.", 48)
            modSULIB.supVoltaCampo(mskNatureza)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro
        If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        modSUSQL.supBeginTrans()

        strSql = "SELECT * FROM DirfColuna "
        strSql = strSql & " WHERE dtAnoBase =" & CStr(Val(mskdtAnoBase.Text))
        ' The combo index maps to the stored type code: index 0 gives 1 and any other index gives
        ' 2. The same mapping is repeated in every statement below.
        strSql = strSql & " AND   cdTipoValor = " & CStr(If(cboTipoValor.ListIndex = 0, 1, 2))
        strSql = strSql & " AND   nrColuna = " & CStr(Val(txtnrColuna.Text))
        If Not modSUSQL.supCreateRecordset(strSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, snpDirfColuna) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no matching column row, the DirfColuna delete is skipped, but the topic delete
        ' below still runs.
        If Not snpDirfColuna.EOF Then
            If VerificaCampoFormatacao(CShort(snpDirfColuna("cdCampo").Value)) Then
                modSULIB.supSMsgBox("Existe Formatação de Arquivo para este campo!", 48)
                modSULIB.supLimpaForm(MyBase.Form)
                snpDirfColuna.Close()
                modSUSQL.supRollback()
                Exit Sub
            End If

            strSql = "DELETE FROM DirfColuna "
            strSql = strSql & " WHERE dtAnoBase =" & CStr(Val(mskdtAnoBase.Text))
            strSql = strSql & " AND   cdTipoValor = " & CStr(If(cboTipoValor.ListIndex = 0, 1, 2))
            strSql = strSql & " AND   nrColuna =" & CStr(Val(txtnrColuna.Text))
            If Not modSUSQL.supCreateRecordset(strSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma) Then
                modSUSQL.supRollback()
                modSULIB.supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If
        snpDirfColuna.Close()

        ' Topic rows are deleted in the same transaction, so the commit applies to both deletes
        ' together.
        strSql = "DELETE FROM DirfColunaTopico "
        strSql = strSql & " WHERE dtAnoBase = " & CStr(Val(mskdtAnoBase.Text))
        strSql = strSql & " AND   cdTipoValor = " & CStr(If(cboTipoValor.ListIndex = 0, 1, 2))
        strSql = strSql & " AND   nrColuna = " & CStr(Val(txtnrColuna.Text))
        If Not modSUSQL.supCreateRecordset(strSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma) Then
            modSUSQL.supRollback()
        Else
            ' The log entry records the raw base-year text, while the WHERE clauses use Val of
            ' that text: "2023x" logs as typed but matches 2023.
            modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC DIRFTOPICO-dtAnoBase:" & mskdtAnoBase.Text & ";cdTipoValor:" & CStr(If(cboTipoValor.ListIndex = 0, 1, 2)) & ";nrColuna =" & CStr(Val(txtnrColuna.Text)))
            modSUSQL.supCommitTrans()
        End If

        modSULIB.supLimpaForm(MyBase.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 resumes at the failing statement and 2 falls through to clear the form.
        ' Any other result exits without clearing it.
        Select Case modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        modSULIB.supLimpaForm(MyBase.Form)
    End Sub
End Class
