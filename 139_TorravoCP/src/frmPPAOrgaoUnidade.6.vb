' Deletes an organ, unit or department entry of the current plan version, after checks that block
' the deletion. The Exclui handler checks permission and funVerificaOrgaoUnidade first. For
' version "1" it then runs funConsistencia, which rejects the deletion if expenses or financial
' transfers exist, if child rows remain, or if the row is already gone. The handler then deletes
' the row and writes a log entry inside one transaction. Other versions are extinguished through
' SubExtinguir instead. Both methods share glbSQL, glbSnapShot and snfOrgaoUnidade.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns True only when every check passes. Each failure shows a message and leaves the
    ''' function with its default False; some failures also clear the form.
    ''' </summary>
    Private Function funConsistencia() As Boolean

        On Error GoTo TrataErro

        Dim strWhere As String
        Dim strMsg As String
        Dim intAno As Short

        strWhere = ""
        'Pesquisa Despesa.
        strWhere = " cdOrgao = " & Val(mskcdOrgao.Text)
        If Val(mskcdUnidade.Text) > 0 Then
            strWhere = strWhere & " AND " & "cdUnidade = " & Val(mskcdUnidade.Text)
        End If
        strWhere = strWhere & " AND " & "cdDepartamento = " & Val(mskcdDepartamento.Text)

        ' A count above zero blocks the deletion. The message reports whatever intAno holds after
        ' the call.
        If funIntegridadeDespesaLOA(strWhere, intAno, glbDadosPPA.DataInicial, glbDadosPPA.DataFinal) > 0 Then
            ' The most specific filled level picks the message. Left(Caption, Len6 - 1) drops the
            ' last character of the department caption.
            If Val(mskcdDepartamento.Text) > 0 Then
                strMsg = "M1350 - Existe no exercício de " & intAno & " Despesa cadastrada para este Órgão, Unidade e " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & ", não poderá ser excluído."
            ElseIf Val(mskcdUnidade.Text) > 0 Then
                strMsg = "M1350 - Existe no exercício de " & intAno & " Despesa cadastrada para este Órgão e Unidade, não poderá ser excluído."
            Else
                strMsg = "M1351 - Existe no exercício de " & intAno & " Despesa cadastrada para este Órgão, não poderá ser excluído."
            End If
            supSMsgBox(strMsg, vbOKOnly + vbInformation)
            supVoltaCampo(sbbButtonBar)
            Exit Function
        End If

        ' The transfer check runs only when the whole organ is being deleted. The organ code is
        ' matched against both the origin and the destination columns.
        If (Val(mskcdUnidade.Text) = 0) And (Val(mskcdDepartamento.Text) = 0) Then
            glbSQL = "SELECT TOP 1 * FROM TransferenciaFinanceiraLOA"
            glbSQL = glbSQL & " WHERE (cdUnidadeGestoraOrigem = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " OR cdUnidadeGestoraDestino = " & Val(mskcdOrgao.Text) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RSSomenteLeitura, glbPlataforma) Then Exit Function

            ' The snapshot is closed on both branches before leaving.
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Existem transferências financeiras cadastradas para este Órgão! Exclusão não permitida.", vbOKOnly + vbInformation)
                supLimpaForm(Me)
                Exit Function
            End If
            glbSnapShot.Close()
        End If

        ' intParametro picks the rule. Cases 1 and 3 require the row itself to still exist; cases
        ' 2 and 4 require that no child rows exist. For example, unit 5 with no department and
        ' glbUsaDepartamento on gives case 2, which queries cdUnidade = 5 AND cdDepartamento > 0,
        ' so any row found means departments remain.
        Dim intParametro As Short = 0
        glbSQL = "SELECT * FROM PPAOrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
        glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
        glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)

        If Val(mskcdDepartamento.Text) > 0 Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            intParametro = 1
        ElseIf Val(mskcdUnidade.Text) > 0 And glbUsaDepartamento Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento > 0"
            intParametro = 2
        ElseIf Val(mskcdUnidade.Text) > 0 And Not glbUsaDepartamento Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            intParametro = 3
        Else
            glbSQL = glbSQL & " AND cdUnidade > 0"
            intParametro = 4
        End If

        ' Each branch above sets a non-zero value, so this block always runs.
        If intParametro <> 0 Then

            ' If the recordset cannot be opened, control jumps to TrataErro, which shows the
            ' translated error.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RSSomenteLeitura, glbPlataforma, snfOrgaoUnidade) Then GoTo TrataErro

            Select Case intParametro
                Case 1
                    If snfOrgaoUnidade.EOF Then
                        supSMsgBox("M1305 - Orgão, Unidade e " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & ", não encontrado! Os mesmos foram excluídos por outro usuário.", vbExclamation + vbOKOnly)
                        GoTo Fim
                    End If
                Case 2
                    If Not snfOrgaoUnidade.EOF Then
                        supSMsgBox("M1304 - Orgão, Unidade com " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & " cadastrada, exclua antes a " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & "! ", vbExclamation + vbOKOnly)
                        GoTo Fim
                    End If
                Case 3
                    If snfOrgaoUnidade.EOF Then
                        supSMsgBox("M1305 - Orgão e Unidade, não encontrado! Os mesmos foram excluídos por outro usuário.", vbExclamation + vbOKOnly)
                        GoTo Fim
                    End If
                Case 4
                    If Not snfOrgaoUnidade.EOF Then
                        supSMsgBox("M1304 - Orgão com Unidade cadastradas, exclua antes as Unidades! ", vbExclamation + vbOKOnly)
                        GoTo Fim
                    End If
            End Select

            snfOrgaoUnidade.Close()

        End If

        glbSQL = ""

        funConsistencia = True
        Exit Function

' Reached only after a failed existence rule. The open recordset is closed and the form cleared,
' and the function returns False.
Fim:
        snfOrgaoUnidade.Close()
        supLimpaForm(Me)
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Handles the delete button.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo TrataErro

        If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        If Not funVerificaOrgaoUnidade() Then
            Exit Sub
        End If

        ' The comparison is on the exact text "1"; any other text takes the extinction branch.
        If mskNrVersao.Text = "1" Then
            If Not funConsistencia() Then
                Exit Sub
            End If

            If supConfirmaExclusao() Then
                If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                    ' The transaction starts before the multi-user lock. Any later failure reaches
                    ' TrataErro, which rolls back.
                    sugBeginTrans()
                    SugBloqueiaAcessoMultiUsuario()
                    ' This select confirms that a row not marked 'E' exists before the delete is
                    ' issued. Its filter also includes cdUnidadeGestora.
                    glbSQL = "SELECT * FROM PPAOrgaoUnidade "
                    glbSQL = glbSQL & "WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                    glbSQL = glbSQL & " AND idOperacao <> 'E'"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RSSomenteLeitura, glbPlataforma, snfOrgaoUnidade) Then GoTo TrataErro

                    If Not snfOrgaoUnidade.EOF Then
                        glbSQL = "Delete from PPAOrgaoUnidade "
                        glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                        glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                        glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                        glbSQL = glbSQL & " AND idOperacao <> 'E'"

                        ' The DELETE runs through supCreateRecordset in RSUpdatable mode.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RSUpdatable, glbPlataforma) Then GoTo TrataErro
                    End If

                    'Incluindo Log.
                    glbFuncao = Me.Caption
                    ' The log text is read from the still-open snfOrgaoUnidade and formatted as
                    ' 00.000.000. For example, 2, 5 and 0 become "02.005.000".
                    glbServico = "Exclusão: órgão/unidade/departamento " & VB6Methods.Format6(snfOrgaoUnidade("cdOrgao").Value, "00", 0, 0) & "." & VB6Methods.Format6(snfOrgaoUnidade("cdUnidade").Value, "000", 0, 0) & "." & VB6Methods.Format6(snfOrgaoUnidade("cdDepartamento").Value, "000", 0, 0)
                    ' The log is written inside the same transaction, so a log failure rolls back
                    ' the delete too.
                    If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then GoTo TrataErro

                    snfOrgaoUnidade.Close()
                    ' The commit comes only after the recordset is closed and the log is written.
                    sugCommitTrans()
                    supLimpaForm(Me)
                End If
            End If
        Else
            'Extingui o PPA, cancelando todos os registros subordinados
            If supFMsgBox("M0052 - Confirma Extinção deste Registro?", vbYesNo + vbQuestion, 0) = vbYes Then
                ' This path runs after the confirmation prompt without calling funConsistencia.
                Call SubExtinguir()
            End If
        End If
        Exit Sub

TrataErro:
        ' Rolls back the pending work, shows the system message and clears the form.
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
        Exit Sub

    End Sub

End Class
