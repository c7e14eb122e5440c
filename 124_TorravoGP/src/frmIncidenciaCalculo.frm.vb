' Maintains one calculation-incidence record, meaning a verba plus the verbas that incide on it,
' through a button bar: save, print, step back to the previous code and clear. Saving runs a fixed
' chain: field and consistency checks, formula allocation, a dependency-loop check, the eSocial
' guard, and then, in one transaction, the IncidenciaCalculo row, the linked Formula flags, the
' formula link, the verbas to disregard on retification and any recomputed sqCalculo values.
' Whether the save inserts or updates depends on the shared recordset snpIncidenciaCalculo. The
' previous-record button repositions that recordset, and clearing the form leaves it untouched.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrIncidenciaCalculo
    Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Grava()
        Dim rsVerba As DAORecordset
        Dim lin As Short
        Dim msg As String

        'Checando autorização do usuário para gravar...
        If Not supPermiteGravacao(MyBase.Form, False, True) Then Exit Sub

        ' No error handler is active from here on, so FimGrava is reached only through the
        ' explicit GoTo jumps and the Vincula_Formula failure path, where Err holds the code that
        ' supVerificaErro inspects.
        On Error GoTo 0

        ' Required fields are checked in screen order; only the first empty one is reported, and
        ' focus is moved to it.
        If Trim(txtdsIncidenciaCalculo.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(txtdsIncidenciaCalculo)
            Exit Sub

        ElseIf Trim(mskcdVerba.Description) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskcdVerba)
            Exit Sub

        ElseIf cboValor.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboValor)
            Exit Sub
        End If

        ' A non-blank message from the incidence and verba consistency check stops the save before
        ' anything is written.
        msg = ConsisteIncidenciaVerba(mskcdIncidenciaCalculo.Text, mskcdVerba.Text)

        If Trim(msg) <> "" Then
            supSMsgBox(msg, vbExclamation)
            Exit Sub
        End If

        ' The warning panel and the three lists are repainted only on the desktop, so the screen
        ' is drawn before the long database work starts.
        If supAmbienteDesktop() Then
            pnlAviso.Visible = True
            pnlAviso.Refresh()
            CObj(lstVerbaIncidenciaPositivo).Refresh()
            CObj(lstVerbaIncidenciaNegativo).Refresh()
            CObj(lstIncidencia).Refresh()
        End If

        'Grava dados...
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '  Adequações para o programa de Pagamento Personalizado
        AtualizaPersonalizada()


        ' AtualizaPersonalizada has already run at this point, so its effect remains even when no
        ' formula slot is found and the save stops here.
        If Not ProcuraFormulaVaga() Then
            supSMsgBox("Não foi possível alocar a fórmula", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If supAmbienteDesktop() Then pnlAviso.Visible = False
            Exit Sub
        End If


        ' locAtualiza is cleared before the loop check; the sqCalculo write-back further down runs
        ' only if it is nonzero by then, and nothing in this method sets it again.
        locAtualiza = 0
        '  IF Retorno -1 Dependencia Existente !! .-.
        If Verifica_Loop_Verba(CShort(mskcdVerba.Text)) = -1 Then
            supSMsgBox("As Verbas que incidem geram dependência na Sequência de Cálculo.", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If supAmbienteDesktop() Then pnlAviso.Visible = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' The critique file is the Incidencia.txt in the application folder; it is shown only
            ' if the user answers Yes.
            If supFMsgBox("Deseja visualizar o arquivo de críticas ?", vbYesNo + vbQuestion, 0) = vbYes Then
                supVisualizacaoRelatorio(True, VB6Methods.App6.Path & "\Incidencia.txt")
                supVoltaCampo(MyBase.Form)
                VB6Methods.DoEvents6()
            End If
            Exit Sub
        End If


        ' When this guard returns True, the save stops with only the mouse pointer restored.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Mostra mensagem de aviso...
        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde... Gravando Incidência"
        End If


        RecuperaFormula()

        ' The "N" call here pairs with Atualiza_Seguranca_Verba("S") at the end of the successful
        ' path.
        Atualiza_Seguranca_Verba("N")

        'Checando autorização do usuário para gravar...
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            ' This second authorization check by menu and the "Grava" action fails before any
            ' transaction is opened, so nothing has been written yet.
            Exit Sub
        End If

        ' The normalized description is written back to the text box, so the SQL and the logs
        ' below all use the returned text.
        txtdsIncidenciaCalculo.Text = VerificaDescricaoIncidencia(txtdsIncidenciaCalculo.Text)

        ' Everything from the IncidenciaCalculo write through the sqCalculo loop belongs to this
        ' transaction, committed by supCommitTrans further down.
        supBeginTrans()

        '  Grava a relação de verbas incidentes
        'Montando sql de atualização de dados...
        If snpIncidenciaCalculo.EOF Then
            ' EOF means no record is loaded in snpIncidenciaCalculo (for example after clearing
            ' the form), so a new row is inserted; otherwise the row keyed by the current code is
            ' updated.
            glbSQL = "INSERT INTO IncidenciaCalculo ("

            glbSQL = glbSQL & "cdIncidencia, "
            glbSQL = glbSQL & "dsIncidencia, "
            glbSQL = glbSQL & "cdVerba, "
            glbSQL = glbSQL & "tpValor, "
            glbSQL = glbSQL & "inGravaFicha, "
            glbSQL = glbSQL & "inRetificacao, "
            glbSQL = glbSQL & "inRetificacaoMovtoCompl, "
            glbSQL = glbSQL & "inSituacaoNegativo,"
            glbSQL = glbSQL & "inValorPessoa,"
            glbSQL = glbSQL & "inAvosProporcional13)"

            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & mskcdIncidenciaCalculo.Text
            ' The description is wrapped in double quotes after supDuplicaAspas doubles any
            ' embedded ones; the numeric fields go into the SQL as typed.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsIncidenciaCalculo.Text) & """"
            glbSQL = glbSQL & ", " & mskcdVerba.Text
            glbSQL = glbSQL & ", " & cboValor.ListIndex
            ' Checkboxes are stored as -1 when set and 0 when not. tpValor and inSituacaoNegativo
            ' store the combo ListIndex, so the second entry of cboValor is saved as 1, which the
            ' print routine shows as "Integral".
            glbSQL = glbSQL & ", " & If(chkinGravaFicha.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", " & If(chkRetificacao.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", " & If(chkRetificacaoMovComplementar.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", " & cboSituacaoNegativo.ListIndex
            glbSQL = glbSQL & ", " & If(chkinValorPessoa.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", " & If(chkinAvosProporcional13.Value <> 0, -1, 0)
            glbSQL = glbSQL & ")"

            ' The parameter log is written while the SQL is built, before it is executed.
            eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "INC INCIDENCIACALCULO - CdIncidencia:" & mskcdIncidenciaCalculo.Text)
        Else
            'Montando sql de atualização de dados...
            glbSQL = "UPDATE IncidenciaCalculo SET "

            ' cdIncidencia is set to the same value used in the WHERE clause, so the key does not
            ' change.
            glbSQL = glbSQL & "cdIncidencia = " & mskcdIncidenciaCalculo.Text
            glbSQL = glbSQL & ", dsIncidencia = """ & supDuplicaAspas(txtdsIncidenciaCalculo.Text) & """"
            glbSQL = glbSQL & ", cdVerba = " & mskcdVerba.Text
            glbSQL = glbSQL & ", tpValor = " & cboValor.ListIndex

            glbSQL = glbSQL & ", inGravaFicha = " & If(chkinGravaFicha.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", inRetificacao = " & If(chkRetificacao.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", inRetificacaoMovtoCompl = " & If(chkRetificacaoMovComplementar.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", inSituacaoNegativo = " & cboSituacaoNegativo.ListIndex
            glbSQL = glbSQL & ", inValorPessoa = " & If(chkinValorPessoa.Value <> 0, -1, 0)
            glbSQL = glbSQL & ", inAvosProporcional13 = " & If(chkinAvosProporcional13.Value <> 0, -1, 0)

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " cdIncidencia = " & mskcdIncidenciaCalculo.Text

            eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "ALT INCIDENCIACALCULO - CdIncidencia:" & mskcdIncidenciaCalculo.Text _
                                                                              & " dsIncidencia : " & txtdsIncidenciaCalculo.Text _
                                                                              & " cdVerba : " & mskcdVerba.Text _
                                                                              & " tpValor : " & cboValor.ListIndex _
                                                                              & "inGravaFicha : " & If(chkinGravaFicha.Value <> 0, -1, 0) _
                                                                              & " inRetificacao : " & If(chkRetificacao.Value <> 0, -1, 0) _
                                                                              & " inRetificacaoMovtoCompl : " & If(chkRetificacaoMovComplementar.Value <> 0, -1, 0) _
                                                                              & " inSituacaoNegativo : " & cboSituacaoNegativo.ListIndex _
                                                                              & " inSituacaoNegativo = " & cboSituacaoNegativo.ListIndex _
                                                                              & " inValorPessoa : " & If(chkinValorPessoa.Value <> 0, -1, 0) _
                                                                              & " inAvosProporcional13 : " & If(chkinAvosProporcional13.Value <> 0, -1, 0))
        End If

        ' Any failed statement from here on jumps to FimGrava with the transaction still open.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOPEN, glbPlataforma) Then
            GoTo FimGrava
        End If

        ''''''''''''    Atualiza Seguranca de Verba

        glbSQL = "Update Formula set " & _
                   "inRetificacaoMovtoCompl = " & If(chkRetificacaoMovComplementar.Value <> 0, -1, 0) & ", " & _
                   "inRetificacaoMovto = " & If(chkRetificacao.Value <> 0, -1, 0)
        ' Every formula used by the chosen verba gets both retification flags copied from the two
        ' checkboxes; Val turns the masked text into a number.
        glbSQL = glbSQL & " where cdFormula in (Select cdFormula from Verba where cdVerba = " & Val(mskcdVerba.Text) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOPEN, glbPlataforma) Then
            GoTo FimGrava
        End If


        glbSQL = "SELECT cdFormula FROM Verba where cdVerba = " & Val(mskcdVerba.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsSNAPSHOT, glbPlataforma, rsVerba) Then
            GoTo FimGrava
        End If


        ' A failed formula link sets Err.Number to 3000 and skips the whole Else block, falling
        ' through to FimGrava.
        If Not Vincula_Formula(mskcdVerba.Text, mskcdIncidenciaCalculo.Text, txtdsIncidenciaCalculo.Text) Then
            Err.Number = 3000
        Else

            'Gerando log...
            supLogAtualizacao(sbbButtonBar.Menu, If(snpIncidenciaCalculo.EOF, "INC", "ALT") & " INCIDENCIACALCULO - cdIncidencia:" & mskcdIncidenciaCalculo.Text)

            ' INC 26/02/04 - Insere na incidenciacalculoRetDesprezar
            glbSQL = "DELETE From IncidenciaCalculoRetDesprezar Where "
            ' The disregard list is replaced wholesale: all rows for this incidence are deleted,
            ' and each list entry is inserted again.
            glbSQL = glbSQL & "CdIncidencia = " & mskcdIncidenciaCalculo.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOPEN, glbPlataforma) Then
                GoTo FimGrava
            End If

            For lin = 0 To lstVerbaDesprezarRetificacao.ListCount - 1
                glbSQL = "INSERT INTO IncidenciaCalculoRetDesprezar ( "
                glbSQL = glbSQL & "CdIncidencia, "
                glbSQL = glbSQL & "CdVerba "
                glbSQL = glbSQL & ") VALUES ( "
                glbSQL = glbSQL & mskcdIncidenciaCalculo.Text & ", "
                ' The verba code is taken from the last four characters of each entry; for example
                ' "Salário 0015" gives Right 4 = "0015" and CShort 15. An entry whose last four
                ' characters are not numeric makes CShort raise an error.
                glbSQL = glbSQL & CShort(Right(lstVerbaDesprezarRetificacao.List(lin), 4)) & " )"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOPEN, glbPlataforma) Then
                    GoTo FimGrava
                End If

                eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "INC INCIDENCIACALCULORETDESPREZAR - CdIncidencia:" & mskcdIncidenciaCalculo.Text)
            Next


            ' The loop starts at index 1, so element 0 of arrayVerbaSequencia is never written.
            ' Each listed verba gets its sqCalculo, and the panel shows its code padded to four
            ' digits (15 shows as "0015").
            If locAtualiza Then
                'Atualizando os dados de SQCALCULO...
                For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                    'Almagamação dos programas de Pagamento e Compensação

                    ' Mostra mensagem de aviso...
                    If supAmbienteDesktop() Then
                        pnlAviso.Caption = "Aguarde... Atualizando Sequência das Verbas (" & VB6Methods.Format6(arrayVerbaSequencia(x).cdVerba, "0000", 0, 0) & ")"
                    End If

                    'Montando sql de atualização de dados...
                    glbSQL = "UPDATE Verba SET "
                    glbSQL = glbSQL & "sqCalculo = " & arrayVerbaSequencia(x).SqCalculo
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdVerba = " & arrayVerbaSequencia(x).cdVerba

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOPEN, glbPlataforma) Then
                        GoTo FimGrava
                    End If

                Next x

            End If

            ' The commit happens before the tax-incidence update; if that update fails,
            ' supRollback is called and the method returns at once, leaving the form filled.
            supCommitTrans()

            If Not zzzAtualizaIncidenciaTributaria() Then
                supRollback()
                Exit Sub
            End If


            'Resequencializando as verbas comuns...
            Resequencializar(10000)

            ' Runs only after the commit and the resequencing with base 10000 have completed.
            Atualiza_Seguranca_Verba("S")

            ' Clearing the form ends the successful save; Exit Sub below keeps control out of
            ' FimGrava.
            supLimpaForm(MyBase.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'Finaliza mensagem de aviso...
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
                pnlAviso.Refresh()
            End If

            Exit Sub

        End If

' Reached from any failed statement or from the formula-link failure; the panel and pointer are
' restored before the error is examined.
FimGrava:

        'Finaliza mensagem de aviso...
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
            pnlAviso.Refresh()
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' A result of 1 runs Resume, 2 continues to clear the form, and any other value leaves the
        ' method with the entered data still on screen.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(MyBase.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints every incidence ordered by code as report 28. The header tokens carry the company
    ''' name and the reference date formatted as "mm/yyyy".
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rs As DAORecordset

        Try

            glbSQL = "Select * from IncidenciaCalculo order by cdIncidencia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsSNAPSHOT, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation)
            Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If supInicializaRelatorio(28, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                    Do While Not rs.EOF
                        ' Checked before each row, so a cancelled report stops on the next record
                        ' and the report is still finalized.
                        If glbRelatorioCancelado Then Exit Do
                        glbColunas(1).dsTexto = rs("cdIncidencia").Value
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = rs("dsIncidencia").Value
                        glbColunas(4).dsTexto = " "
                        ' Columns 2, 4 and 6 are single-space separators; a null verba prints
                        ' blank, and any tpValor other than "1" prints "Mensal".
                        glbColunas(5).dsTexto = If(IsNull(rs("cdVerba").Value), "", rs("cdVerba").Value)
                        glbColunas(6).dsTexto = " "
                        glbColunas(7).dsTexto = If(rs("tpValor").Value = "1", "Integral", "Mensal")

                        'Imprimindo linha de detalhe...
                        supMontaImprimeLinhaDetalhe()

                        rs.MoveNext()
                    Loop

                    'Finalizando relatório...
                    supFinalizaRelatorio(Nothing)

                End If
            End If

            ' The recordset is closed whether or not any rows were printed.
            rs.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If mskcdIncidenciaCalculo.Enabled Then supVoltaCampo(mskcdIncidenciaCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdIncidenciaCalculoAnterior_Click()
        Try

            ' The event is ignored unless the button itself holds focus, so raising it while focus
            ' is elsewhere does nothing.
            If MyBase.Form.ActiveControl6 IsNot cmdIncidenciaCalculoAnterior Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The shared recordset is closed and reopened on the lower codes. This leaves it
            ' positioned on a row, so the next save becomes an UPDATE.
            snpIncidenciaCalculo.Close()

            ' With an empty field, Val gives 0, so only codes below 0 match. Rows come in
            ' descending order, so the first row is the nearest lower code.
            glbSQL = "Select * from IncidenciaCalculo " & _
                             "where cdIncidencia < " & Val(mskcdIncidenciaCalculo.Text) & _
                             " order by cdIncidencia DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsSNAPSHOT, glbPlataforma, snpIncidenciaCalculo) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpIncidenciaCalculo.EOF Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' MovePrevious from the first row reaches BOF, and the next line moves back to that
            ' first row. For codes 3, 5 and 8 with 8 on screen, the rows are 5 and 3, so the
            ' result is 5. An empty field jumps to the last row instead, which is the lowest code.
            If mskcdIncidenciaCalculo.Text = "" Then
                snpIncidenciaCalculo.MoveLast(0)
            Else
                snpIncidenciaCalculo.MovePrevious()
            End If

            If snpIncidenciaCalculo.BOF Then snpIncidenciaCalculo.MoveFirst()

            mskcdIncidenciaCalculo.Text = snpIncidenciaCalculo("cdIncidencia").Value
            mskcdIncidenciaCalculo.Enabled = True

            supVoltaCampo(mskcdIncidenciaCalculo)

            ' Leitura is called with snpIncidenciaCalculo on the chosen row and the code field
            ' already filled in.
            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Grava and Exclui are disabled, and cboValor, chkinValorPessoa and Label5 are re-enabled
    ''' after Limpa_form; snpIncidenciaCalculo itself is not touched.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_form()

            cboValor.Enabled = True
            chkinValorPessoa.Enabled = True
            Label5.Enabled = True


            ' sequencia runs after the form is cleared and before focus returns to the code field.
            sequencia()

            supVoltaCampo(mskcdIncidenciaCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
