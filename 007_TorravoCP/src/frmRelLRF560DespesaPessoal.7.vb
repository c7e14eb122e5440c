' Saves the figures typed on this form into the personnel-expense report tables when the button
' bar raises Grava. The method first validates year, month and entity and checks the user's
' authorization. It then opens one transaction and branches on the cmbTabela selection: personnel
' rows, prior-year expenses, deductions, social-security items or employer contributions. Each
' selected row is written as an update-or-insert keyed by power, entity, type, account, month and
' year, with the account number usually taken from the control-array index. Any failed write rolls
' back and jumps to the shared handler, and success commits and clears the form.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports Torravo.SULibrary
Imports Torravo.SULibrary.modSUSQL
Imports Torravo.SULibrary.modSULIB

Partial Public Class frmRelLRF560DespesaPessoal
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Both counters are form-level fields, reset here. locContador later serves as the loop
        ' index and is written directly as cdConta, so its value after a loop matters.
        locContador = 0
        locMes = 0
        ' The handler is installed only after the resets. Every runtime error from here on,
        ' including those inside the SQL helpers, lands at L1.
        On Error GoTo L1

        If supCampoPreenchido(mskdtAno) = False Then Exit Sub

        ' Index 1 is the prior-year tab. It always stores dtMes = 0, so a month is not required
        ' there. Every other tab needs one.
        If cmbTabela.ListIndex <> 1 Then
            If supCampoPreenchido(mskdtMes) = False Then Exit Sub
        End If

        ' For the third power entry, prefeituras outside SP must give an entity code. When it is
        ' blank, the key controls are re-enabled so the user can correct them before retrying.
        If cmbidPoder.ListIndex = 2 And glbUFPrefeitura <> "SP" Then
            If supCampoPreenchido(mskcdEntidade) = False Then
                cmbidPoder.Enabled = True
                cmbTabela.Enabled = True
                mskdtAno.Enabled = True
                Exit Sub
            End If

        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The authorization check uses the menu and the name of the pressed button. A refusal
        ' leaves before any transaction is opened.
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        ' Everything after this point runs in one transaction. Each failure path below calls
        ' sugRollback before jumping to L1, and only the end of the method commits.
        sugBeginTrans()


        Dim locMaxIndice As Short

        'pessoal
        If cmbTabela.ListIndex = 0 Then
            ' The number of personnel rows depends on the movement date year. Before 2005 there
            ' are 10 rows, and from 2005 there are 11.
            If Year(glbDtMovimento) < 2005 Then
                locMaxIndice = 10
            Else
                locMaxIndice = 11
            End If

            For locContador = 1 To locMaxIndice

                ' A row is saved when either the expense or the to-be-settled box holds text. The
                ' other value then defaults to 0.
                If txtvlDespesa(locContador).Text <> "" Or txtvlALiquidar(locContador).Text <> "" Then

                    ' A fresh container is built for each row and released after its write. No
                    ' field values carry over from the previous account.
                    Dim db = New clsContainerDB
                    db.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.Movimento, TipoParametro.Padrao)
                    db.Servico = enumContainerDBServico.enuUpdateInsert
                    ' These seven columns identify the row for the update-or-insert service.
                    ' cdConta is the control index and idTipo is fixed at 1, so row 4 of this tab
                    ' always maps to account 4 of type 1 for the chosen month and year.
                    db.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

                    db.Data.FieldByName("idPoder").Value = locIdPoder
                    db.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)
                    db.Data.FieldByName("idTipo").Value = 1
                    db.Data.FieldByName("cdConta").Value = locContador
                    db.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
                    db.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)
                    db.Data.FieldByName("idNaturezaDespesa").Value = 0

                    If txtvlDespesa(locContador).Text = "" Then
                        db.Data.FieldByName("vlMes").Value = 0
                    Else
                        ' A "-" sign label negates the typed value before it is stored. For
                        ' example, "150" with "-" becomes -150, while without the label the text
                        ' is assigned as typed.
                        If lblSinal(locContador).Caption = "-" Then

                            db.Data.FieldByName("vlMes").Value = CDbl(txtvlDespesa(locContador).Text) * (-1)


                        Else
                            db.Data.FieldByName("vlMes").Value = txtvlDespesa(locContador).Text

                        End If

                    End If

                    If txtvlALiquidar(locContador).Text = "" Then
                        db.Data.FieldByName("vlEmpenhado").Value = 0
                    Else
                        ' vlEmpenhado never has a sign applied. Only vlMes honours the sign label.
                        db.Data.FieldByName("vlEmpenhado").Value = txtvlALiquidar(locContador).Text
                    End If

                    db.Data.FieldByName("cdNivel").Value = 0

                    ' If the write fails, the transaction is rolled back and control goes to L1
                    ' without reaching the commit.
                    If db.Executar = False Then

                        sugRollback()
                        snpRelTabela.Close()
                        GoTo L1

                    End If

                    db = Nothing
                End If

            Next

            'após o loop acima, insere o valor do tesouro
            If txtvlFixacao.Text <> "" Then

                Dim db = New clsContainerDB
                db.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.Movimento, TipoParametro.Padrao)
                db.Servico = enumContainerDBServico.enuUpdateInsert
                db.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

                db.Data.FieldByName("idPoder").Value = locIdPoder
                db.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)
                db.Data.FieldByName("idTipo").Value = 1
                ' At this point the loop has finished, so locContador is locMaxIndice + 1. The
                ' treasury row therefore gets cdConta 11 before 2005 and cdConta 12 from 2005.
                db.Data.FieldByName("cdConta").Value = locContador
                db.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
                db.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)
                db.Data.FieldByName("idNaturezaDespesa").Value = 0
                db.Data.FieldByName("cdNivel").Value = 0

                ' Same sign rule as the rows above. vlEmpenhado is not assigned for this row.
                If lblSinalFixacao.Caption = "-" Then

                    db.Data.FieldByName("vlMes").Value = CDbl(txtvlFixacao.Text) * (-1)

                Else
                    db.Data.FieldByName("vlmes").Value = txtvlFixacao.Text

                End If

                If db.Executar = False Then

                    sugRollback()
                    snpRelTabela.Close()
                    GoTo L1

                End If

                db = Nothing

            End If

            ' For RJ, subGravarPASEP runs inside the same open transaction, before the commit at
            ' the end.
            If glbUFPrefeitura = "RJ" Then subGravarPASEP()
            ' From 2008 in MG, the prior-year settled and to-be-settled values share one extra row
            ' with cdConta 13. A select checks whether it exists, then either an insert or an
            ' update follows.
            If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" Then

                'para cada um desses valores cria-se um registro com os 3; se não
                'existe insere, senão atualiza
                If txtvlLiquidadoAnt.Text <> "" Or txtvlALiquidarAnt.Text <> "" Then

                    ' This existence check does not filter on cdNivel. The update further down
                    ' adds cdNivel = 0 to its WHERE clause.
                    glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & CStr(locIdPoder)
                    glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                    glbSQL = glbSQL & " AND idTipo = 1" & " AND cdConta = 13"
                    glbSQL = glbSQL & " And dtMes = " & Val(mskdtMes.Text)
                    glbSQL = glbSQL & " And dtAno = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                    ' The select opens a client-side recordset in snpRelTabela. It stays open so
                    ' EOF can be tested, and it is closed after the write.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuClientSide, glbPlataforma, snpRelTabela) Then
                        sugRollback()
                        GoTo L1
                    End If

                    ' EOF means no row exists yet for this key, so one is inserted. Note that the
                    ' column list places dtAno before dtMes, and the values follow that order.
                    If snpRelTabela.EOF Then

                        glbSQL = "INSERT INTO RelLRFDespesaPessoal ("
                        glbSQL = glbSQL & "idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, "
                        glbSQL = glbSQL & "vlMes, vlEmpenhado, cdNivel, idNaturezaDespesa) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locIdPoder
                        glbSQL = glbSQL & ", " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & 13
                        glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & ", " & Val(mskdtMes.Text)

                        If txtvlLiquidadoAnt.Text <> "" Then
                            ' Values written through SQL text pass through
                            ' supConverteNumeroFormatoAmericano before concatenation. The
                            ' container path above instead assigns them to fields directly.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlLiquidadoAnt.Text)
                        Else
                            glbSQL = glbSQL & ", " & 0
                        End If

                        If txtvlALiquidarAnt.Text <> "" Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlALiquidarAnt.Text)
                        Else
                            glbSQL = glbSQL & ", " & 0
                        End If

                        ' These are the cdNivel and idNaturezaDespesa values, both 0, matching the
                        ' zero nature used in the existence check.
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", 0"

                        glbSQL = glbSQL & ")"


                        ' With no recordset argument and a server-side type, supCreateRecordset is
                        ' used here to execute the action statement.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuServerSide, glbPlataforma) Then
                            sugRollback()
                            snpRelTabela.Close()
                            GoTo L1
                        End If

                        ' This closes the select recordset opened at the existence check.
                        snpRelTabela.Close()

                    Else

                        ' The update always sets VlMes from the prior-year settled box.
                        ' VlEmpenhado is changed only when its box has text, so an empty box keeps
                        ' the stored value.
                        glbSQL = "UPDATE RelLRFDespesaPessoal SET "
                        glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(txtvlLiquidadoAnt.Text)
                        If txtvlALiquidarAnt.Text <> "" Then
                            glbSQL = glbSQL & ", VlEmpenhado = " & supConverteNumeroFormatoAmericano(txtvlALiquidarAnt.Text)
                        End If
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "idPoder = " & locIdPoder
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = " & 1
                        glbSQL = glbSQL & " AND cdConta = 13"
                        glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                        glbSQL = glbSQL & " AND cdNivel = " & 0
                        glbSQL = glbSQL & " AND idNaturezaDespesa = " & 0


                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuServerSide, glbPlataforma) Then
                            sugRollback()
                            snpRelTabela.Close()
                            GoTo L1
                        End If

                        snpRelTabela.Close()

                    End If

                End If

            End If


            'exercicios anteriores
        ElseIf cmbTabela.ListIndex = 1 Then

            ' Prior-year rows are keyed with dtMes = 0 and a nature code derived from the level.
            ' The account is 13 for the MG 2008+ item, 14 for the PASEP item at the Rio
            ' prefeitura, and otherwise the combo position plus one; the third item, for example,
            ' gives 3.
            glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & CStr(locIdPoder) & " "
            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
            glbSQL = glbSQL & " AND idTipo = 1 "
            If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                glbSQL = glbSQL & " AND cdConta = 13"
            ElseIf funIsPrefeituraRioJaneiro() = True And cmbConta.Text = "PASEP" Then
                glbSQL = glbSQL & " AND cdConta = 14"
            Else
                glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
            End If
            glbSQL = glbSQL & " And dtMes = 0 And dtAno = " & Val(mskdtAno.Text)
            ' The nature id comes from fugRetornaidNaturezaDespesa. It receives the level typed in
            ' mskcdNivel, the vigência id from glfNaturezaDespesa and the date #1/1/1900#.
            glbSQL = glbSQL & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VBLibrary.VB6SpecialMethods.ByVal6(Me.mskcdNivel.Text), VBLibrary.VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #1/1/1900#)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuClientSide, glbPlataforma, snpRelTabela) Then
                sugRollback()
                GoTo L1
            End If

            If snpRelTabela.EOF Then

                glbSQL = "INSERT INTO RelLRFDespesaPessoal ("
                glbSQL = glbSQL & "idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, "
                glbSQL = glbSQL & "vlMes, vlEmpenhado, cdNivel, idNaturezaDespesa) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & locIdPoder
                glbSQL = glbSQL & ", " & Val(mskcdEntidade.Text)
                'Tipo de Conta: Despesa com Pessoal
                glbSQL = glbSQL & ", " & 1
                ' This account choice repeats the rule used in the select. Both must stay
                ' identical, or the existence check and the insert would address different rows.
                If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                    glbSQL = glbSQL & ", " & 13
                ElseIf funIsPrefeituraRioJaneiro() = True And cmbConta.Text = "PASEP" Then
                    glbSQL = glbSQL & ", " & 14
                Else
                    glbSQL = glbSQL & ", " & cmbConta.ListIndex + 1
                End If
                glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                ' The values are dtMes 0, vlMes 0 and vlEmpenhado 0, followed by the level from
                ' mskcdNivel. This tab therefore only creates the keyed row and stores no amount.
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & Val(mskcdNivel.Text)
                glbSQL = glbSQL & ", " & fugRetornaidNaturezaDespesa(VBLibrary.VB6SpecialMethods.ByVal6(Me.mskcdNivel.Text), VBLibrary.VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #1/1/1900#)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuServerSide, glbPlataforma) Then
                    sugRollback()
                    snpRelTabela.Close()
                    GoTo L1
                End If

                snpRelTabela.Close()

            Else
                ' When the row already exists, nothing is written. The recordset is only closed.
                snpRelTabela.Close()
            End If

            'deduções
        ElseIf cmbTabela.ListIndex = 2 Then

            ' There are five deduction rows. A sixth is included when locInstituicao is 2 or the
            ' first power entry is selected.
            locMaxIndice = 5
            If locInstituicao = 2 Or cmbidPoder.ListIndex = 0 Then
                locMaxIndice = 6
            End If

            For locContador = 1 To locMaxIndice

                If txtVlDeducao(locContador).Text <> "" Then

                    ' Deductions use idTipo 2 with the control index as cdConta, for the selected
                    ' month and year, at nature 0.
                    glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & CStr(locIdPoder) & " "
                    glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                    glbSQL = glbSQL & " AND idTipo = 2" & " AND cdConta = " & CStr(locContador) & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuClientSide, glbPlataforma, snpRelTabela) Then
                        sugRollback()
                        GoTo L1
                    End If

                    If snpRelTabela.EOF Then

                        glbSQL = "INSERT INTO RelLRFDespesaPessoal ("
                        glbSQL = glbSQL & "idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, "
                        ' idTipoPessoal is written as 1 only on insert. The update below leaves it
                        ' unchanged.
                        glbSQL = glbSQL & "vlMes, vlEmpenhado, cdNivel, idNaturezaDespesa, idTipoPessoal) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locIdPoder
                        glbSQL = glbSQL & ", " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & ", 2 "
                        glbSQL = glbSQL & ", " & locContador
                        glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & ", " & Val(mskdtMes.Text)


                        If txtVlDeducao(locContador).Text = "" Then
                            glbSQL = glbSQL & ", 0"
                        Else
                            If lblSinalDed(locContador).Caption = "-" Then

                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(txtVlDeducao(locContador).Text) * (-1))
                            Else
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlDeducao(locContador).Text)

                            End If

                        End If

                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 1"
                        glbSQL = glbSQL & ")"

                    Else
                        ' An existing deduction row has only VlMes replaced, with the same sign
                        ' rule as the insert. Its WHERE clause also requires cdNivel = 0.
                        glbSQL = "UPDATE RelLRFDespesaPessoal SET "
                        If lblSinalDed(locContador).Caption = "-" Then

                            glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(CDbl(txtVlDeducao(locContador).Text) * (-1))
                        Else
                            glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(txtVlDeducao(locContador).Text)

                        End If
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "idPoder = " & locIdPoder
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = 2"
                        glbSQL = glbSQL & " AND cdConta = " & locContador
                        glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                        glbSQL = glbSQL & " AND cdNivel = 0 "
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                    End If

                    ' The insert and the update share this single execution and error path.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuServerSide, glbPlataforma) Then
                        sugRollback()
                        snpRelTabela.Close()
                        GoTo L1
                    End If

                    snpRelTabela.Close()

                End If

            Next


            'recdespprev e contpatronal em exercicios anteriores
        ElseIf cmbTabela.ListIndex = 3 Or cmbTabela.ListIndex = 4 Then

            ' Tabs 3 and 4 are told apart by the caption of the selected item, not by index. Any
            ' caption other than the employer-contribution text goes to the social-security
            ' branch.
            If cmbTabela.List(cmbTabela.ListIndex) <> "5-Contribuição Patronal Exercício Anterior" Then

                locMaxIndice = 4
                For locContador = 1 To locMaxIndice

                    If txtVlPrevidenciaria(locContador).Text <> "" Then

                        ' Social-security items live in RelLRFRecDespPrevidenciarias with idTipo
                        ' 2. They are keyed only by account, month, year and nature, without power
                        ' or entity.
                        glbSQL = "Select * From RelLRFRecDespPrevidenciarias "
                        glbSQL = glbSQL & "Where idTipo = 2 "
                        glbSQL = glbSQL & " AND cdConta = " & CStr(locContador) & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuClientSide, glbPlataforma, snpRelTabela) Then
                            sugRollback()
                            GoTo L1
                        End If

                        If snpRelTabela.EOF Then
                            glbSQL = "INSERT INTO RelLRFRecDespPrevidenciarias ("
                            glbSQL = glbSQL & "idTipo, cdConta, cdCategoria, dtAno, dtMes, idConta, "
                            glbSQL = glbSQL & "vlPrevisto, vlAtualizado, vlRealizado, vlEmpenhado) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & 2
                            glbSQL = glbSQL & ", " & locContador
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & ", " & Val(mskdtMes.Text)
                            ' idConta is the row index plus 20, so row 3 is stored with idConta
                            ' 23. The typed amount goes to vlRealizado, while the forecast,
                            ' updated and committed values stay 0.
                            glbSQL = glbSQL & ", " & locContador + 20
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 0
                            If txtVlPrevidenciaria(locContador).Text = "" Then
                                glbSQL = glbSQL & ", " & 0
                            Else
                                If lblSinalPrev(locContador).Caption = "-" Then

                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(txtVlPrevidenciaria(locContador).Text) * (-1))
                                Else
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlPrevidenciaria(locContador).Text)

                                End If

                            End If
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ")"
                        Else
                            ' On update, only vlRealizado is replaced. The WHERE clause adds
                            ' cdCategoria = 0 and cdNivel = 0.
                            glbSQL = "UPDATE RelLRFRecDespPrevidenciarias SET "
                            If lblSinalPrev(locContador).Caption = "-" Then

                                glbSQL = glbSQL & "vlRealizado = " & supConverteNumeroFormatoAmericano(CDbl(txtVlPrevidenciaria(locContador).Text) * (-1))
                            Else
                                glbSQL = glbSQL & "VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlPrevidenciaria(locContador).Text)

                            End If

                            glbSQL = glbSQL & " WHERE idTipo = 2"
                            glbSQL = glbSQL & " AND cdConta = " & locContador
                            glbSQL = glbSQL & " AND cdCategoria = 0"
                            glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                            glbSQL = glbSQL & " AND cdNivel = 0"
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0"

                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuServerSide, glbPlataforma) Then
                            sugRollback()
                            snpRelTabela.Close()
                            GoTo L1
                        End If

                        snpRelTabela.Close()

                    End If


                Next

            Else

                ' Contribution rows normally run from 1 to 6. When locInstituicao is 2 or the
                ' first power entry is selected, the start moves to 6, so only row 6 is saved.
                glbInd = 1

                locMaxIndice = 6
                If locInstituicao = 2 Or cmbidPoder.ListIndex = 0 Then
                    glbInd = 6
                End If

                For locContador = glbInd To locMaxIndice

                    If txtVlContribuicao(locContador).Text <> "" Then

                        ' Contributions use idTipo 3 in RelLRFDespesaPessoal. Unlike the
                        ' deductions check, this existence check also filters on cdNivel = 0.
                        glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & CStr(locIdPoder) & " "
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = 3" & " AND cdConta = " & CStr(locContador) & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND cdNivel = 0 "
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuClientSide, glbPlataforma, snpRelTabela) Then
                            sugRollback()
                            GoTo L1
                        End If

                        If snpRelTabela.EOF = True Then


                            glbSQL = "INSERT INTO RelLRFDespesaPessoal ("
                            glbSQL = glbSQL & "idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, "
                            glbSQL = glbSQL & "vlMes, vlEmpenhado, cdNivel, idNaturezaDespesa) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & locIdPoder
                            glbSQL = glbSQL & ", " & Val(mskcdEntidade.Text)
                            'TIPO DE CONTA: Contribuição Patronal/FUNDEB
                            glbSQL = glbSQL & ", " & 3
                            glbSQL = glbSQL & ", " & locContador
                            glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & ", " & Val(mskdtMes.Text)
                            If txtVlContribuicao(locContador).Text = "" Then
                                glbSQL = glbSQL & ", " & 0
                            Else
                                If lblSinalcon(locContador).Caption = "-" Then

                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(txtVlContribuicao(locContador).Text) * (-1))
                                Else
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlContribuicao(locContador).Text)

                                End If

                            End If
                            ' These are vlEmpenhado, cdNivel and idNaturezaDespesa, all 0,
                            ' matching the keys used by the update below.
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", 0"
                            glbSQL = glbSQL & ")"

                        Else

                            glbSQL = "UPDATE RelLRFDespesaPessoal SET "
                            If lblSinalcon(locContador).Caption = "-" Then

                                glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(CDbl(txtVlContribuicao(locContador).Text) * (-1))
                            Else
                                glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(txtVlContribuicao(locContador).Text)

                            End If

                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & "idPoder = " & locIdPoder
                            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                            glbSQL = glbSQL & " AND idTipo = " & 3
                            glbSQL = glbSQL & " AND cdConta = " & locContador
                            glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                            glbSQL = glbSQL & " AND cdNivel = 0 "
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                        End If

                        ' The insert and the update share this single execution and error path.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuServerSide, glbPlataforma) Then
                            sugRollback()
                            snpRelTabela.Close()
                            GoTo L1
                        End If

                        snpRelTabela.Close()

                    End If

                Next
            End If

        End If

        ' The commit is reached only when no branch jumped to L1. The pointer is then restored and
        ' the form cleared for the next entry.
        sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Me)
        Exit Sub

' supVerificaErro decides the outcome from Err. Result 1 retries the failing statement with
' Resume, and result 2 clears the form and restores the pointer. Any other result just ends the
' method.
L1:
        Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            supLimpaForm(Me)
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select


    End Sub



End Class
