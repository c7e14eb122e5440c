' Prints a revenue and expense variation report for a chosen month range and unit selection,
' driven from a button bar. Six masked level fields each accept a number from 5 to 7 when focus
' leaves them, and each stores the looked-up level in its own form variable. The Configura event
' clears and reloads the report globals, then opens the report configuration form modally. The
' Imprime event logs the request and reads the stored layout settings. It then opens expense and
' revenue recordsets, calls ImprimeRelatorio while they are open, and closes them before clearing
' the form. Both queries share the unit filter held by clsGrupoUnidadeGestora.
Imports CP.Dominio
Imports CP.Aplicacao
Imports CP.Dominio.Enumeradores
Imports SULibrary
Imports SULibrary.Enumeradores
Imports VBLibrary.Constantes
Imports VBLibrary.VBRUN
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

    'Outros

    Private Sub mskExecucaoAtiva_Leave() Handles mskExecucaoAtiva.Leave

        ' The checks run in order. supValidaCampo gates the field first. An empty field is
        ' skipped, so locNivelExecucaoAtiva keeps its earlier value. A value outside 5 to 7 is
        ' rejected.
        If supValidaCampo(mskExecucaoAtiva) Then
            If supCampoPreenchido(mskExecucaoAtiva) Then
                ' Val reads the leading number of the text, so 4 or 8 fail this test while 5, 6
                ' and 7 pass. Both comparisons are evaluated because Or does not short-circuit.
                If Val(mskExecucaoAtiva.Text) < 5 Or Val(mskExecucaoAtiva.Text) > 7 Then
                    supSMsgBox("Nível deve estar no intervalo de 5 a 7, somente.", MsgBoxStyle.Exclamation)
                    ' Focus goes back to the field and the sub exits, so a rejected entry never
                    ' reaches the level variable.
                    supVoltaCampo(mskExecucaoAtiva)
                    Exit Sub
                End If
                ' Only a value from 5 to 7 reaches here. funBuscaNivel receives it as an Integer,
                ' and its result is narrowed with CShort, which throws OverflowException if it
                ' falls outside the Short range.
                locNivelExecucaoAtiva = CShort(funBuscaNivel(CInt(Val(mskExecucaoAtiva.Text))))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same validation as the active execution field, here for the passive execution
    ''' level. A valid entry replaces locNivelExecucaoPassiva, and an empty field leaves it
    ''' untouched.
    ''' </summary>
    Private Sub mskExecucaoPassiva_Leave() Handles mskExecucaoPassiva.Leave

        If supValidaCampo(mskExecucaoPassiva) Then
            If supCampoPreenchido(mskExecucaoPassiva) Then
                If Val(mskExecucaoPassiva.Text) < 5 Or Val(mskExecucaoPassiva.Text) > 7 Then
                    supSMsgBox("Nível deve estar no intervalo de 5 a 7, somente.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskExecucaoPassiva)
                    Exit Sub
                End If
                ' The stored level is replaced only after the range check passes, so an earlier
                ' valid value survives a rejected entry.
                locNivelExecucaoPassiva = CShort(funBuscaNivel(CInt(Val(mskExecucaoPassiva.Text))))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Applies the same 5 to 7 rule to the active interference level, which is kept in
    ''' locNivelInterferenciaAtiva.
    ''' </summary>
    Private Sub mskInterferenciaAtiva_Leave() Handles mskInterferenciaAtiva.Leave

        If supValidaCampo(mskInterferenciaAtiva) Then
            If supCampoPreenchido(mskInterferenciaAtiva) Then
                If Val(mskInterferenciaAtiva.Text) < 5 Or Val(mskInterferenciaAtiva.Text) > 7 Then
                    supSMsgBox("Nível deve estar no intervalo de 5 a 7, somente.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskInterferenciaAtiva)
                    Exit Sub
                End If
                ' An entry of 6, for example, passes the range test, and funBuscaNivel(6) narrowed
                ' to Short becomes the new active interference level.
                locNivelInterferenciaAtiva = CShort(funBuscaNivel(CInt(Val(mskInterferenciaAtiva.Text))))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same 5 to 7 rule to the passive interference level. An empty field skips the
    ''' update entirely.
    ''' </summary>
    Private Sub mskInterferenciaPassiva_Leave() Handles mskInterferenciaPassiva.Leave

        If supValidaCampo(mskInterferenciaPassiva) Then
            If supCampoPreenchido(mskInterferenciaPassiva) Then
                If Val(mskInterferenciaPassiva.Text) < 5 Or Val(mskInterferenciaPassiva.Text) > 7 Then
                    supSMsgBox("Nível deve estar no intervalo de 5 a 7, somente.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskInterferenciaPassiva)
                    Exit Sub
                End If
                ' The passive interference level is set only here, after supValidaCampo, the
                ' filled check and the range check have all passed.
                locNivelInterferenciaPassiva = CShort(funBuscaNivel(CInt(Val(mskInterferenciaPassiva.Text))))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Applies the same 5 to 7 rule to the active mutation level, stored in locNivelMutacaoAtiva.
    ''' </summary>
    Private Sub mskMutacaoAtiva_Leave() Handles mskMutacaoAtiva.Leave

        If supValidaCampo(mskMutacaoAtiva) Then
            If supCampoPreenchido(mskMutacaoAtiva) Then
                If Val(mskMutacaoAtiva.Text) < 5 Or Val(mskMutacaoAtiva.Text) > 7 Then
                    supSMsgBox("Nível deve estar no intervalo de 5 a 7, somente.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskMutacaoAtiva)
                    Exit Sub
                End If
                locNivelMutacaoAtiva = CShort(funBuscaNivel(CInt(Val(mskMutacaoAtiva.Text))))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same 5 to 7 rule to the passive mutation level, the last of the six level
    ''' fields.
    ''' </summary>
    Private Sub mskMutacaoPassiva_Leave() Handles mskMutacaoPassiva.Leave

        If supValidaCampo(mskMutacaoPassiva) Then
            If supCampoPreenchido(mskMutacaoPassiva) Then
                If Val(mskMutacaoPassiva.Text) < 5 Or Val(mskMutacaoPassiva.Text) > 7 Then
                    supSMsgBox("Nível deve estar no intervalo de 5 a 7, somente.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskMutacaoPassiva)
                    Exit Sub
                End If
                ' As in the other five handlers, the field's own variable is written only for an
                ' accepted value.
                locNivelMutacaoPassiva = CShort(funBuscaNivel(CInt(Val(mskMutacaoPassiva.Text))))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Dispatches the button bar's extra events by name. Only "Configura" is acted on, and any
    ''' other name falls through with nothing done.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento

                Case "Configura"
                    cmdConfigura_Click()

            End Select

        Catch ex As Exception
            ' Any exception from the configuration path is shown as a translated error message
            ' instead of propagating out of the event.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub cmdConfigura_Click()

        'Chamada do formulário de configuração do relatório
        supLimpaVariaveisRelatorio()
        ' The report globals are cleared first and then filled from this form's report code and
        ' titles, so the configuration form sees only this report's values.
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 80
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 88
        ' The configuration form is initialized before it is shown, which lets the period
        ' selection be set on it ahead of opening.
        Dim locConfiguracaoRelatorio As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' The period selection is fixed to monthly before the form opens, matching the month
        ' fields this report filters by.
        locConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(locConfiguracaoRelatorio, "", True)

        ' Once the modal form closes, focus returns to the initial month field.
        supVoltaCampo(mskdtMesInicial)

    End Sub

    ''' <summary>
    ''' Opens the unit group lookup for every group type and writes the result into mskcdUG. The
    ''' print queries read the Consolidado flag and the inGrupoUnidadeGestora list from this same
    ''' clsGrupoUnidadeGestora.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Runs the whole print path in order: log, optional closing check, layout settings, expense
    ''' query, revenue query, then ImprimeRelatorio and cleanup.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Holds the result of each supCreateRecordset call. A result of 0 makes Not yield -1, so
        ' the sub exits at that step.
        Dim locIgnora As Integer

        VBLibrary.VB6Methods.DoEvents6()

        ' Nothing happens unless both month fields are filled. Printing continues only if
        ' funIncluiLogConsulta returns True after recording the request.
        If supCampoPreenchido(mskdtMesInicial) AndAlso supCampoPreenchido(mskdtMesFinal) Then
            'Log de consulta ou impressão
            glbFuncao = Me.Caption
            ' When both month fields hold the same text, such as 03, the service text is
            ' "Relatório: mês 03 " with a trailing space. Different months give "mês 01 a 03".
            glbServico = "Relatório: mês " & mskdtMesInicial.Text & If(mskdtMesFinal.Text <> mskdtMesInicial.Text, " a " & mskdtMesFinal.Text, " ")
            If funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

                ' The closing flag is reset on every print and looked up only when the range ends
                ' in month 12. CStr(Val(...)) passes the unit code without leading zeros, so
                ' "0012" becomes "12".
                locidEncerramento = False
                If Val(mskdtMesFinal.Text) = 12 Then
                    locidEncerramento = fugExercicioEncerradoUG(CStr(Val(mskcdUG.Text)), "")
                End If

                'Locais que carrega a variável com o Valor es Nivel(1, 2, 3, 4, 5, 6, 7 ou 8)
                locValor = 1

                ' For one entry system, the library's global connection, database name and ODBC
                ' source are switched to the CP ones. This decides where the ConfiguracaoRelatorio
                ' query below reads from.
                If SISTEMA_ENTRADA = "IAcetil" Then
                    'String Conexão
                    SULibrary.modSULIB.glbDatabase = glbDatabaseCP
                    'Nome dos arquivos MDB que devem ser carregados
                    SULibrary.modSULIB.glbNomeDatabase = glbNomeDataBaseCP
                    'Nome das fontes ODBC Setadas no ambiente DATABASES. CUIDADO: SÃO DIFERENTES DOS ARQUIVOS MDB!!!
                    SULibrary.modSUSQL.glbDataBaseODBC = glbDataBaseCPODBC
                End If

                glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
                glbSQL &= "WHERE cdRelatorio = " & loccdRelatorio
                locIgnora = supCreateRecordset(glbSQL, CType(0, TipoRecordset), _
                                               SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, _
                                               snpConfiguracaoRelatorio)
                ' Failing to open the layout recordset ends the print before the button is
                ' disabled.
                If Not locIgnora Then Exit Sub

                ' If no layout row exists, the line-skip, comment, footer and margin variables
                ' keep whatever values they already had.
                If Not snpConfiguracaoRelatorio.EOF Then
                    'Carrega o intervalo de linhas para variável
                    locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                    'Comentários que serão impressos em cada relatório
                    locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                    ' Three separate comment lines are copied as stored, one per report comment
                    ' slot.
                    locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                    locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                    'Impressão ou não do rodapé
                    locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                    'Deslocamento da margem superior
                    locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                    'Deslocamento da margem esquerda
                    locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
                End If
                ' The layout recordset is closed right away, and only the copied values are used
                ' afterwards.
                snpConfiguracaoRelatorio.Close()

                ' The print button is disabled and the hourglass shown before the longer movement
                ' queries start.
                sbbButtonBar.ButtonEnabled("Imprime") = False

                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Expense totals are committed minus annulled per first- and second-level category
                ' over the month range. The join uses both expense code and unit, and first-level
                ' category 9 is left out.
                glbSQL = "SELECT Despesa.cdCategoriaNivel1 AS Nivel1, Despesa.cdCategoriaNivel2 AS Nivel2, "
                glbSQL &= " SUM(vlEmpenhado - vlAnulado) As vlDespesa "
                glbSQL &= " FROM Despesa, SaldoDespesa "
                glbSQL &= " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                ' The months go in as plain numbers, so a range of 1 to 3 becomes "between 1 And
                ' 3".
                glbSQL &= " And dtMesMovimento between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
                glbSQL &= " And Despesa.cdCategoriaNivel1 <> 9 "
                glbSQL &= " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
                ' In non-consolidated mode, inGrupoUnidadeGestora is appended right after IN, so
                ' it must already be a complete SQL list. Consolidated mode applies no unit
                ' filter.
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL &= " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                ' Grouping and ordering by both levels gives one sorted row per category pair.
                glbSQL &= " GROUP BY Despesa.cdCategoriaNivel1, cdCategoriaNivel2 "
                glbSQL &= " ORDER BY Despesa.cdCategoriaNivel1, cdCategoriaNivel2 "
                locIgnora = supCreateRecordset(glbSQL, CType(0, TipoRecordset), _
                                               glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, _
                                               snpDespesa)
                If Not locIgnora Then Exit Sub

                ' With revenue deductions in use, the first SELECT adds every deduction column to
                ' arrecadada. Each later UNION branch emits the matching deduction as a negative
                ' amount under its own fixed Nivel2 code.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    glbSQL = "SELECT Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2,"
                    glbSQL &= " (SUM(vlDedRenuncia) + SUM(vlDedRestituicao) +"

                    glbSQL &= " SUM(vlDedDescontoConcedido) + SUM(vlDedCompensacao)+ "
                    glbSQL &= " SUM(vlDedOutrasDeducoes) + SUM(vlDedFUNDEB) +"
                    glbSQL &= " SUM(vlDedRetificacao) + SUM(vlReceitaArrecadada)) As vlReceita"

                    glbSQL &= " FROM Receita, SaldoReceita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2"
                    'Deduções
                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedRenuncia <> 0, 582,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedRenuncia *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedRenuncia <> 0, 582,0)"
                    glbSQL &= " HAVING SUM(vlDedRenuncia) <> 0 "

                    ' The restitution branch follows the same tag, negate and HAVING pattern with
                    ' its own Nivel2 code.
                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedRestituicao <> 0, 584,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedRestituicao *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedRestituicao <> 0, 584,0)"
                    glbSQL &= " HAVING SUM(vlDedRestituicao) <> 0 "

                    ' The granted discount branch repeats that pattern under a separate code.
                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedDescontoConcedido <> 0, 586,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedDescontoConcedido *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedDescontoConcedido <> 0, 586,0)"
                    glbSQL &= " HAVING SUM(vlDedDescontoConcedido) <> 0 "

                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedCompensacao <> 0, 588,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedCompensacao *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    ' Unlike the other deduction branches, compensation rows count only when
                    ' Receita.idContaRedutora is 1.
                    glbSQL &= " AND Receita.idContaRedutora = 1"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedCompensacao <> 0, 588,0)"
                    glbSQL &= " HAVING SUM(vlDedCompensacao) <> 0 "

                    ' The other deductions branch uses the same pattern again, with its own code.
                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedOutrasDeducoes <> 0, 590,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedOutrasDeducoes *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedOutrasDeducoes <> 0, 590,0)"
                    glbSQL &= " HAVING SUM(vlDedOutrasDeducoes) <> 0 "

                    ' The retification branch also follows the pattern, and its rows sort after
                    ' the FUNDEB branch because the final ORDER BY sorts by code.
                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedRetificacao <> 0, 594,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedRetificacao *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedRetificacao <> 0, 594,0)"
                    glbSQL &= " HAVING SUM(vlDedRetificacao) <> 0 "

                    ' The FUNDEB deduction branch is the last one before the combined result is
                    ' sorted.
                    glbSQL &= " UNION SELECT Receita.cdCategoriaNivel1 AS Nivel1, IIF(vlDedFUNDEB <> 0, 592,0) AS Nivel2,"
                    glbSQL &= " SUM(vlDedFUNDEB *-1) AS vlReceita "
                    glbSQL &= " FROM SaldoReceita, Receita"
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & "  AND " & Val(mskdtMesFinal.Text)
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND SaldoReceita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, IIF(vlDedFUNDEB <> 0, 592,0)"
                    glbSQL &= " HAVING SUM(vlDedFUNDEB) <> 0 "
                    ' This ORDER BY uses the Nivel1 and Nivel2 aliases and sorts the combined
                    ' result of every branch.
                    glbSQL &= " ORDER BY Nivel1, Nivel2"
                Else
                    ' Without deductions, revenue is simply arrecadada summed per category pair,
                    ' filtered by month and unit like the expenses.
                    glbSQL = "SELECT Receita.cdCategoriaNivel1 AS Nivel1, Receita.cdCategoriaNivel2 AS Nivel2, "
                    glbSQL &= " SUM(vlReceitaArrecadada) As vlReceita "
                    glbSQL &= " FROM Receita, SaldoReceita "
                    glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                    glbSQL &= " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
                    glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL &= " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    glbSQL &= " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2 "
                    glbSQL &= " ORDER BY Receita.cdCategoriaNivel1,Receita.cdCategoriaNivel2 "
                End If

                ' Revenue is read from the same movement database and ODBC source as the expenses.
                locIgnora = supCreateRecordset(glbSQL, CType(0, TipoRecordset), _
                                               glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, _
                                               snpReceita)
                If Not locIgnora Then Exit Sub

                'Não dá prá apostar que existe despesa no exemplo abaixo:
                '   Quando é encerramento..
                '   Quando está no início de um novo exercício
                If Not snpDespesa.EOF Then locSnpDespesa = -1

                'Rotina de impressão
                ImprimeRelatorio()

                ' Both recordsets stay open through ImprimeRelatorio and are closed only after it
                ' returns, with the default pointer restored first.
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                snpReceita.Close()
                snpDespesa.Close()

                ' The form is cleared at the end of each print that reached this point.
                supLimpaForm(Me)

            End If

        End If

    End Sub

End Class
