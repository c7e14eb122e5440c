' Prints the Audesp disbursement schedule report for a chosen month range. The Imprime button-bar
' event does all of the work in order. It validates the month range and, depending on
' glbidUtilizaCronograma, the órgão, unidade and UG fields. It then writes a consultation log
' entry and loads the layout settings of report loccdRelatorio into form-level variables. Next it
' builds one of four SQL statements, selected by optOpcao, against the movement database. Finally
' it hands the open snpRelatorio recordset to ImprimeRelatorio and clears the form.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dados
Imports System.Runtime.Serialization.Formatters.Binary
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modMensagensGeral
Imports Torravo.CP.modVariaveisGlobais
Imports Torravo.CP.modFuncoesIRF

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Nothing runs unless both month fields pass supCampoPreenchido. Each failed validation shows
    ''' a message or simply exits before anything is logged or queried. Once the log entry succeeds,
    ''' the shared glbSQL string is rebuilt twice: first for the configuration lookup, then for the
    ''' report query.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Holds the leading institutional columns (órgão, unidade, departamento) that are
        ' prepended to the SELECT list. When the institutional classification is off, it stays
        ' blank.
        Dim locFonteRecurso As String

        locFonteRecurso = ""

        If supCampoPreenchido(mskdtMesInicial) AndAlso supCampoPreenchido(mskdtMesFinal) Then

            ' The órgão/unidade/UG checks apply only in the schedule modes beyond
            ' enuNaoUsaCronograma and enuUsaCronograma. In the two plain modes, the fields are not
            ' required here.
            If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma Then
                If supCampoPreenchido(mskCdOrgao) = False Then
                    Exit Sub
                End If
                ' A unidade is required only when the schedule is kept per órgão+unidade or per
                ' órgão+unidade+departamento.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    If supCampoPreenchido(mskCdUnidade) = False Then
                        Exit Sub
                    End If
                End If
                ' An empty UG field is filled with glbCdUgCriacao. That value is then used by the
                ' verification below and remains on the form.
                If mskcdUG.Text = "" Then
                    mskcdUG.Text = glbCdUgCriacao
                End If

                ' The UG lookup is skipped when the órgão is 99 or the UG is 9999. Otherwise the
                ' órgão/unidade/UG triple must be known to funVerificaUG.
                If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                    locExisteUG.Value = funVerificaUG(CInt(mskCdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text))
                    ' A blank result from funVerificaUG is treated as "not found". The user is
                    ' warned and focus goes back to the UG field before anything is logged.
                    If Trim$(locExisteUG.Value) = "" Then
                        supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If
                End If

            End If

            ' Months are compared as numbers through Val, so an initial month of 5 with a final
            ' month of 3 is rejected. Equal months are allowed and mean a single month.
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                supVoltaCampo(mskdtMesFinal)
                Exit Sub
            End If

            glbFuncao = (Me.Caption)
            ' Builds the log description. Months 3 and 5 give "Relatório: mês 3 a 5". Identical
            ' month texts give "Relatório: mês 3 " with only a trailing space.
            glbServico = ("Relatório: mês " & Val(mskdtMesInicial.Text)) & IIf(mskdtMesFinal.Text = mskdtMesInicial.Text, " ", " a " & Val(mskdtMesFinal.Text))

            ' The report is produced only when funIncluiLogConsulta returns True. On False the
            ' handler ends silently, with no message.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

                ' The hourglass set here is returned to the default pointer only after the report
                ' recordset has been opened and closed below.
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' Looks up the layout settings for this report and entry system. These are read
                ' from glbDatabaseCP, not from the movement database used for the report data.
                glbSQL = "SELECT * FROM PPAConfiguracaoRelatorio"
                glbSQL = glbSQL & " WHERE cdRelatorio = " & loccdRelatorio
                glbSQL = glbSQL & "   AND idSistemaEntrada = " & fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBasePAODBC, SULibrary.TipoRecordset.Somente_Abrir_Snapshot_ReadOnly, glbPlataforma, snpConfiguracaoRelatorio) = True Then

                    ' With no configuration row, the layout variables keep whatever values they
                    ' already held.
                    If snpConfiguracaoRelatorio.EOF = False Then
                        ' The layout values go into form-level variables rather than locals, so
                        ' they are still set when ImprimeRelatorio runs later in this handler.
                        locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                        locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                        locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                        locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                        ' An idRodape of 1 becomes "S"; any other value becomes "N".
                        locidImprimeRodape = IIf(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                        locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                        locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value

                    End If

                    snpConfiguracaoRelatorio.Close()

                    ' The application code field is replaced by its unmasked text through
                    ' supTiraMascara. The later "all applications" tests read this stripped text.
                    mskcdAplicacao.Text = supTiraMascara(mskcdAplicacao.Text, locContador)
                    ' A single space means no institutional columns. Trim turns it into an empty
                    ' string, so the SELECT gets no extra leading comma.
                    locFonteRecurso = " "

                    'Preparação do SQL (restição para o "select" e "group by")

                    If optOpcao(0).Value = True Or optOpcao(2).Value = True Then
                        ' For the Despesa-based options (0 and 2), the institutional columns come
                        ' from Despesa. Levels the current schedule mode does not use are emitted
                        ' as constant 0 columns, so the result always has cdOrgao, cdUnidade and
                        ' cdDepartamento. For example, in enuUsaCronogramaOrgaoUnidade mode this
                        ' yields "Despesa.cdOrgao, Despesa.cdUnidade, 0 As cdDepartamento".
                        If chkClassifInstitucional.Value = 1 Then
                            locFonteRecurso = " Despesa.cdOrgao, "
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                locFonteRecurso = locFonteRecurso & " Despesa.cdUnidade, "
                            Else
                                locFonteRecurso = locFonteRecurso & " 0 As cdUnidade, "
                            End If
                            ' The real department column is selected only in the
                            ' órgão+unidade+departamento mode and only when a non-zero department
                            ' was typed. Otherwise it is the constant 0.
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                locFonteRecurso = locFonteRecurso & " Despesa.cdDepartamento "
                            Else
                                locFonteRecurso = locFonteRecurso & " 0 As cdDepartamento "
                            End If
                        End If


                    ElseIf optOpcao(1).Value = True Or optOpcao(3).Value = True Then
                        ' Same column construction as for options 0 and 2, but for options 1 and
                        ' 3. These read from the DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO view instead
                        ' of Despesa.
                        If chkClassifInstitucional.Value = 1 Then
                            locFonteRecurso = " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, "
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                locFonteRecurso = locFonteRecurso & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade, "
                            Else
                                locFonteRecurso = locFonteRecurso & " 0 As cdUnidade, "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                locFonteRecurso = locFonteRecurso & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento "
                            Else
                                locFonteRecurso = locFonteRecurso & " 0 As cdDepartamento "
                            End If
                        End If
                    End If

                    ' Option 0 totals vlOrcado from Despesa joined to SaldoDespesa. It has no
                    ' month filter, so the chosen month range affects only the log text.
                    If optOpcao(0).Value = True Then '"Despesa"
                        ' A ", " separator is added only when the institutional prefix is
                        ' non-blank after Trim. This keeps the SELECT list valid whether or not
                        ' the prefix exists.
                        glbSQL = "SELECT " & Trim(locFonteRecurso) & IIf(Len(Trim(locFonteRecurso)) > 0, ", ", "")
                        glbSQL = glbSQL & " Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2 AS cdGrupo,"

                        ' The per-UG column is added in three places: the SELECT here, the GROUP
                        ' BY and the ORDER BY further down. All three must change together, or the
                        ' grouped query becomes invalid.
                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " Despesa.cdUnidadeGestora, "

                        glbSQL = glbSQL & " SUM(vlOrcado) AS vlFixado"

                        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                        ' Despesa and SaldoDespesa are matched on both cdDespesa and
                        ' cdUnidadeGestora, so a balance row from another UG with the same
                        ' cdDespesa does not join.
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                        ' When the UG group is not consolidated, the text of inGrupoUnidadeGestora
                        ' is appended directly after IN. It must therefore already be a complete
                        ' parenthesized list.
                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        ' locTodasFonteRecurso acts as the "all resource sources" value. Any other
                        ' typed value filters on that exact source code.
                        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                            glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                        End If

                        ' The decision to filter reads the application field, but the value
                        ' compared in SQL is glfIdCodigoAplicacao.
                        If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                            glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)

                        End If

                        ' Combo index 0 means all groups. Indexes 1 to 7 are used directly as
                        ' cdCategoriaNivel2, and index 8 is mapped to 9. For example, index 3
                        ' gives "= 3" and index 8 gives "= 9".
                        If cmbGrupoDespesa.ListIndex <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = "
                            glbSQL = glbSQL & IIf(cmbGrupoDespesa.ListIndex <> 8, CStr(cmbGrupoDespesa.ListIndex), 9)
                        End If

                        If chkClassifInstitucional.Value = 1 Then
                            ' An órgão of 99 or 0 adds no órgão filter. The unidade and
                            ' departamento fields follow the same rule below.
                            If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
                            End If

                            If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                            End If

                            ' The department filter is applied only in the
                            ' órgão+unidade+departamento schedule mode.
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                End If
                            End If

                        End If

                        ' Every non-aggregated SELECT column must appear in this GROUP BY. That is
                        ' why the institutional and UG columns are appended under conditions that
                        ' mirror the SELECT construction.
                        glbSQL = glbSQL & " GROUP BY Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2"

                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & ", Despesa.cdOrgao "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & ", Despesa.cdUnidade "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                ' The department column is written unqualified here. This relies
                                ' on cdDepartamento being unambiguous between Despesa and
                                ' SaldoDespesa.
                                glbSQL = glbSQL & ", cdDepartamento "
                            End If
                        End If

                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & ", Despesa.cdUnidadeGestora"

                        ' The ordering puts UG first, then órgão, unidade and departamento, then
                        ' source, application and group. Each optional fragment ends with a comma,
                        ' so the final fixed fragment must always be appended to close the list.
                        glbSQL = glbSQL & " ORDER BY "
                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " Despesa.cdUnidadeGestora, "
                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & " Despesa.cdOrgao, "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " cdUnidade, "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " cdDepartamento, "
                            End If
                        End If
                        glbSQL = glbSQL & " Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2"
                    ElseIf optOpcao(1).Value = True Then 'Despesa fixada
                        '"Saldos"
                        glbSQL = "SELECT " & Trim(locFonteRecurso) & IIf(Len(Trim(locFonteRecurso)) > 0, ", ", "")
                        ' Option 1 reads the schedule balances view and keeps dtMesCronograma as
                        ' dtMes. As a result, each source/application/group combination produces
                        ' one row per schedule month.
                        glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa AS cdGrupo,"

                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "

                        glbSQL = glbSQL & " dtMesCronograma AS dtMes,"
                        ' The fixed amount is the net debit minus credit. For example, debits of
                        ' 1000 and credits of 200 in the range give 800.
                        glbSQL = glbSQL & " SUM(vlDebito - vlCredito) AS vlFixado"

                        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil "

                        glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "

                        ' Rows are selected by movement month (dtMesMovimento) within the typed
                        ' range. They are then grouped by schedule month (dtMesCronograma).
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)

                        ' Only the account glfCdContaFixacaoInicial is summed. The join to
                        ' DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO further restricts rows to accounts
                        ' whose idTipoConta is 'A'.
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaFixacaoInicial

                        glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                        End If

                        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)

                        End If

                        If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & Val(glfIdCodigoAplicacao)

                        End If

                        If cmbGrupoDespesa.ListIndex <> 0 Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = "
                            ' Unlike options 0 and 2, the IIf result is not passed through CStr
                            ' here. String concatenation still converts it, so the produced SQL is
                            ' the same.
                            glbSQL = glbSQL & IIf(cmbGrupoDespesa.ListIndex <> 8, cmbGrupoDespesa.ListIndex, 9)
                        End If

                        If chkClassifInstitucional.Value = 1 Then

                            If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)

                            End If

                            If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)

                            End If

                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)


                                End If
                            End If

                        End If

                        ' dtMesCronograma must be in this GROUP BY because it is selected as
                        ' dtMes. Removing it would merge all months into one row.
                        glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma"


                        If chkPorUG.Value = 1 Then
                            glbSQL = glbSQL & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora"
                        End If


                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & ", cdUnidade "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & ", cdDepartamento "
                            End If
                        End If

                        glbSQL = glbSQL & " ORDER BY "
                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "
                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " cdUnidade, "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " cdDepartamento, "
                            End If
                        End If
                        ' The rows end ordered by schedule month, so each group's months come out
                        ' in ascending order.
                        glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa, dtMesCronograma"

                    ElseIf optOpcao(2).Value = True Then
                        '"Liquidado"
                        glbSQL = "SELECT " & Trim(locFonteRecurso) & IIf(Len(Trim(locFonteRecurso)) > 0, ", ", "")
                        ' Option 2 uses the same Despesa/SaldoDespesa totals of vlOrcado as option
                        ' 0. The only difference is the extra month filter on
                        ' SaldoDespesa.dtMesMovimento below.
                        glbSQL = glbSQL & " Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2 AS cdGrupo,"

                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " Despesa.cdUnidadeGestora, "

                        glbSQL = glbSQL & " SUM(vlOrcado) AS vlFixado"

                        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                        ' This month-range condition is the only part of option 2's WHERE clause
                        ' that is not also in option 0.
                        glbSQL = glbSQL & " AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)

                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                            glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                        End If

                        If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                            glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                        End If

                        If cmbGrupoDespesa.ListIndex <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = "
                            glbSQL = glbSQL & IIf(cmbGrupoDespesa.ListIndex <> 8, CStr(cmbGrupoDespesa.ListIndex), 9)
                        End If

                        If chkClassifInstitucional.Value = 1 Then
                            If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
                            End If

                            If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                            End If

                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                End If
                            End If

                        End If

                        ' The grouping and ordering below repeat the option 0 rules unchanged.
                        ' Edits to one option normally need the same edit in the other.
                        glbSQL = glbSQL & " GROUP BY Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2"

                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & ", Despesa.cdOrgao "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & ", Despesa.cdUnidade "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & ", cdDepartamento "
                            End If
                        End If

                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & ", Despesa.cdUnidadeGestora"

                        glbSQL = glbSQL & " ORDER BY "
                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " Despesa.cdUnidadeGestora, "
                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & " Despesa.cdOrgao, "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " cdUnidade, "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " cdDepartamento, "
                            End If
                        End If

                        glbSQL = glbSQL & " Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2"

                    ElseIf optOpcao(3).Value = True Then
                        '"Movimento Corrente e Disponível"

                        glbSQL = "SELECT " & Trim(locFonteRecurso) & IIf(Len(Trim(locFonteRecurso)) > 0, ", ", "")
                        ' Option 3 produces three totals per row from the same view in one pass.
                        ' It uses conditional sums evaluated by the database's IIF, not by Visual
                        ' Basic.
                        glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa AS cdGrupo,"

                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "

                        ' vlEmpenhado sums vlSaldo only for rows of account glfCdContaEmpenhado
                        ' whose movement month is within the range. Every other row contributes 0.
                        glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaEmpenhado
                        glbSQL = glbSQL & ",IIF(dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & ",(vlSaldo),0),0)) AS vlEmpenhado, "

                        ' vlReservado applies the same rule as vlEmpenhado, but to account
                        ' glfCdContaReservado.
                        glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaReservado
                        glbSQL = glbSQL & ",IIF(dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text) & ",(vlSaldo),0),0)) AS vlReservado, "

                        ' vlDisponivel has no lower month bound. It sums every row of
                        ' glfCdContaDisponivel whose schedule month is up to the final month, so
                        ' it is cumulative. For a range of 3 to 5, a schedule-month-2 row counts
                        ' here, while a movement-month-2 row is excluded from vlEmpenhado.
                        glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaDisponivel
                        glbSQL = glbSQL & ",IIF(dtMesCronograma <= " & Val(mskdtMesFinal.Text) & ",(vlSaldo),0),0)) AS vlDisponivel "


                        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil "
                        glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "

                        ' The WHERE clause does not restrict the account code. Rows of other 'A'
                        ' type accounts still form groups, and all three of their sums come out as
                        ' 0.
                        glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                        End If

                        If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                        End If

                        If cmbGrupoDespesa.ListIndex <> 0 Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = "
                            glbSQL = glbSQL & IIf(cmbGrupoDespesa.ListIndex <> 8, cmbGrupoDespesa.ListIndex, 9)

                        End If

                        If chkClassifInstitucional.Value = 1 Then

                            If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                            End If

                            If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                            End If

                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                End If
                            End If

                        End If

                        ' There is no month column in option 3's grouping, so the range is
                        ' summarised in a single row per combination.
                        glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa"

                        If chkPorUG.Value = 1 Then
                            glbSQL = glbSQL & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora"
                        End If


                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & ", cdUnidade "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & ", cdDepartamento "
                            End If
                        End If

                        glbSQL = glbSQL & " ORDER BY "
                        If chkPorUG.Value = 1 Then glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "
                        If chkClassifInstitucional.Value = 1 Then
                            glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, "
                            If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " cdUnidade, "
                            End If
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " cdDepartamento, "
                            End If
                        End If
                        glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa"

                    End If

                    ' The report query runs against the movement database, glbDatabaseMvto. If the
                    ' recordset cannot be opened, the pointer and the form are left as they are.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Somente_Abrir_Snapshot_ReadOnly, glbPlataforma, snpRelatorio) = True Then

                        ' An empty result only shows a message. Otherwise ImprimeRelatorio runs
                        ' while snpRelatorio is still open, so the Close call must stay after it.
                        If snpRelatorio.EOF Then
                            supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
                        Else
                            ImprimeRelatorio()
                        End If
                        snpRelatorio.Close()

                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                        ' The form is cleared after both an empty result and a printed report.
                        Call supLimpaForm(Me)

                    End If

                End If

            End If

        End If

    End Sub
End Class
