' Validates the fields of a contest (concurso) form as the user leaves them, fills the calendar
' and lookup buttons, and deletes the contest. Each Leave handler first runs
' modSULIB.supValidaCampo on its field. On a failed check it shows a message, returns focus with
' supVoltaCampo and exits, and any exception goes to modRotinas.supTrataErro. The
' homologation-date check also reads the form's concursoCargos list. Deletion checks for
' classified candidates and legal acts, then runs the state-specific TCE triggers and the DELETE
' statements inside one transaction, and commits before it logs and clears the form.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrConcurso
    Inherits SUControlador





    ''' <summary>
    ''' Holds the earliest non-empty DtHomologacao found among the contest's cargos, despite its
    ''' name; it stays empty when no cargo has a date.
    ''' </summary>
    Public Sub mskDataHomologacao_Leave()
        Dim DataHomologacaoMax As String = ""

        Try

            If Not modSULIB.supValidaCampo(Me.mskDataHomologacao) Then
                Exit Sub
            End If
            DataHomologacaoMax = ""
            ' Dates are compared as "yyyymmdd" strings, so the fixed width makes text order match
            ' date order. Example: with cargo dates 10/05/2020 and 02/03/2019, the second is kept
            ' because "20190302" < "20200510".
            For Each l_objConcursoCargo In concursoCargos
                If l_objConcursoCargo.DtHomologacao <> "" Then
                    If DataHomologacaoMax = "" Then
                        DataHomologacaoMax = l_objConcursoCargo.DtHomologacao
                    ElseIf Format6(l_objConcursoCargo.DtHomologacao, "yyyymmdd", 0, 0) < Format6(DataHomologacaoMax, "yyyymmdd", 0, 0) Then
                        DataHomologacaoMax = l_objConcursoCargo.DtHomologacao
                    End If
                End If
            Next
            ' A filled field must be a real date and must not be before 1753. It also must not
            ' fall after the earliest cargo homologation. Example: cargo date 02/03/2019 and input
            ' 01/04/2019 gives "20190401" > "20190302", so the input is rejected.
            If Me.mskDataHomologacao.Text <> "" Then
                If Not (IsDate6(Me.mskDataHomologacao.Text)) Then
                    modSULIB.supSMsgBox("Data de Homologação inválida.", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDataHomologacao)
                    Exit Sub
                ElseIf Format6(Me.mskDataHomologacao.Text, "yyyymm", 0, 0) < 175301 Then
                    modSULIB.supSMsgBox("Data de Homologação não pode ser menor que " & _
                                      "01/01/1753 (" & Me.mskDataHomologacao.Text & ").", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDataHomologacao)
                    Exit Sub
                ElseIf Mid(Me.mskDataHomologacao.Text, 7) < 1753 Then
                    modSULIB.supSMsgBox("Data de Homologação não pode ser menor que " & _
                                      "01/01/1753 (" & Me.mskDataHomologacao.Text & ").", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDataHomologacao)
                    Exit Sub
                ElseIf IsDate6(DataHomologacaoMax) Then
                    If Format6(Me.mskDataHomologacao.Text, "yyyymmdd", 0, 0) > Format6(DataHomologacaoMax, "yyyymmdd", 0, 0) Then
                        modSULIB.supSMsgBox("Data de Homologação inválida! Existe " & _
                                          "Cargo Homologado em " & Format6(DataHomologacaoMax, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                        modSULIB.supVoltaCampo(Me.mskDataHomologacao)
                        Exit Sub
                    End If
                End If

            ElseIf IsDate6(DataHomologacaoMax) Then
                modSULIB.supSMsgBox("Data de Homologação inválida. Existe " & _
                                  "Cargo Homologado em " & Format6(DataHomologacaoMax, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskDataHomologacao)
                Exit Sub
            End If


        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the date picker for the extension-date field through DataCalendarioMsk.
    ''' </summary>
    Public Sub mskDataProrrogacao_ButtonClick()
        Try
            DataCalendarioMsk(Me.mskDataProrrogacao)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as the homologation date, apart from the cargo comparison. An empty field is
    ''' accepted.
    ''' </summary>
    Public Sub mskDataProrrogacao_Leave()
        Try

            If Not modSULIB.supValidaCampo(Me.mskDataProrrogacao) Then
                Exit Sub
            End If

            If Me.mskDataProrrogacao.Text <> "" Then
                If Not (IsDate6(Me.mskDataProrrogacao.Text)) Then
                    modSULIB.supSMsgBox("Data de Prorrogação inválida.", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDataProrrogacao)
                    Exit Sub
                ElseIf Format6(Me.mskDataProrrogacao.Text, "yyyymm", 0, 0) < 175301 Then
                    modSULIB.supSMsgBox("Data de Prorrogação não pode ser menor que " & _
                        "01/01/1753 (" & Me.mskDataProrrogacao.Text & ").", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDataProrrogacao)
                    Exit Sub
                ElseIf Mid(Me.mskDataProrrogacao.Text, 7) < 1753 Then
                    modSULIB.supSMsgBox("Data de Prorrogação não pode ser menor que " & _
                        "01/01/1753 (" & Me.mskDataProrrogacao.Text & ").", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDataProrrogacao)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskDataPublicacao_ButtonClick()
        Try
            DataCalendarioMsk(Me.mskDataPublicacao)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' An empty publication date exits at supCampoPreenchido. A filled one is checked only against
    ''' the 1753 lower bound, by the yyyymm value and by the year text from position 7.
    ''' </summary>
    Public Sub mskDataPublicacao_Leave()
        Try
            If Not modSULIB.supValidaCampo(Me.mskDataPublicacao) Then
                Exit Sub
            End If
            If Not modSULIB.supCampoPreenchido(Me.mskDataPublicacao) Then
                Exit Sub
            End If

            If Format6(Me.mskDataPublicacao.Text, "yyyymm", 0, 0) < 175301 Then
                modSULIB.supSMsgBox("Data da Publicação não pode ser menor que " & _
                    "01/01/1753 (" & Me.mskDataPublicacao.Text & ").", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskDataPublicacao)
                Exit Sub
            ElseIf Mid(Me.mskDataPublicacao.Text, 7) < 1753 Then
                modSULIB.supSMsgBox("Data da Publicação não pode ser menor que " & _
                    "01/01/1753 (" & Me.mskDataPublicacao.Text & ").", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskDataPublicacao)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskDatavalidade_ButtonClick()
        Try
            DataCalendarioMsk(Me.mskDatavalidade)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' The validity date may be empty. When filled, it must parse as a date and must not be before
    ''' 1753, and CDbl turns the yyyymm text into a number before comparing it with 175301.
    ''' </summary>
    Public Sub mskDatavalidade_Leave()
        Try

            If Not modSULIB.supValidaCampo(Me.mskDatavalidade) Then
                Exit Sub
            End If

            If Me.mskDatavalidade.Text <> "" Then
                If Not (IsDate6(Me.mskDatavalidade.Text)) Then
                    modSULIB.supSMsgBox("Data de Validade inválida.", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDatavalidade)
                    Exit Sub
                ElseIf CDbl(Format6(Me.mskDatavalidade.Text, "yyyymm", 0, 0)) < 175301 Then
                    modSULIB.supSMsgBox("Data de Validade não pode ser menor que " & _
                                      "01/01/1753 (" & Me.mskDatavalidade.Text & ").", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDatavalidade)
                    Exit Sub
                ElseIf Mid(Me.mskDatavalidade.Text, 7) < 1753 Then
                    modSULIB.supSMsgBox("Data de Validade não pode ser menor que " & _
                        "01/01/1753 (" & Me.mskDatavalidade.Text & ").", vbExclamation)
                    modSULIB.supVoltaCampo(Me.mskDatavalidade)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Widens the mask to its full form while editing, a 4-digit year plus up to 6 digits. On
    ''' desktop it selects from the end of the typed text to the tenth character, so new typing
    ''' fills the remaining positions.
    ''' </summary>
    Public Sub mskLeiDecreto_Enter()
        Try


            Me.mskLeiDecreto.Mask = "0000 / 000000"
            Me.mskLeiDecreto.Alignment = SUControls.SUMaskAlignment.salLeft

            If modSULIB.supAmbienteDesktop Then
                CObj(Me.mskLeiDecreto).TextBox.SelStart = Len6(Me.mskLeiDecreto.Text)
                CObj(Me.mskLeiDecreto).TextBox.SelLength = 10 - Len6(Me.mskLeiDecreto.Text)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' On exit the mask is trimmed to the number of digits typed, then the year part is
    ''' range-checked. Example: 7 digits gives mask "0000 / 000", and 1753 through 2513 is the
    ''' accepted year range.
    ''' </summary>
    Public Sub mskLeiDecreto_Leave()
        Dim strMsg As String = ""

        Try
            If Not modSULIB.supValidaCampo(Me.mskLeiDecreto) Then
                Exit Sub
            End If
            If Not modSULIB.supCampoPreenchido(Me.mskLeiDecreto) Then
                Exit Sub
            End If

            ' The first four digits are always the year. Each extra digit up to 10 adds one mask
            ' position after the separator.
            If Len6(Me.mskLeiDecreto.Text) <= 4 Then
                Me.mskLeiDecreto.Mask = "0000"
            ElseIf Len6(Me.mskLeiDecreto.Text) = 5 Then
                Me.mskLeiDecreto.Mask = "0000 / 0"
            ElseIf Len6(Me.mskLeiDecreto.Text) = 6 Then
                Me.mskLeiDecreto.Mask = "0000 / 00"
            ElseIf Len6(Me.mskLeiDecreto.Text) = 7 Then
                Me.mskLeiDecreto.Mask = "0000 / 000"
            ElseIf Len6(Me.mskLeiDecreto.Text) = 8 Then
                Me.mskLeiDecreto.Mask = "0000 / 0000"
            ElseIf Len6(Me.mskLeiDecreto.Text) = 9 Then
                Me.mskLeiDecreto.Mask = "0000 / 00000"
            ElseIf Len6(Me.mskLeiDecreto.Text) = 10 Then
                Me.mskLeiDecreto.Mask = "0000 / 000000"
            End If

            ' Val turns the first four characters into a number, and the string literal is
            ' converted for the numeric comparison. A short entry such as "12" is padded to "0012"
            ' by Format6 for the message.
            If Val(Mid(Me.mskLeiDecreto.Text, 1, 4)) < "1753" Then
                strMsg = "Ano não pode ser menor que 1753 "
                If Len6(Me.mskLeiDecreto.Text) <= 4 Then
                    strMsg = strMsg & "(" & Format6(Me.mskLeiDecreto.Text, "0000", 0, 0) & ")."
                Else
                    strMsg = strMsg & "(" & Mid(Me.mskLeiDecreto.Text, 1, 4) & ")."
                End If
                modSULIB.supSMsgBox(strMsg, vbExclamation)
                modSULIB.supVoltaCampo(Me.mskLeiDecreto)
                Exit Sub
            End If
            If Val(Mid(Me.mskLeiDecreto.Text, 1, 4)) > "2513" Then
                strMsg = "Ano não pode ser maior que 2513 "
                If Len6(Me.mskLeiDecreto.Text) <= 4 Then
                    strMsg = strMsg & "(" & Format6(Me.mskLeiDecreto.Text, "0000", 0, 0) & ")."
                Else
                    strMsg = strMsg & "(" & Mid(Me.mskLeiDecreto.Text, 1, 4) & ")."
                End If
                modSULIB.supSMsgBox(strMsg, vbExclamation)
                modSULIB.supVoltaCampo(Me.mskLeiDecreto)
                Exit Sub
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the publication-place lookup, which returns its choice in the global
    ''' modSULIB.glbItemSelect. An empty value means nothing was chosen.
    ''' </summary>
    Public Sub mskLocalPublicacao_ButtonClick()
        Try
            DoEvents6()
            Concurso.ConsultaTabelaConcurso("Local de Publicação", "", "", "")

            If modSULIB.glbItemSelect <> "" Then
                Me.mskLocalPublicacao.Text = modSULIB.glbItemSelect
                Me.mskLocalPublicacao.Description = ""
                ' The TAB moves focus off the field, which fires mskLocalPublicacao_Leave. That
                ' handler fills the Description cleared just above.
                modRotinas.SendKeys("{TAB}", False)
            Else
                modSULIB.supVoltaCampo(Me.mskLocalPublicacao)
            End If
            'Retorna o Mouse
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up dsLocalPublicacao in CONC_LocalPublicacao by the numeric code. An empty result is
    ''' treated as an unknown code and sends focus back.
    ''' </summary>
    Public Sub mskLocalPublicacao_Leave()
        Try

            If Not modSULIB.supValidaCampo(Me.mskLocalPublicacao) Then Exit Sub
            If Not modSULIB.supCampoPreenchido(Me.mskLocalPublicacao) Then Exit Sub
            Me.mskLocalPublicacao.Description = modComum.BuscaInformacaoTabela("GP", "CONC_LocalPublicacao", _
                                                                      " cdLocalPublicacao = " & Val(Me.mskLocalPublicacao.Text), "dsLocalPublicacao")

            If Me.mskLocalPublicacao.Description = "" Then
                modSULIB.supSMsgBox("Local da Publicação não cadastrado.", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskLocalPublicacao)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Only the generic field validation runs here, and its result is not used.
    ''' </summary>
    Public Sub mskQtDias_Leave()
        Try
            modSULIB.supValidaCampo(Me.mskQtDias)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the contest identified by cboTipo.ListIndex (used as cdTipoConcurso) and the number
    ''' in mskConcurso. It refuses while classified candidates or a legal act refer to the contest.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim siglaUF As String
        Dim container As clsContainer
        Dim strMsg As Double

        Dim objConcursoCargo As ConcursoCargo

        Try
            ' NroClassificados returns -1 on a read error and otherwise a count of classified
            ' candidates. Any value other than 0 blocks the deletion.
            strMsg = Concurso.NroClassificados(Me.cboTipo.ListIndex, Me.mskConcurso.Text, 0, 0)
            If strMsg = -1 Then
                modSULIB.supSMsgBox("Ocorreu erro na leitura dos classificados por cargos do concurso.", vbCritical)
                Exit Sub
            ElseIf strMsg > 0 Then
                modSULIB.supSMsgBox("Existem candidatos classificados neste Concurso/Cargo/Função.", vbCritical)
                Exit Sub
            End If

            If ProcuraAtoLegalConcurso() Then
                modSULIB.supSMsgBox("Existe Ato Legal de tabela cadastrado com este Concurso.", vbCritical)
                Exit Sub
            End If

            ' Confirmation is asked before the authorization check, and the transaction starts
            ' only after both pass.
            If modSULIB.supConfirmaExclusao = True Then
                If Not modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                modSUSQL.supBeginTrans()

                ' The company's state code selects the TCE trigger work. ES sends only the
                ' contest-level exclusion id, and other states do none.
                siglaUF = modGPLIB.RetornaSiglaUFEmpresa().ToUpper()

                If siglaUF = "ES" Then
                    Me.locParametrosTCE.FieldByName("ID_CONCURSO_EXCLUI").Value = Val(Me.glfID_ConcursoExclui)

                    If Not Me.locFactoryTriggerTCE.Excluir(Me.locParametrosTCE) Then
                        Exit Sub
                    End If
                ElseIf siglaUF = "SC" Then
                    container = New clsContainer

                    ' For SC, each saved cargo (Id > 0) is passed to the trigger on its own. The
                    ' container is given one row, the trigger runs, and the row is deleted before
                    ' the next cargo.
                    For Each objConcursoCargo In Me.concursoCargos.Where(Function(x) x.Id > 0)
                        container.Insert()
                        container.Fields("objCargo").AsObject = objConcursoCargo

                        Me.locFactoryTriggerTCE.Excluir(container)

                        container.Delete()
                    Next

                    Me.locParametrosTCE.FieldByName("ID_CONCURSO").Value = Val(Me.glfID_Concurso)

                    If Not Me.locFactoryTriggerTCE.Excluir(Me.locParametrosTCE) Then
                        Exit Sub
                    End If
                End If

                ' The attached-file id is read before any DELETE runs, and it is used after them
                ' to remove the file.
                Me.glfID_Arquivo = Me.BuscaID_Arquivo(Me.glfID_Concurso)

                '### 06/03/2012 - Manutenção Planilha Referência TCE/SC 
                If modSUSQL.supCreateRecordset("DELETE FROM DORVOLIX_ConcursoPublico " & vbCrLf &
                                      "                                     WHERE IdConcursoPublico = " & Me.glfID_Concurso) = 0 Then
                    Return
                End If

                If modSUSQL.supCreateRecordset("DELETE FROM CONC_Concurso " & vbCrLf & _
                                      "                                     WHERE cdTipoConcurso = " & Me.cboTipo.ListIndex & vbCrLf & _
                                      "                                       AND cdNroAno       = " & Val(Me.mskConcurso.Text)) = 0 Then
                    Exit Sub
                End If

                If modSUSQL.supCreateRecordset("DELETE FROM CONC_Cargo" & vbCrLf & _
                                      "                           WHERE cdTipoConcurso = " & Me.cboTipo.ListIndex & vbCrLf & _
                                      "                             AND cdNroAno       = " & Val(Me.mskConcurso.Text)) = 0 Then
                    Exit Sub
                End If
                '### FIM
                If Me.glfID_Arquivo > 0 Then

                    If Not Me.glfclsArquivo.ExcluiArquivoPorID(Me.glfID_Arquivo) Then
                        If Me.glfclsArquivo.TemErro Then
                            modSULIB.supSMsgBox(Me.glfclsArquivo.ObtemErro, vbCritical)
                        End If

                        modSUSQL.supRollback()

                        Exit Sub

                    End If

                End If

                modSUSQL.supCommitTrans()

                ' Logs the exclusion as "EXC Concurso:" with the type index and the formatted
                ' contest number, after the commit.
                modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC " & _
                                           "Concurso:" & Me.cboTipo.ListIndex & _
                                           " - " & _
                                           Me.mskConcurso.FormattedText)

                Me.Limpa_form()
                modSULIB.supVoltaCampo(Me.cboTipo)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        Finally
            ' The mouse pointer is reset on every exit path, including the early ones.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
End Class
