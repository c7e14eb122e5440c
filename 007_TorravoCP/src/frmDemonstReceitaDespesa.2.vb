' Builds the figures for a receipts-versus-expenses report form and opens its report configuration
' dialog. The click handler clears the report globals, fills in this form's report code and
' titles, and opens the configuration form modally in monthly selection mode. ContaReceitaDespesa
' walks snpRelatorio and then snpDespesa, counting rows per category, summing vlReceita and
' accumulating locvlReservaCont, and finally subtracts receipt deductions queried from
' SaldoReceita. Both recordsets are rewound afterwards so they can be read again. Results are kept
' in the form's loc* fields, and SQL goes through the shared glbSQL and glbSnapShot.
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports System.Data.Common

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUForm

#Region " Variáveis Locais "

#End Region

#Region " Rotinas de Tratamento de Eventos "

    ''' <summary>
    ''' supLimpaVariaveisRelatorio runs first so the report code and titles assigned just after it
    ''' are not wiped; the period mode is set on the controller before the modal form opens so the
    ''' dialog starts in monthly selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Try
            VB6Methods.DoEvents6()

            supLimpaVariaveisRelatorio()

            glbcdRelatorio = loccdRelatorio
            glbdsTitulo1.Value = locdsTitulo1
            glbnrTitulo1 = 88
            glbdsTitulo2.Value = locdsTitulo2
            glbnrTitulo2 = 88

            Dim objConfiguracao As Global.Torravo.CP.clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, Global.Torravo.CP.clrConfiguracaoRelatorio)()
            objConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
            supAbreFormModal(CType(objConfiguracao, SULibrary.SUControlador), "", True)

            ' Focus goes back to the first period option once the modal dialog returns.
            supVoltaCampo(optOpcao(0))

        Catch ex As Exception
            ' The error text includes the translated error, plus a line number only when Erl()
            ' reports one above zero; the error is shown and not rethrown.
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "cmdConfigura_Click" & vbCrLf & _
                   vbCrLf & vbCrLf & _
                   supRetornaErroTraduzido(Err, True) & _
                   If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Resets every counter and total, then fills them from the already open snpRelatorio and
    ''' snpDespesa recordsets, so it must run after both are loaded.
    ''' </summary>
    Private Sub ContaReceitaDespesa()
        Try

            'Inicializar variáveis da receita.
            locReceitaCorrente = 0
            locReceitaCapital = 0

            locDespesaCorrente = 0
            locDespesaCapital = 0

            locvlReservaCont = 0
            locRecCapIntra = 0
            locRecCorIntra = 0
            locTotalReceita = 0
            locTotalDespesa = 0

            Dim locvlCorrecao As Decimal

            ' From 2007 on, with a unit code below 9000 or the intra box ticked, receipt rows are
            ' classified by Tipo 1 to 4; otherwise by cdCategoriaNivel1 1 or 2. A Tipo 2 row, for
            ' example, adds one to locRecCorIntra. Rows matching no value are not counted but
            ' still add to locTotalReceita.
            While Not snpRelatorio.EOF
                If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And (Val(mskcdUG.TEXT) < 9000 Or chkIntra.Value = 1) Then
                    If snpRelatorio("Tipo").Value = 1 Then
                        locReceitaCorrente = locReceitaCorrente + 1
                    Else
                        If snpRelatorio("Tipo").Value = 2 Then
                            locRecCorIntra = locRecCorIntra + 1
                        Else
                            If snpRelatorio("Tipo").Value = 3 Then
                                locReceitaCapital = locReceitaCapital + 1
                            Else
                                If snpRelatorio("Tipo").Value = 4 Then
                                    locRecCapIntra = locRecCapIntra + 1
                                End If
                            End If
                        End If
                    End If
                Else
                    If snpRelatorio("cdCategoriaNivel1").Value = 1 Then
                        locReceitaCorrente = locReceitaCorrente + 1
                    Else
                        If snpRelatorio("cdCategoriaNivel1").Value = 2 Then
                            locReceitaCapital = locReceitaCapital + 1
                        End If
                    End If
                End If

                'Conta Menor Total
                locTotalReceita = locTotalReceita + snpRelatorio("vlReceita").Value

                snpRelatorio.MoveNext()
            End While
            ' Rewinds the recordset so it can be read again from the start, skipping the move when
            ' it holds no rows.
            If snpRelatorio.RecordCount > 0 Then
                snpRelatorio.MoveFirst()
            End If

            'Variaveis para calcula a Correção da despesa
            While Not snpDespesa.EOF
                ' Categories 3 and 4 are only counted, while categories 7 and 9 add their value to
                ' locvlReservaCont.
                If snpDespesa("cdCategoriaNivel1").Value = 3 Then
                    locDespesaCorrente = locDespesaCorrente + 1
                Else
                    If snpDespesa("cdCategoriaNivel1").Value = 4 Then
                        locDespesaCapital = locDespesaCapital + 1
                    Else
                        'novo 21/05
                        If snpDespesa("cdCategoriaNivel1").Value = 7 Or snpDespesa("cdCategoriaNivel1").Value = 9 Then

                            ' Reset for each row so one row's correction does not carry into the
                            ' next.
                            locvlCorrecao = 0

                            ' The correction query runs only for the first period option; under
                            ' the other options the whole vlDespesa is added.
                            If optOpcao(0).Value Then

                                glbSQL = "SELECT SUM(vlMovimento) AS vlCorrecao "
                                glbSQL = glbSQL & " FROM Despesa, Movimento "
                                glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
                                glbSQL = glbSQL & " AND Despesa.cdDespesa = Movimento.cdDespesa"
                                ' Sums movements with history codes 551, 552 and 553 for the row's
                                ' level 1 and level 2 categories, limited to the unit group unless
                                ' consolidated.
                                glbSQL = glbSQL & " AND cdHistoricoSistema IN (551, 552, 553)"
                                If clsGrupoUnidadeGestora.Consolidado = False Then
                                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                                End If
                                glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & snpDespesa("cdCategoriaNivel1").Value
                                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & snpDespesa("cdCategoriaNivel2").Value
                                glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2 "
                                glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"

                                ' If the query fails, the sub returns with partial totals and
                                ' snpDespesa left unrewound.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    Exit Sub
                                End If

                                While Not glbSnapShot.EOF
                                    locvlCorrecao = locvlCorrecao + If(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value)
                                    glbSnapShot.MoveNext()
                                End While

                            End If

                            ' Example: vlDespesa 1000 with a correction of 150 adds 850 to
                            ' locvlReservaCont.
                            locvlReservaCont = locvlReservaCont + (snpDespesa("vlDespesa").Value - locvlCorrecao)

                        End If

                    End If
                End If

                snpDespesa.MoveNext()
            End While
            If snpDespesa.RecordCount > 0 Then
                snpDespesa.MoveFirst()
            End If

            'Cálculo da Dedução da Receita
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then

                ' Options 0 and 1 sum the vlPrevDed* columns, and option 2 sums the vlDed*
                ' columns; with no option set, glbSQL would keep its earlier text.
                If optOpcao(0).Value Or optOpcao(1).Value Then

                    glbSQL = "SELECT (SUM(SaldoReceita.vlPrevDedRenuncia) + "
                    glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRestituicao) + "
                    glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedDescontoConcedido) + "
                    glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedCompensacao) + "
                    glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedOutrasDeducoes) + "
                    glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedFUNDEB) + "
                    glbSQL = glbSQL & " SUM(SaldoReceita.vlPrevDedRetificacao)) AS vlDeducao"

                Else
                    If optOpcao(2).Value Then

                        glbSQL = "SELECT (SUM(SaldoReceita.vlDedRenuncia) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlDedRestituicao) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlDedDescontoConcedido) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlDedCompensacao) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlDedOutrasDeducoes) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlDedFUNDEB) + "
                        glbSQL = glbSQL & " SUM(SaldoReceita.vlDedRetificacao)) AS vlDeducao"

                    End If
                End If
                glbSQL = glbSQL & " FROM Receita, SaldoReceita "
                glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

                ' Option 1 filters up to the final month and option 2 between the initial and
                ' final months; option 0 adds no month filter.
                If optOpcao(1).Value Then
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.TEXT)
                Else
                    If optOpcao(2).Value Then
                        glbSQL = glbSQL & " AND dtMesMovimento Between " & Val(mskdtMesInicial.TEXT) & " And " & Val(mskdtMesFinal.TEXT)
                    End If
                End If
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' Categories 7 and 8 join 1 and 2 under the same unit-code and intra-box test used
                ' for the receipt classification.
                If Val(mskcdUG.TEXT) < 9000 Or chkIntra.Value = 1 Then
                    glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2,7,8) "
                Else
                    glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2)"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If

                While Not glbSnapShot.EOF
                    ' A null sum counts as zero. Example: a total of 5000 with a deduction of 200
                    ' leaves 4800.
                    locTotalReceita = locTotalReceita - If(IsNull(glbSnapShot("vlDeducao").Value), 0, glbSnapShot("vlDeducao").Value)
                    glbSnapShot.MoveNext()
                End While
                ' Only this deduction snapshot is closed here.
                glbSnapShot.Close()

            End If

        Catch ex As Exception
            ' Counters keep whatever partial values they reached before the error.
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "ContaReceitaDespesa" & vbCrLf & _
                   vbCrLf & vbCrLf & _
                   supRetornaErroTraduzido(Err, True) & _
                   If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbCritical)
        End Try

    End Sub

#End Region

End Class
