' Handles field-exit and lookup-button events for a filter screen of accounting account,
' management unit, year, month and sub-commitment number. Each Leave handler first passes the
' field through supValidaCampo and supCampoPreenchido, then rejects bad values with supSMsgBox and
' returns focus with supVoltaCampo. The year and sub-commitment checks read txtTipoOpcao and
' txtnrEmpenho, so those must already hold values when the fields are left. The shared
' clsGrupoUnidadeGestora supplies the Consolidado flag and the inGrupoUnidadeGestora list that
' shape the SQL filters, and it is released on unload. Values such as 99999, 9999, 999999 and 99
' act as sentinels that widen or skip the lookups.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The form is hidden before the shared group object is set to Nothing; no handler here that
    ''' reads clsGrupoUnidadeGestora may run after this point.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Call Me.Hide()

        clsGrupoUnidadeGestora = Nothing

    End Sub
    Private Sub mskCdContaContabil_ButtonClick() Handles mskCdContaContabil.ButtonClick

        Dim wClsContaContabil = New SULibrary.clsContainer

        Dim wStrWhere As String = ""
        ' Collects the accounts of the Adiantamentos group valid on 31 December of the exercise
        ' year (glbExercicio 2023 gives "31/12/2023"), as a list spliced into SQL IN clauses
        ' below.
        Dim fcContaTodosGrupos As String = fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.Adiantamentos, CDate("31/12/" & glbExercicio))

        ' An empty list would produce "in ()", which is invalid SQL, so "-1" keeps both IN clauses
        ' well formed.
        If fcContaTodosGrupos = "" Then
            fcContaTodosGrupos = "-1"
        End If

        ' In consolidated mode wStrWhere stays empty and the search is unrestricted. Otherwise the
        ' filter allows analytic ('A') group accounts of the creating unit that are linked to 9999
        ' or to a unit in the group. It also allows synthetic ('S') accounts that have at least
        ' one child in PPAHierarquiaPlanoConta meeting those same conditions, so parent accounts
        ' stay browsable.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            wStrWhere = "((PPAOCOR.cdContaContabil in (" & fcContaTodosGrupos & ")"
            wStrWhere = wStrWhere & " AND idTipoConta = 'A'"
            wStrWhere = wStrWhere & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            wStrWhere = wStrWhere & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora & "))"
            wStrWhere = wStrWhere & " OR (PPAOcor.idTipoConta = 'S'"
            wStrWhere = wStrWhere & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            wStrWhere = wStrWhere & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And cc.cdContaContabil = DD.cdContaContabil"
            wStrWhere = wStrWhere & "                   AND CC.cdContaContabil in (" & fcContaTodosGrupos & ")"
            wStrWhere = wStrWhere & "                   AND CC.idTipoConta = 'A'"
            wStrWhere = wStrWhere & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            wStrWhere = wStrWhere & "                   AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora & "))))"
        End If

        ' The search covers the whole exercise year, from 1 January to 31 December, and fills
        ' wClsContaContabil with the chosen row.
        Call subBuscaPlano(wStrWhere, CDate("01/01/" & glbExercicio), wClsContaContabil, CDate("31/12/" & glbExercicio), False, True, False, False)

        ' Only a selected row is copied. The TAB keystroke moves focus off the field, which raises
        ' mskCdContaContabil_Leave so the chosen account goes through the same validation as a
        ' typed one.
        If wClsContaContabil.EOF = False Then
            mskCdContaContabil.Text = wClsContaContabil.FieldByName("cdContaContabil").AsString
            Call SendKeys("{TAB}", CBool(0))
        End If

    End Sub

    Private Sub mskCdContaContabil_Leave() Handles mskCdContaContabil.Leave

        Dim wClsPlanodeContas = New SULibrary.clsContainer

        If supValidaCampo(mskCdContaContabil) = True Then

            If supCampoPreenchido(mskCdContaContabil) = True Then

                ' 99999 stands for all accounts and skips the lookup entirely.
                If Val(mskCdContaContabil.Text) = 99999 Then
                    lbldsContaContabil.Caption = "Todas"
                Else
                    Dim wStrWhere = "PCO.cdContaContabil = " & Val(mskCdContaContabil.Text)

                    ' When not consolidated, the account must be linked to a unit of the group, or
                    ' be linked to 9999 while belonging to the creating unit.
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        wStrWhere = wStrWhere & " AND (cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        wStrWhere = wStrWhere & " OR (cdUGVinculada = 9999"
                        wStrWhere = wStrWhere & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
                    End If

                    Call sugCarregaCamposPlano("dsConta, idTipoConta, cdNivelContabil, idSituacao", CDate("31/12/" & glbExercicio), wStrWhere, wClsPlanodeContas, False, False, False)

                    ' Checks run in order: account not found, synthetic account, then account
                    ' outside the Adiantamentos group. Only the last check shows no message here
                    ' and just returns focus.
                    If wClsPlanodeContas.EOF = True Then
                        lbldsContaContabil.Caption = ""
                        Call supSMsgBox("M2218 - Conta Contábil não cadastrada!", vbInformation)
                        Call supVoltaCampo(mskCdContaContabil)
                    ElseIf wClsPlanodeContas.FieldByName("idTipoConta").AsString = "S" Then
                        Call supSMsgBox("M2219 - Conta Contábil não pode ser Sintética!", vbInformation)
                        Call supVoltaCampo(mskCdContaContabil)
                    ElseIf fugMensagemContaNaoPertenceGrupo(VB6Methods.Array6(enuCodigoGruposAssuntoPlano.Adiantamentos), CDate("31/12/" & glbExercicio), mskcdUG.Text, Val(mskCdContaContabil.Text), True, "A") = False Then
                        Call supVoltaCampo(mskCdContaContabil)
                    Else

                        ' Accounts whose idSituacao equals ContaDesativadaComMovimentacao are
                        ' still accepted, with " (DESATIVADA)" appended to the description.
                        lbldsContaContabil.Caption = wClsPlanodeContas.FieldByName("dsConta").AsString & If(wClsPlanodeContas.FieldByName("idSituacao").AsInteger = enuSituacaoPlanoDeConta.ContaDesativadaComMovimentacao, " (DESATIVADA)", "")

                    End If

                End If

            End If

            wClsPlanodeContas = Nothing

        End If

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Opens the unit-group lookup on mskcdUG, whose text is later passed to the account group
        ' check in mskCdContaContabil_Leave.
        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' Validates the typed unit or group through the shared group object, which also holds the
        ' group list used in the account filters.
        Call clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)

    End Sub

    Private Sub mskdtAno_Leave() Handles mskdtAno.Leave


        Dim wRs As DAORecordset

        If supValidaCampo(Me.mskdtAno) = True Then

            If supCampoPreenchido(Me.mskdtAno) = True Then
                If txtTipoOpcao.Text = "Posição Empenho Restos" Or txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                    ' For the restos options the year must be from 20 years before the movement
                    ' year up to, but not equal to, it. With glbDtMovimento in 2024, 2003 is
                    ' rejected, 2004 is accepted and 2024 is rejected.
                    If Val(mskdtAno.Text) < Year(glbDtMovimento) - 20 Then
                        Call supSMsgBox("M1601 - Ano Inválido!", vbInformation)
                        Call supVoltaCampo(mskdtAno)
                        Exit Sub
                    ElseIf Val(mskdtAno.Text) = Year(glbDtMovimento) Then
                        Call supSMsgBox("M1601 - Ano deverá ser inferior ao ano do movimento!", vbInformation)
                        Call supVoltaCampo(mskdtAno)
                        Exit Sub
                    End If
                End If

                ' Year 9999 is accepted only together with empenho 999999.
                If txtnrEmpenho.Text <> "999999" And Val(mskdtAno.Text) = 9999 Then
                    Call supSMsgBox("M1685 - Ano do empenho não pode ser 9999!", vbInformation)
                    Call supVoltaCampo(mskdtAno)
                    Exit Sub
                End If

                ' The existence check runs only for a concrete year and empenho. Which table is
                ' read depends on the option: EmpenhoExtra or Empenho. "Posição Subempenho Restos"
                ' is not checked here.
                If mskdtAno.Text <> "" And mskdtAno.Text <> "9999" And txtnrEmpenho.Text <> "999999" Then
                    If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                        glbSQL = "SELECT * FROM EmpenhoExtra"
                        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskdtAno.Text)
                        ' nrEmpenho is left-padded with zeros to six characters ("42" becomes
                        ' "000042") and embedded quotes are doubled.
                        glbSQL = glbSQL & " And nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"

                        ' The result is inspected only when supCreateRecordset returns 0. On any
                        ' other return no message is shown and the field is accepted.
                        If supCreateRecordset(glbSQL, enuTipoCursor.Somente_Leitura, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabase, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabaseODBC, TipoRecordset.Dynaset, glbPlataforma, wRs) = 0 Then
                            If wRs.EOF = True Then
                                Call supSMsgBox("M1686 - Empenho Extraorçamentário inexistente!", vbInformation)
                                Call supVoltaCampo(Me.txtnrEmpenho)
                                Exit Sub
                            Else
                                wRs.Close()
                            End If
                        End If
                    ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
                        glbSQL = "SELECT * FROM Empenho"
                        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"

                        If supCreateRecordset(glbSQL, enuTipoCursor.Somente_Leitura, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabase, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabaseODBC, TipoRecordset.Dynaset, glbPlataforma, wRs) = 0 Then
                            If wRs.EOF = True Then
                                Call supSMsgBox("M1687 - Empenho de Restos inexistente!", vbInformation)
                                Call supVoltaCampo(Me.txtnrEmpenho)
                                Exit Sub
                            Else
                                wRs.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave

        If supValidaCampo(Me.mskdtMes) = True Then

            If supCampoPreenchido(Me.mskdtMes) = True Then

                ' Any value above 12 is rejected unless it is 99, which means all months.
                If Val(mskdtMes.Text) > 12 AndAlso mskdtMes.Text <> "99" Then
                    Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    Call supVoltaCampo(mskdtMes)
                    Exit Sub
                ElseIf mskdtMes.Text <> "99" Then
                    ' Builds locExercicio from the movement day and year around the chosen month
                    ' name. With glbDtMovimento on the 15th of 2024 and month 05, it yields "15 de
                    ' " followed by the funMesExtenso name, then " de 2024".
                    locExercicio = Day(glbDtMovimento) & " de " & Trim(funMesExtenso(CShort(Val(mskdtMes.Text)))) & " de " & Year(glbDtMovimento)
                    lblMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text))))
                Else
                    lblMesExtenso.Caption = "Todos"
                End If

            End If
        End If

    End Sub

    Private Sub msknrSubempenho_Leave() Handles msknrSubempenho.Leave

        Dim wRs As DAORecordset

        If supValidaCampo(Me.msknrSubempenho) = True Then

            If supCampoPreenchido(Me.msknrSubempenho) = True Then

                ' 9999 means every sub-commitment of the empenho, so the query drops the
                ' nrSequenciaSubempenho condition.
                If Val(msknrSubempenho.Text) <> 9999 Then
                    glbSQL = "SELECT * FROM Subempenho"
                    glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL = glbSQL & " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"

                    ' If the recordset cannot be created, the handler exits silently and the field
                    ' is accepted.
                    If supCreateRecordset(glbSQL, enuTipoCursor.Somente_Leitura, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabase, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabaseODBC, TipoRecordset.Dynaset, glbPlataforma, wRs) <> 0 Then
                        Exit Sub
                    End If
                Else
                    glbSQL = "SELECT * FROM Subempenho"
                    glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"

                    If supCreateRecordset(glbSQL, enuTipoCursor.Somente_Leitura, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabase, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabaseODBC, TipoRecordset.Dynaset, glbPlataforma, wRs) <> 0 Then
                        Exit Sub
                    End If
                End If

                ' For the all-empenhos sentinel 999999, an empty result is accepted without
                ' falling back to paid restos.
                If Val(txtnrEmpenho.Text) = 999999 And wRs.EOF Then Exit Sub

                ' When no regular sub-commitment exists, the same key is searched in
                ' SubempenhoRestosPago. A match there checks chkMvtoAnteriores so that earlier
                ' movements are included.
                If wRs.EOF = True Then
                    wRs.Close()
                    'Procura em SubEmpenho de Restos pagos
                    glbSQL = "SELECT * FROM SubempenhoRestosPago"
                    glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL = glbSQL & " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"

                    If supCreateRecordset(glbSQL, enuTipoCursor.Somente_Leitura, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabase, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDatabaseODBC, TipoRecordset.Dynaset, glbPlataforma, wRs) <> 0 Then
                        Exit Sub
                    End If

                    If wRs.EOF = True Then
                        wRs.Close()
                        Call supSMsgBox("M1688 - Subempenho de Restos inexistente!", vbInformation)
                        Call supVoltaCampo(msknrSubempenho)
                        Exit Sub
                    Else
                        Me.chkMvtoAnteriores.Value = vbChecked
                    End If

                End If

                ' Closes whichever recordset the last successful query left open.
                wRs.Close()
            End If
        End If
    End Sub

End Class
