' Deletes daily movement rows from TORSATECMovimentoDiaria inside one transaction, then clears the
' form. With optMatricula selected it removes every row for the current matrícula and contract;
' otherwise it deletes each filled row listed in LocMovimento by its exact key. Each deletion
' writes an update-log entry, and any error branches to L2.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador

#Region "Variaveis Locais"


#End Region

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskSqContrato As SUControls.ISUMask

    Sub sbbButtonBar_Exclui()

        ' Answering No leaves before the authorization check or any transaction starts.
        If MsgBox6("Excluir todos os lançamentos? " + vbCr + "Para excluir individualmente, utilize as teclas shift+del.", vbQuestion + vbYesNo, "Mensagem") = vbNo Then
            Exit Sub
        End If

        'Implementação do suAutorizaExcl

        On Error GoTo L2

        ' The authorization is checked before supBeginTrans, so a refusal leaves no transaction
        ' open.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        supBeginTrans()
        If optMatricula.Value = True Then

            ' Val turns an empty contract mask into 0.
            glbSQL = "DELETE from TORSATECMovimentoDiaria where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo L2

            'Implementação do LogAtualizacao

            locDescricaoLog = "EXC TCPAMOVIMENTO DIARIA- Matrícula:" & LoccdMatricula
            locDescricaoLog &= " ;Contrato:" & mskSqContrato.Text

            ' The logging result is not acted on.
            If Not supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) Then
            End If
        Else

            ' LocMovimento column 1 holds the matrícula, 2 the contract, 4 the payment date and 5
            ' the movement sequence; rows with a blank matrícula are skipped.
            For locContador = 1 To UBound6(LocMovimento, 2)
                If LocMovimento(1, locContador) <> "" Then
                    glbSQL = "DELETE FROM TORSATECMovimentoDiaria WHERE"
                    If InStr(LocMovimento(1, locContador), "-") Then
                        ' Drops the hyphen by keeping all but the last two characters and
                        ' appending the last one, e.g. "1234-5" becomes "12345".
                        glbSQL &= " CdMatricula = " & Val(Mid(LocMovimento(1, locContador), 1, Len6(LocMovimento(1, locContador)) - 2) & Mid(LocMovimento(1, locContador), Len6(LocMovimento(1, locContador)), 1))
                        LoccdMatricula = Mid(LocMovimento(1, locContador), 1, Len6(LocMovimento(1, locContador)) - 2) & Mid(LocMovimento(1, locContador), Len6(LocMovimento(1, locContador)), 1)
                    Else
                        glbSQL &= " CdMatricula = " & Val(LocMovimento(1, locContador))
                        LoccdMatricula = LocMovimento(1, locContador)
                    End If

                    glbSQL &= " AND SqContrato = " & Val(LocMovimento(2, locContador))
                    ' The date is written month-first between # delimiters, while the log below
                    ' writes it day-first.
                    glbSQL &= " AND dtPagamento = #" & Format6(LocMovimento(4, locContador), "mm/dd/YYYY") & "#"
                    glbSQL &= " AND SqMovimento = " & Val(LocMovimento(5, locContador))

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo L2

                    'Implementação da Atualização.
                    locDescricaoLog = "EXC TCPAMOVIMENTO DIARIA- Matrícula:" & LocMovimento(1, locContador)
                    locDescricaoLog &= " ;Contrato:" & LocMovimento(2, locContador)
                    locDescricaoLog &= " ;dtPagamento:" & Format6(LocMovimento(4, locContador), "dd/mm/YYYY")

                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                End If

            Next locContador
        End If

        ' The commit runs only when every delete succeeded; a failed statement jumps to L2 first.
        supCommitTrans()

        supLimpaForm(FORM)
        Exit Sub

L2:
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 retries the failed statement through Resume, 2 clears the form, and any
        ' other value just ends the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(FORM)
            Case Else
        End Select

    End Sub

End Class
