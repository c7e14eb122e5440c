' Generates the accounting-integration movement for a period and writes it out in one of three
' ways. It validates the dates, the calculation type and the organogram of the chosen integration
' type, then builds the employee selection. Next it builds work tables of financial-sheet entries
' and a movement table, sorts and totals them, and updates the process control per employee inside
' one transaction. Finally it integrates directly with the accounting database, writes a text file
' for it, or writes a layout-formatted file with headers and trailers per break group. Successive
' queries reuse the shared glbSQL and glbSnapShot, so each snapshot is closed before the next
' supCreateRecordset call. The labels Refaz, Recria, Sai, Sai_Rotina and Err let the flow
' regenerate, reuse, clean up or abort.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modCONTABIL
Imports Torravo.GP.modSELECAO
Imports System.Windows.Forms

Partial Public Class clrIntegracaoContabil
	Inherits SULibrary.SUControlador
	
	
''' <summary>
''' Runs the whole generation when the toolbar save is pressed. The Refaz label regenerates the
''' movement table, and the Recria label reads an existing one. Either path can send control back to
''' Refaz when the table is missing or its classification no longer matches.
''' </summary>
Public Sub sbbButtonBar_Grava()

' 1-based start of the "Local Contábil" segment inside a lotação code. It is the length of the
' unmasked masks of the levels before it, plus one. For example, two earlier levels that unmask to
' 2 and 3 characters give 6.
Dim locPosIni As Short
Dim snpClassificacao As DAORecordset
Dim locCriticaInicial As Short
' Progress-bar percentages. In the employee loop locIncremento is the step per employee, for
' example 100 / 250 employees = 0.4, and locContador accumulates it.
Dim locContador, locIncremento As Double
Dim locTamanhoLocalContabil As Short
Dim locFiltroLocalContabil As String = ""
' -1 means generate the movement. 0 means the user declined generation, so the flow jumps to
' Recria and reuses the movement table already on disk.
Dim locContinuar As Short
Dim LocFormatoOrganograma As String
Dim Qualquer() As Object

        glfTemRetificacao = False
        'Verifica fechamento do mes
        If Format6(mskdtAte.FormattedText, "yyyy/mm/dd") < Format6(mskdtDe.FormattedText, "yyyy/mm/dd") Then
            supSMsgBox("Data Até menor que Data De.", vbExclamation + vbOKOnly)
            Call supVoltaCampo(mskdtAte)
            Exit Sub
        Else
            ' Blocks the run only when all three conditions hold: no closed total calculation
            ' exists, the start or end month is the reference month glbDtRef (stored as day 01 of
            ' that month), and the chosen calculation type is "Folha Mensal".
            If Not VerificaCalculoFechado(0, 9) And ((glbDtRef = "01/" & Format6(mskdtDe.FormattedText, "MM/YYYY") Or glbDtRef = "01/" & Format6(mskdtAte.FormattedText, "MM/YYYY"))) And cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal") Then
                supSMsgBox("Não existe Cálculo Total Fechado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If

        ' Organogram codes above 100 use a break structure (Nivel rows with cdOrganogramaQuebra,
        ' and the TMPSELECAOMATRICULAQUEBRA join below). Codes below 100 use
        ' Lotacao.cdLocalContabil directly. A code of exactly 100 skips this block and the
        ' Variavel cleanup, yet still takes the Lotacao join in the employee query.
        LocCdOrganogramaContabil = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", ""))
        If LocCdOrganogramaContabil > 100 Then
            glbSQL = "Select * from Nivel"
            glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
            glbSQL = glbSQL & "   and cdOrganogramaQuebra > 0"
            glbSQL = glbSQL & " order by cdOrganogramaQuebra desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                GoTo sbbButtonBar_Grava_Err
            End If
            ' The first query is sorted descending, so its first row has the highest
            ' cdOrganogramaQuebra. That row's cdNivelQuebra picks which break levels count, and
            ' "0" stays when there is no such row.
            glbParametro = "0"
            If Not glbSnapShot.EOF Then
                glbParametro = glbSnapShot("cdNivelQuebra").Value
            End If
            glbSnapShot.Close()
            
            glbSQL = "Select * from Nivel"
            glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
            ' Levels with cdNivelQuebra 0 are common to every break and are always kept. The
            ' chosen break adds its own levels.
            If Val(glbParametro) > 0 Then
                glbSQL = glbSQL & "   and (cdNivelQuebra = 0 or cdNivelQuebra = " & Val(glbParametro) & ")"
            End If
            glbSQL = glbSQL & " order by cdNivel "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                GoTo sbbButtonBar_Grava_Err
            End If
            glbParametro = ""
            ' Walks the levels in cdNivel order, appending each unmasked mask until the "Local
            ' Contábil" level is found, so locPosIni is the offset of that segment.
            Do While Not glbSnapShot.EOF
                If glbSnapShot("dsNivel").Value = "Local Contábil" Then
                    locPosIni = Len6(glbParametro) + 1
                    Exit Do
                Else
                    glbParametro = glbParametro & supTiraMascara(glbSnapShot("dsMascara").Value, glbItemSelect)
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            ' locPosIni stays 0 when the loop ends without finding the "Local Contábil" level.
            If locPosIni = 0 Then
                supSMsgBox("Local Contábil deve estar no Organograma Contábil.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If

        'Verifica se todos os dados forram preenchidos
        If Not supCampoPreenchido(mskdtDe) Then Exit Sub
        If Not supCampoPreenchido(mskdtAte) Then Exit Sub
        If Not supCampoPreenchido(cboTipoCalculo) Then Exit Sub
        ' Index 0 is the layout-formatted file and needs both a file name and a format code. The
        ' other indexes only need a non-blank file name.
        If cboTipoIntegracao.ListIndex = 0 Then
            If Not supCampoPreenchido(txtNmArquivo) Then Exit Sub
            If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
        End If

        If cboTipoIntegracao.ListIndex > 0 Then
            If Trim(txtNmArquivo.Text) = "" Then
                supSMsgBox("Arquivo inválido.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If
        End If


        ' Confirms that the organogram configured on the integration type exists before any work
        ' tables are built.
        glbSQL = "select * from Organograma where CdOrganograma = " & LocCdOrganogramaContabil
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supSMsgBox("Erro na Leitura Organograma.", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            supSMsgBox("Organograma Contábil do Tipo de Integração não encontrado.", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Total de Filial e Total Geral tem que Selecionar com Totalização zero
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = 0 Then
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelOrganograma Then
                dadosSelecaoFuncionario.nrNivelTotalizacao = dadosSelecaoFuncionario.nrNivelOrganograma
            End If
        End If
        LocInTotalFilial = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "inTotalFilial", ""))
        locContinuar = -1
        ' Clears the criticism list so the UBound check after VerificaCriticas only sees this
        ' run's findings.
        ReDim LocTabCriticas(0)
        ' The Folha checkbox writes to MovimentoContabilidade. Otherwise the provision table
        ' MovimentoContabilidadeProv is used.
        If chkFolha.Value = vbChecked Then
            LocNomeTabela = "MovimentoContabilidade"
        Else
            LocNomeTabela = "MovimentoContabilidadeProv"
        End If

        If supAmbienteDesktop Then
            pnlCriticas.Caption = "Aguarde... Selecionando Movimento"
            pnlCriticas.Refresh()
            pnlCriticas.Visible = True
        End If

        ' Assumed OK until VerificaCriticas or later steps clear it. It also gates the final
        ' report.
        LocIntOk = -1   'Processo de Integração
        ' Answering No does not exit. It sets locContinuar to 0 so the flow later reads the
        ' existing movement instead of generating one.
        If supFMsgBox("Gera movimento de Integração Contábil." & vbCr & vbCr & "Confirma a geração?", vbQuestion + vbYesNo, 0) = vbNo Then
            locContinuar = 0
        End If

        If locContinuar Then
            ' Answering No turns the initial critiques on. They run only for calculation type 9.
            If supFMsgBox("Ignorar as críticas iniciais? Este processo pode levar alguns minutos.", vbQuestion + vbYesNo, 0) = vbNo Then
                locCriticaInicial = -1
            End If
        End If
        DoEvents6()

        'Elimina Tabela de Local Contabil
        Dim locCdTipoIntegracaoTabela As String = Trim(mskcdtipointegracao.Text)
        ' The code is put into the table name Variavel<code>, so it must be non-blank and digits
        ' only. The Like pattern rejects any non-digit character.
        If LocCdOrganogramaContabil < 100 AndAlso locCdTipoIntegracaoTabela <> "" AndAlso Not (locCdTipoIntegracaoTabela Like "*[!0-9]*") Then
            glbSQL = "DELETE * from Variavel" & locCdTipoIntegracaoTabela
            glbSQL = glbSQL & " where cdLocalContabil > 0"
            ' When the integration type totals by branch ("-1"), only branch-0 rows are removed.
            ' Otherwise rows of any branch whose local contábil has no Lotacao in this organogram
            ' are deleted.
            If BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "inTotalFilial", "") = "-1" Then
                glbSQL = glbSQL & " and cdFilial = 0"
            End If
            glbSQL = glbSQL & " and not exists(Select * from Lotacao"
            glbSQL = glbSQL & " where cdOrganograma = " & LocCdOrganogramaContabil
            glbSQL = glbSQL & " and Lotacao.cdLocalContabil = Variavel" & locCdTipoIntegracaoTabela & ".cdLocalContabil)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            End If
        End If


        ' Gera Work de Funcionarios
        locTabelaWorkSele = "Funcionario"
        ' A separate employee work table is needed when the selection end month differs from the
        ' reference month, or when the cedência or function options are on. Its name is built from
        ' the current timer value.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWorkSele = "Work1" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(locTabelaWorkSele, dadosSelecaoFuncionario, False, False, False)
        End If
        ' Seleciona Funcionarios
        glbSQL = "Select cdMatricula, sqContrato, Funcionario.cdLocal, cdLocalContabil, cdFilial, cdTipoCargoEmprego from Funcionario, "
        If LocCdOrganogramaContabil > 100 Then
            glbSQL = glbSQL & " Lotacao, TMPSELECAOMATRICULAQUEBRA "
        Else
            glbSQL = glbSQL & " Lotacao "
        End If
        If LocCdOrganogramaContabil > 100 Then
            glbSQL = glbSQL & " where cdMatriculaTMP = cdMatricula"
            glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
            glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            glbSQL = glbSQL & " and Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " where Lotacao.cdOrganograma = " & LocCdOrganogramaContabil
            glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.cdLocal"
        End If

        ' Fills the per-user temporary break table (filtered by cdUsuario and nrUsuario in the
        ' query above) before that query runs.
        If LocCdOrganogramaContabil > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWorkSele, LocCdOrganogramaContabil, dadosSelecaoFuncionario, False)
        End If
        ' Appends the selection criteria. When a work table is in use, the substitution call
        ' rewrites the SQL to read from it instead of Funcionario.
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        If locTabelaWorkSele <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkSele, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, GlbSnpFuncionario) Then
            Exit Sub
        End If
        ' Reopened as a snapshot so the later MoveLast/RecordCount and the update loop work on a
        ' fixed set.
        GlbSnpFuncionario = GlbSnpFuncionario.OpenRecordset(, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
        'Seleciona Tipo de Obrigação da Empresa
        glbSQL = "Select * from TipoClassificacaoContabil"
        glbSQL = glbSQL & " where inObrigacaoEmpresa = 'S'"
        glbSQL = glbSQL & " and cdTipoIntegracao =" & Val(mskcdtipointegracao.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            GoTo sbbButtonBar_Grava_Err
        Else
            ' Two-dimensional array with rows 1 to 4 per obligation type: code, description,
            ' credit counter and debit counter. Column 0 is left empty, and each new type is
            ' appended as a new column.
            ReDim Preserve LoccdTipoObrigacao(4, 0)
            Do While Not snpWork.EOF
                ReDim Preserve LoccdTipoObrigacao(4, UBound6(LoccdTipoObrigacao, 2) + 1)
                LoccdTipoObrigacao(1, UBound6(LoccdTipoObrigacao, 2)) = snpWork("CdTipoClassificacao").Value
                LoccdTipoObrigacao(2, UBound6(LoccdTipoObrigacao, 2)) = snpWork("dsTipoClassificacao").Value
                LoccdTipoObrigacao(3, UBound6(LoccdTipoObrigacao, 2)) = "0"  'Contador de Natureza de Credito
                LoccdTipoObrigacao(4, UBound6(LoccdTipoObrigacao, 2)) = "0"  'Contador de Natureza de Debito
                snpWork.MoveNext()
            Loop
            snpWork.Close()
        End If

        If locContinuar Then

            ' Critiques run only for calculation type 9 and only when the user asked for them. A
            ' cleared LocIntOk restores the cursor and panel, then stops.
            If locTpCalculo = 9 Then
                If locCriticaInicial Then
                    VerificaCriticas()
                End If
                If Not LocIntOk Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If supAmbienteDesktop Then
                        pnlCriticas.Visible = False
                    End If
                    Exit Sub
                End If
            End If
            ' Any criticism recorded in LocTabCriticas ends the run here.
            If UBound6(LocTabCriticas, 1) > 0 Then
                Exit Sub
            End If
            LocIntOk = -1   'Inicializa processo como OK
            ' Integration level of the type, read fresh after the critiques.
            LocNrNivelIntegracao = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "NrNivelIntegracao", ""))
            ' Direct integration (index 2) needs both the start and end months open in the
            ' accounting database. A -1 result from the month check aborts with the panels hidden.
            If cboTipoIntegracao.ListIndex = 2 Then
                'Verifica fechamento do mes de integração
                If funIntVerMesFechado("GPcetil", Month(mskdtDe.FormattedText), Year(mskdtDe.FormattedText)) = -1 Then
                    supSMsgBox("Banco de Dados da Contabilidade não está preparado para Receber Lançamentos.", vbExclamation + vbOKOnly)
                    If supAmbienteDesktop Then
                        pnlCriticas.Visible = False
                        pnlPercentual.Visible = False
                    End If
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If funIntVerMesFechado("GPcetil", Month(mskdtAte.FormattedText), Year(mskdtAte.FormattedText)) = -1 Then
                    supSMsgBox("Banco de Dados da Contabilidade não está preparado para Receber Lançamentos.", vbExclamation + vbOKOnly)
                    If supAmbienteDesktop Then
                        pnlCriticas.Visible = False
                        pnlPercentual.Visible = False
                    End If
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            If supAmbienteDesktop Then
                pnlPercentual.FloodPercent = 0
            End If

            ' For a normal (non-reversal) movement, looks for a control record of this process
            ' type for the same calculation type in the period. Dates are sent as #mm/dd/yyyy#
            ' literals. Confirming the reprocess deletes the old control rows first.
            If optNormal.Value = True Then
                'Verifica se existe integração contabil já efetuada
                glbSQL = "SELECT * FROM controleProcesso"
                glbSQL = glbSQL & " WHERE dtCompetencia BETWEEN #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND   #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND   tpCalculo =" & locTpCalculo
                glbSQL = glbSQL & " AND   cdTipoProcesso = 5"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
                If Not snpWork.EOF Then
                    If supFMsgBox("Já existe Integração Contábil." & vbCr & vbCr & "Confirma o reprocesso?", vbQuestion + vbYesNo, 0) = vbYes Then
                        DoEvents6()
                        EliminaControleProcesso()             'Deleta controle Processo
                    Else
                        DoEvents6()
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        If supAmbienteDesktop Then
                            pnlCriticas.Visible = False
                            pnlPercentual.Visible = False
                        End If
                        snpWork.Close()
                        Exit Sub
                    End If
                End If
                snpWork.Close()
            End If
        End If

        DoEvents6()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supAmbienteDesktop Then
            pnlCriticas.Caption = "Selecionando Verbas Ficha Financeira"
        End If

        ' Length of the lotação code up to the integration level and the organogram mask. The
        ' TMP/work2/Work3 table names are made unique with the timer value.
        locTamanhoLocalContabil = Len6(Monta_Lotacao(LocCdOrganogramaContabil, locNivelInteg))
        LocFormatoOrganograma = BuscaDescricao("Organograma", LocCdOrganogramaContabil, "cdOrganograma", "dsMascara", "")
        LocNomeTabelaWork = "TMP" & Format6(Timer6(), "000000")

        locTabelaWork = "work2" & Format6(Timer6(), "000000")
        LocTabelaVariavelWork = "Work3" & Format6(Timer6(), "000000")
        If supAmbienteDesktop Then
            pnlCriticas.Caption = "Aguarde... Atualizando Contas Retenção"
            pnlCriticas.Refresh()
        End If

        ' Cria tabela de descontos e contas contabeis
        Call GeraTabelaContasContabeis_Contabil(LocTabelaVariavelWork, LocUsaCopias, mskcdtipointegracao.Text, "")

        If glbRelatorioCancelado Then
            GoTo sbbButtonBar_Grava_Sai_Rotina
        End If
        ' Break-field arrays are rebuilt on every run. Only the formatted layout (index 0) fills
        ' ArrayQuebraCampo.
        ReDim ArrayQuebraCampo(0)
        ReDim Qualquer(0)

        'Cria arrays de acumulo, baseado no tipo de quebra
        If cboTipoIntegracao.ListIndex = 0 Then
            Call VerificaCamposQuebraRegistro()
        End If

        If locContinuar = 0 Then
            GoTo sbbButtonBar_Grava_Recria
        End If

' Entered on the normal path, and again when Recria finds no movement table or ClassificaArray
' reports changed parameters.
sbbButtonBar_Grava_Refaz:
        DoEvents6()
        If supAmbienteDesktop Then
            pnlCriticas.Caption = "Gerando Arquivo de Trabalho"
            pnlCriticas.Refresh()
        End If

        ' Order matters. The movement table is created first, then the financial-sheet work table
        ' is filled from the selection, and later ProcessaFichaFinanceira turns it into movement
        ' rows.
        Call CriaTabelaTemp_Contabil(LocNomeTabela)
        LocCdIndicadorContabil = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdIndicadorContabil", ""))
        Call CriaFichaTrabalho(locTabelaWork, locTabelaWorkSele, Val(mskcdtipointegracao.Text), locTpCalculo, cboSqCalculo.Text, mskdtDe.FormattedText, mskdtAte.FormattedText, optDtCompetencia.Value, chkFolha.Value, LocCdOrganogramaContabil, dadosSelecaoFuncionario)
        If chkProvisao.Value = vbChecked Then
            ' Não verifica Contas Zeradas porque é provisao
            ' e as contas zeradas são contas de patrimonio
            ' que nao sao provisionadas
            GravaProvisao()
        Else
            ' For non-provision runs, a -1 result from the zero-account check means the run
            ' continues only after a cancel check and an explicit confirmation.
            If ContasZeradasIC(locTabelaWork, mskcdtipointegracao.Text, locTpCalculo, optDtCompetencia.Value, mskdtDe.FormattedText, mskdtAte.FormattedText, cboSqCalculo.Text) = -1 Then
                If glbRelatorioCancelado Then
                    GoTo sbbButtonBar_Grava_Sai_Rotina
                End If
                If supFMsgBox("Continua processo de Integração Contábil. Confirma a geração?", vbQuestion + vbYesNo, 0) <> vbYes Then
                    GoTo sbbButtonBar_Grava_Sai_Rotina
                End If
            End If
        End If

        DoEvents6()
        If supAmbienteDesktop Then
            pnlCriticas.Caption = "Gerando Lançamentos"
            pnlCriticas.Refresh()
        End If
        'Cria filtragem por local contabil
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = 0 Then
            If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
                For LocI = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    'Filtro por Lotacao 
                    If dadosSelecaoFuncionario.SelecaoLotacao(LocI) <> "" Then
                        glbSQL = "Select * from Lotacao"
                        glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
                        ' Single quotes in the selected lotação are doubled, and the trailing *
                        ' makes the match a prefix match on cdLotacao.
                        glbSQL = glbSQL & "   and cdLotacao like '" & Replace(dadosSelecaoFuncionario.SelecaoLotacao(LocI), "'", "''") & "*'"
                        If LocCdOrganogramaContabil < 100 Then
                            glbSQL = glbSQL & "   and cdLocalContabil > 0"
                        End If
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            GoTo sbbButtonBar_Grava_Err
                        Else
                            Do While Not glbSnapShot.EOF
                                If LocCdOrganogramaContabil < 100 Then
                                    locFiltroLocalContabil = locFiltroLocalContabil & glbSnapShot("cdLocalContabil").Value & ","
                                Else
                                    If InStr(locFiltroLocalContabil, Mid(glbSnapShot("cdLotacao").Value, locPosIni, 6)) = 0 Then
                                        locFiltroLocalContabil = locFiltroLocalContabil & Mid(glbSnapShot("cdLotacao").Value, locPosIni, 6) & ","
                                    End If
                                End If
                                glbSnapShot.MoveNext()
                            Loop
                            glbSnapShot.Close()
                        End If
                    End If
                Next LocI
                locFiltroLocalContabil = locFiltroLocalContabil & "0"
            End If
        End If

        ' The organogram mask is read here because ProcessaFichaFinanceira takes it as an
        ' argument. The snapshot is closed right after the call.
        glbSQL = "select * from Organograma where CdOrganograma = " & LocCdOrganogramaContabil
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpClassificacao) Then
            supSMsgBox("Erro na Leitura Organograma.", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        Call ProcessaFichaFinanceira(locTabelaWork, LocTabelaVariavelWork, LocNomeTabela, LocCdOrganogramaContabil, mskcdtipointegracao.Text, optDtCompetencia.Value, mskdtDe.FormattedText, mskdtAte.FormattedText, cboSqCalculo.Text, locTpCalculo, LocInTotalFilial, locTamanhoLocalContabil, snpClassificacao("dsMascara").Value, True)
        snpClassificacao.Close()

        If glbRelatorioCancelado Then
            GoTo sbbButtonBar_Grava_Sai
        End If

        If supAmbienteDesktop Then
            pnlPercentual.Visible = True
            pnlPercentual.FloodPercent = 0
        End If
        ' Resets the progress step before the movement is read back.
        locIncremento = 0

        If glbRelatorioCancelado Then
            GoTo sbbButtonBar_Grava_Sai
        End If
' Reached directly when generation was declined. Option 128 makes supCreateRecordset return an
' error code as text, which is tested below.
sbbButtonBar_Grava_Recria:
        glbSQL = "Select * from " & LocNomeTabela
        glbParametro = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpMovimentoContabilidade)

        If glbParametro = "3078" Then 'Tabela nao existe
            ' When the table is missing, the user may go back and generate it, or leave without
            ' cleanup.
            If supFMsgBox("Não existe Movimento de Integração Contábil." & vbCr & vbCr & "Confirma a geração?", vbQuestion + vbYesNo, 0) = vbYes Then
                GoTo sbbButtonBar_Grava_Refaz
            Else
                GoTo sbbButtonBar_Grava_Sai_Rotina
            End If
        End If

        ' Length of the lotação code at the totalization level, used by the totalization that
        ' follows.
        locTamanhoMascaraAux = Len6(Monta_Lotacao(LocCdOrganogramaContabil, dadosSelecaoFuncionario.nrNivelTotalizacao))

        ' Sorts the movement. When it fails, the user is told and the movement is regenerated
        ' through Refaz.
        If Not ClassificaArray() Then                              'Ordena arquivo naturalmente
            supSMsgBox("A parametrização do Arquivo Contábil foi alterada. A geração do movimento deve ser executada.", vbExclamation + vbOKOnly)
            GoTo sbbButtonBar_Grava_Refaz
        End If

        Call TotalizaValor()

        'Faz Gravacao  
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' One transaction wraps AtualizaProcesso for every selected employee. It is committed only
        ' after the loop.
        supBeginTrans()
        locIncremento = 0
        locContador = 0
        If supAmbienteDesktop Then
            pnlCriticas.Caption = "Atualizando Processo Integração Contábil"
            pnlCriticas.Refresh()
        End If

        ' With a DAO snapshot, MoveLast is needed before RecordCount reflects every row. MoveFirst
        ' then rewinds for the loop.
        If Not GlbSnpFuncionario.EOF Then
            GlbSnpFuncionario.MoveLast(0)
            GlbSnpFuncionario.MoveFirst()
        End If
        If GlbSnpFuncionario.RecordCount > 0 Then
            locIncremento = 100 / GlbSnpFuncionario.RecordCount
            If supAmbienteDesktop Then
                pnlPercentual.FloodPercent = (locIncremento)
            End If
            GlbSnpFuncionario.MoveFirst()
        End If
        If supAmbienteDesktop Then
            pnlPercentual.FloodPercent = 0
            pnlPercentual.Visible = True
        End If
        Do While Not GlbSnpFuncionario.EOF
            AtualizaProcesso()
            locContador = locContador + locIncremento
            If supAmbienteDesktop Then
                ' The bar only moves forward. The accumulated percentage is applied when it
                ' reaches or passes the current value.
                If locContador >= pnlPercentual.FloodPercent Then
                    pnlPercentual.FloodPercent = (locContador)
                End If
            End If
            GlbSnpFuncionario.MoveNext()
        Loop

        supCommitTrans()
        locIncremento = 0
        ' For the output phase, locContador becomes the step per movement record, for example 100
        ' / 200 records = 0.5. locIncremento accumulates it.
        If snpMovimentoContabilidade.RecordCount > 0 Then
            locContador = 100 / snpMovimentoContabilidade.RecordCount
            If supAmbienteDesktop Then
                pnlPercentual.FloodPercent = (locIncremento)
            End If
        End If


        ' Index 2 writes directly to the accounting system and index 1 writes a file for it. Any
        ' other index produces the layout-formatted file.
        If cboTipoIntegracao.ListIndex = 2 Then 'Grava conforme programa CPCB010
            If supAmbienteDesktop Then
                pnlCriticas.Caption = "Integrando com CPcetil"
            End If
            IntegracaoGPCP("R")
        ElseIf cboTipoIntegracao.ListIndex = 1 Then
            If supAmbienteDesktop Then
                pnlCriticas.Caption = "Gerando arquivo para CPcetil"
            End If
            ' IntegracaoGPCP in "A" mode writes to file number 1, the same number the formatted
            ' path prints to.
            FileOpen6(1, Trim(txtNmArquivo.Text), OpenMode.Output)
            Call IntegracaoGPCP("A")
            FileClose6(1)
        Else
            'Cria arquivo de saida
            glfTemRetificacao = False

            If supAmbienteDesktop Then
                pnlCriticas.Caption = "Gerando arquivo"
            End If
            ' Starts as the total movement count. Header and trailer builders read it, and at the
            ' end it is overwritten per break group.
            locTotalLancamentos = snpMovimentoContabilidade.RecordCount
            ' Loads the detail-record layout (cdTipoRegistro 2), ordered by line and column.
            ' Without it no file can be built.
            glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao"
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)
            glbSQL = glbSQL & " and cdTipoRegistro = 2 "
            glbSQL = glbSQL & " ORDER BY nrLinha, nrColuna"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFormatacaoArquivo) Then
                Exit Sub
            End If
            If snpFormatacaoArquivo.EOF Then
                supSMsgBox("Registro Detalhe não cadastrado.", vbExclamation + vbOKOnly)
                snpFormatacaoArquivo.Close()
                snpFicha.Close()
                Call supLimpaForm(MyBase.Form)
                Call supVoltaCampo(mskdtDe)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            'Grava os campos fixos no array de quebra de campo
            LocContadorInt = 0
            For LocI = 1 To UBound6(ArrayQuebraCampo, 1)
                If ArrayQuebraCampo(LocI).campo1 <> "" Then
                    ArrayQuebraCampo(LocI).campo2 = snpMovimentoContabilidade(ArrayQuebraCampo(LocI).campo1).Value
                End If
            Next LocI

            ' With no break fields, a single header is written before all details. Otherwise
            ' headers are written per group.
            If UBound6(ArrayQuebraCampo, 1) = 0 Then
                MontaLinhaHeader()
            End If
            Do While Not snpMovimentoContabilidade.EOF
                ' Handles a break change before the current record is added. The last slot of
                ' locTotalQuebraCampo accumulates the value and count of the innermost group.
                Call Analisar_Quebra_De_Campo()
                'Registro detalhe
                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(1) = locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(1) + snpMovimentoContabilidade("vlLotacao").Value
                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).reglidos = locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).reglidos + 1
                MontaLinhaDetalhe()
                locIncremento = locIncremento + locContador
                If supAmbienteDesktop Then
                    pnlPercentual.FloodPercent = (locIncremento)
                End If
                snpMovimentoContabilidade.MoveNext()
                ' After the last record, each break level is closed from innermost to level 0.
                ' MovePrevious puts the cursor back on the last record so the header and trailer
                ' read its fields. MoveNext returns it to EOF. Levels with a total of zero or less
                ' get no header or trailer, but are still rolled up by SomaQuebraCampo.
                If snpMovimentoContabilidade.EOF Then
                    For LocI = UBound6(ArrayQuebraCampo, 1) To 0 Step -1
                        If ArrayQuebraCampo(LocI).campo1 <> "" Then
                            If locTotalQuebraCampo(LocI).Valor(1) > 0 Then
                                locValorTotal = locTotalQuebraCampo(LocI).Valor(1)
                                locTotalLancamentos = locTotalQuebraCampo(LocI).reglidos 'qtde de registros
                                'Voltar para a ultima linha processada
                                snpMovimentoContabilidade.MovePrevious()
                                MontaLinhaHeader()
                                MontaLinhaTrailer()
                                'Avançar para a proxima leitura
                                snpMovimentoContabilidade.MoveNext()
                            End If
                            SomaQuebraCampo(LocI)
                        End If
                    Next LocI
                End If
            Loop
            snpFormatacaoArquivo.Close()

            'Ordena arquivo
            glbSQL = "select * from " & LocNomeTabelaWork
            If UBound6(ArrayQuebraCampo, 1) > 0 Then
                glbSQL = glbSQL & " order by "
                For i = 1 To UBound6(ArrayQuebraCampo, 1)
                    glbSQL = glbSQL & ArrayQuebraCampo(i).campo1 & ","
                Next i
            End If
            glbSQL = glbSQL & " cdTipoRegistro"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If
            Do While Not glbSnapShot.EOF
                FilePrintLine6(1, glbSnapShot("dsConteudo").Value)
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            ' Records the parameters of this generation in the update log before the file is
            ' closed.
            supLogAtualizacao(sbbButtonBar.Menu, "INC INTEGRACAOCONTABIL-Tipo:" & cboTipoIntegracao.Text & ";" & "Movimento:" & If(optNormal.Value, "Normal", "Estorno") & ";" & "tpCalculo:" & cboTipoCalculo.Text & ";" & "cdFormato:" & mskCdFormatacao.Text & ";" & "DataDe:" & mskdtDe.FormattedText & "DataAte:" & mskdtAte.FormattedText)
            FileClose6(1)
        End If

' Cleanup shared by successful and cancelled runs. Temporary tables are dropped, and work tables
' are deleted only when their name contains "Work", so the Funcionario base table is never
' removed.
sbbButtonBar_Grava_Sai:
        Call DestroiTabelaTemp()
        If locContinuar Then
            GlbSnpFuncionario.Close()
        End If
        If InStr(locTabelaWorkSele, "Work") > 0 Then
            Call subTabWorkFuncionarioDelecao(locTabelaWorkSele)
        End If
        If InStr(LocTabelaVariavelWork, "Work") > 0 Then
            Call subTabWorkFuncionarioDelecao(LocTabelaVariavelWork)
        End If

        ' The integration report prints only when the process stayed OK and the user did not
        ' cancel.
        If LocIntOk And Not glbRelatorioCancelado Then
            Call ImprimeRelatorio()
        End If
        ' Ignores errors so that closing a movement recordset that was never opened does not
        ' interrupt the exit.
        On Error Resume Next
        snpMovimentoContabilidade.Close()

' Hides the progress panels and restores the cursor. It is also the exit for declined or cancelled
' runs that skip table cleanup.
sbbButtonBar_Grava_Sai_Rotina:
        If supAmbienteDesktop Then
            pnlCriticas.Visible = False
            pnlPercentual.Visible = False
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' supVerificaErro decides the outcome. A result of 1 retries the failing statement, vbCancel
' clears the form, and anything else leaves the routine.
sbbButtonBar_Grava_Err:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case vbCancel
                Call supLimpaForm(MyBase.Form)
            Case Else
                Exit Sub
        End Select
End Sub

     
End Class
