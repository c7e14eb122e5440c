' Deletes the incidence of a pay item on an average type, together with its average history from
' the reference date onward. Guards run first and leave early: delete permission, any BaseFormula
' row that uses the item for this average type, and the eSocial payroll check. When a record is
' loaded and the user confirms and is authorised, the delete, the formula update and the update
' log share one transaction. The HistoricoMedia cleanup runs whenever the guards pass. Any error
' goes to L1, where supVerificaErro picks the recovery.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls.SUDBGridColumnAttributes

Partial Public Class clrInstalacaoMedia
    Inherits SULibrary.SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Sub sbbButtonBar_Exclui()

        If SULibrary.modSULIB.supPermiteExclusao(Form, False, True) = False Then
            Exit Sub
        End If

        On Error GoTo L1
        SULibrary.modSULIB.glbSQL = "Select * from BaseFormula"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdConteudo = " & Val(mskcdVerba.Text)
        ' Average types are stored in BaseFormula as 90 plus the type code, so type "3" is looked
        ' up as inMesReferencia = 93, and an empty field gives 90.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and inMesReferencia = " & CShort(90 + Val(mskcdTipoMedia.Text))

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

        ' glbSnapShot is a shared global recordset, so it is closed on both branches before the
        ' routine continues or exits.
        If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
            SULibrary.modSUSQL.glbSnapShot.Close()
            SULibrary.modSULIB.supSMsgBox("Esta Verba está sendo utilizada em Fórmula ou Incidência de Cálculo para este Tipo de Média!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        Else
            SULibrary.modSUSQL.glbSnapShot.Close()
        End If

        '09/06/2014 - REGRA ESOCIAL - SO PODE ALTERAR OU EXCLUIR AS VERBAS E INCIDENCIAS NO PERIODO, SE NAO HOUVER FLHPAGAMENTO NO MES/ANO
        If (modeSocial.eSocial_TemFichaFinanceira_FolhaPagamento()) Then
            ' Every early exit after this point puts the default mouse pointer back.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' When EOF is reached, no record is loaded, so the transactional delete is skipped but the
        ' HistoricoMedia delete below still runs.
        If snpTipoMediaIncidencia.EOF = False Then
            If SULibrary.modSULIB.supConfirmaExclusao() = True Then

                If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' The commit happens only after Atualiza_Formula_Media returns True. Otherwise
                ' control jumps to L1 with the transaction still open.
                SULibrary.modSUSQL.supBeginTrans()

                SULibrary.modSULIB.glbSQL = "DELETE FROM TipoMediaIncidencia WHERE "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdVerba = " & Val(mskcdVerba.Text)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdTipoMedia = " & Val(mskcdTipoMedia.Text)

                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenTable, SULibrary.modSUSQL.glbPlataforma) Then
                    GoTo L1
                End If

                eSocial_LogParametrosCalculo_Grava("Verbas Media", "EXC TIPOMEDIAINCIDENCIA - cdVerba:" & mskcdVerba.Text & "cdTipoMedia : " & mskcdTipoMedia.Text)
                If Not Atualiza_Formula_Media() Then
                    GoTo L1
                End If

                SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoMediaIncidencia" _
                                                        & " - cdTipoMedia:" & mskcdTipoMedia.Text _
                                                        & ";cdVerba:" & mskcdVerba.Text)

                SULibrary.modSUSQL.supCommitTrans()
                SULibrary.modSULIB.supLimpaForm(Form)
            Else

                ' If the user declines the confirmation, focus returns to the period start field.
                SULibrary.modSULIB.supVoltaCampo(cboinMesInicioPeriodo)

            End If
        End If

        SULibrary.modSULIB.glbSQL = "Delete * from HistoricoMedia"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdTipoMedia =" & Val(mskcdTipoMedia.Text)
        ' The date is written as mm/dd/yyyy between # signs, so only rows with dtCompetencia on or
        ' after glbDtRef are removed.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and dtCompetencia >=#" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and cdVerbaIncidencia =" & Val(mskcdVerba.Text)

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenTable, SULibrary.modSUSQL.glbPlataforma) Then
            GoTo L1
        End If

        Exit Sub

L1:
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case 1
                ' Result 1 re-executes the failing statement and result 2 clears the form. Any
                ' other result simply ends the routine.
                Resume
            Case 2
                SULibrary.modSULIB.supLimpaForm(Form)
        End Select


    End Sub


End Class
