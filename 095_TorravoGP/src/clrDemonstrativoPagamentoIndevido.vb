' Prints a statement of improper payments and the restitution installments charged against them,
' grouped by employee and lotacao hierarchy, with subtotals per lotacao level and a grand total.
' sbbButtonBar_Imprime runs the whole report. It builds a query from the selection held in
' dadosSelecaoFuncionario, which cmdSeleciona_Click fills. ProcessaFuncionarios copies the
' matching rows into a per-run work table. The table is then reread sorted by lotacao prefix and
' walked alongside snpControleQuebra, the ordered list of lotacoes. Each advance of
' snpControleQuebra passes through Analisar_Quebra_De_Nivel, which rolls amounts up the
' locTabNiveis stack and prints closed levels. The helpers read snpControleQuebra's current row,
' so they rely on it being open and positioned.
#Region " Option "

Option Strict Off
Option Explicit On

#End Region

#Region " Imports "

Imports VBLibrary

#End Region

''' <summary>
''' Screen controller for the improper-payment statement. Its state lives in class fields shared by
''' the print routine and its helpers, and some of it survives from one print run to the next.
''' </summary>
Public Class clrDemonstrativoPagamentoIndevido
    Inherits SULibrary.SUControlador

#Region " Objetos Globais "
#End Region

#Region " Declarações "

    ''' <summary>
    ''' Selection criteria shared by the selection form (opened from cmdSeleciona_Click) and the
    ''' print routine. A print run reads its organograma, levels, dates and ordering from here and
    ''' may fill cdOrganograma when it is zero.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona()

    ''' <summary>
    ''' Cargo-break state used by Analisar_Quebra_De_Cargo: the last cargo seen and the quantity
    ''' accumulated for it.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Short flags here hold -1 for true and 0 for false, as tested by If. locSaltarDePagina asks
    ''' the main loop to emit a form feed before the next detail row.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' snpControleQuebra lists the organograma's lotacoes up to the heading level in cdLotacao
    ''' order, and its current row is the lotacao being totalled. snpFuncionario is the source
    ''' query, and snpRelatorio rereads the work table for printing.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim snpTipoCalculo As DAORecordset
    Dim snpFuncionario As DAORecordset
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Stack of per-level totals, indexed 0 to locNivelCabecalho. Entry 0 is the grand total, and
    ''' entry n holds the open lotacao at depth n with its group count (reglidos) and amounts
    ''' (Valor).
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open entry in locTabNiveis. Analisar_Quebra_De_Nivel moves it up and
    ''' down as lotacao levels open and close.
    ''' </summary>
    Dim locIndNivel As Short
    ''' <summary>
    ''' Display mask of the organograma's lotacao codes, applied when building level names in
    ''' Inicializar_Array_De_Niveis.
    ''' </summary>
    Dim LocMascara As String = ""
    ''' <summary>
    ''' locImprimeTotal is set after every detail row, so the next total block is preceded by a
    ''' blank line. locImprimeCabecalho asks for the heading block once totals have been printed.
    ''' </summary>
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Number of leading cdLotacao characters that identify a lotacao at the heading level. Report
    ''' rows and control rows are matched on this prefix.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short
    Dim locLinha As String = ""
    Dim locSql As String = ""
    ''' <summary>
    ''' Name of the per-run work table, built from the time of day when printing starts.
    ''' </summary>
    Dim locNomeTabela As String = ""
    ''' <summary>
    ''' Checked during the copy step and after it to stop the run. No code shown here sets it.
    ''' </summary>
    Dim locCancela As Boolean
    ''' <summary>
    ''' Counters reset at the start of each print; the level counts actually printed come from
    ''' locTabNiveis.reglidos.
    ''' </summary>
    Dim LocTotalFuncFolha As Short
    Dim LocTotalFuncgeral As Short
#End Region

#Region " Métodos "

    ''' <summary>
    ''' Passes the owning form to SUControlador, which exposes it as form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' On a change of cargo, closes the previous cargo. If that cargo had any quantity, it prints
    ''' its total block. It may then request a page skip and starts counting again from zero for the
    ''' new cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then

            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                SULibrary.modSUPRINT.supImprimeLinha("", "")
                locImprimeTotal = 0
                SULibrary.modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")

                SULibrary.modSUPRINT.supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' A skip is requested when the current control lotacao is at or above the page-skip
            ' level, or when the selection asks for a new page per cargo. No skip is requested if
            ' a page was just started. snpControleQuebra must be open and positioned here.
            If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
                locSaltarDePagina = -1
            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with snpControleQuebra as it moves to a lotacao at level
    ''' NivelLido. Going deeper opens one new entry. Staying at the same level closes the sibling
    ''' and opens the new one. Going shallower closes every level from the deepest back to
    ''' NivelLido. Each closed level adds its count and amounts into its parent and prints its
    ''' totals before being reset.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim Nivel As Short
        Dim Coluna As Short

        ' Deeper lotacao: pushes a new entry and fills it from the current control row. Levels are
        ' assumed to deepen one step per call.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level but a different lotacao: folds the finished sibling into its parent,
            ' prints it, and reuses the slot for the new lotacao. A repeat of the same cdLotacao
            ' changes nothing.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value Then
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                For Coluna = VB6ArrayMethods.LBound6(locTabNiveis(NivelLido).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(NivelLido).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(Coluna) = locTabNiveis(locIndNivel - 1).Valor(Coluna) + locTabNiveis(locIndNivel).Valor(Coluna)
                Next
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else

            ' Example: with locIndNivel 3 and NivelLido 1, levels 3 and 2 roll into their parents
            ' and are cleared. Level 1 rolls into 0 and is refilled from the current row. The loop
            ' leaves Nivel at 0, so locIndNivel becomes 1.
            For Nivel = locIndNivel To NivelLido Step -1
                ' Level 0 has no parent, so the grand total is printed without being rolled
                ' anywhere.
                If Nivel > 0 Then
                    locTabNiveis(Nivel - 1).reglidos = locTabNiveis(Nivel - 1).reglidos + locTabNiveis(Nivel).reglidos
                    For Coluna = VB6ArrayMethods.LBound6(locTabNiveis(NivelLido).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(NivelLido).Valor, 1)
                        locTabNiveis(Nivel - 1).Valor(Coluna) = locTabNiveis(Nivel - 1).Valor(Coluna) + locTabNiveis(Nivel).Valor(Coluna)
                    Next
                End If
                Imprimir_Totais_Por_Nivel(Nivel)
                ' Levels below the new one are emptied. The level being re-entered takes the
                ' identity of the current control row.
                If Nivel > NivelLido Then
                    Inicializar_Array_De_Niveis(Nivel, -1)
                Else
                    Inicializar_Array_De_Niveis(Nivel, 0)
                End If
            Next
            ' After the Step -1 loop, Nivel is NivelLido - 1, so this makes NivelLido the deepest
            ' open level. A call with 0 leaves Nivel at -1, which is clamped to 0.
            locIndNivel = If(Nivel >= 0, Nivel + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Prints the 132-column heading, with dashed rules above and below the column titles. The
    ''' titles are assembled in the shared locLinha buffer.
    ''' </summary>
    Private Sub Cabecalho()
        SULibrary.modSUPRINT.supImprimeLinha(VB6Methods.String6(132, "-"), "")
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Matr./Contr./Nome", 18, "E", 1)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Cargo", 5, "E", 43)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Lotação", 20, "E", 79)
        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Admissão", 8, "E", 122)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        SULibrary.modSUPRINT.supImprimeLinha(VB6Methods.String6(132, "-"), "")
    End Sub

    ''' <summary>
    ''' Button-bar hook for extra events. Only "Seleciona" is handled, by opening the selection
    ''' form. Any exception is shown as a translated error message instead of propagating.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch Exp As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

        End Try

    End Sub

    ''' <summary>
    ''' Builds and prints the report. Steps, in order: create the work table; build and run the
    ''' selection query; copy the rows into the work table; reread them sorted by lotacao; print
    ''' detail rows, level totals and a grand total; then drop the temporary tables and restore the
    ''' UI.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' Errors jump to TrataErro, which restores the cursor and form state and shows the
        ' message. Cleanup at Fim_impressao runs only on the normal and GoTo paths.
        On Error GoTo TrataErro
        Dim lValorPagoAux As String = ""
        Dim lValorPagoPrincipal As String = ""
        Dim lValor As Double

        ' Name of the table the selection SQL reads employees from. It stays "Funcionario" unless
        ' a per-run work copy is needed further down.
        Dim lszSelecao As Object = "" 'nome da tabela de seleção
        'Montagem do nome fisico da tabela temporaria
        locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' The work table name comes from Timer formatted as six digits. For example, Timer 45296.7
        ' gives "TMP045297", so two runs in the same second would pick the same name.
        If Not CriaTabelaTemp() Then
            Exit Sub
        End If

        SULibrary.modSULIB.glbSQL = "Select * from InstalacaoGeral"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenStatic, SULibrary.modSUSQL.glbPlataforma, snpInstalacaoGeral) Then
            Exit Sub
        End If

        ' Enabled is flipped, not set, so each path that ends the run must flip it exactly once
        ' more. Fim_impressao and TrataErro both do.
        form.Enabled = Not form.Enabled

        Call modComum.InstanciaProgressoCria("Aguarde...", 0, False, "Selecionando Funcionários.", "", "", "", False)
        VB6Methods.DoEvents6()

        ' Zero means no organograma was chosen, so the main one is looked up and stored back into
        ' the shared selection.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The heading depth is the deeper of the totalling and page-skip levels. For example,
        ' totalling level 2 with page-skip level 1 gives 2, so two lotacao levels are tracked and
        ' printed as headings.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        ' The prefix length is taken from the formatted lotacao at the heading level. It stays 0
        ' when no level is tracked, and then the prefix matching below is bypassed.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Entry 0 always exists for the grand total. With no heading level, the array still gets
        ' indices 0 and 1.
        If locNivelCabecalho > 0 Then
            VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
        End If

        lszSelecao = "Funcionario"

        ' A separate employee work table is built when the reference month of dtAte differs from
        ' glbDtRef, or when cedencia or funcao filtering is on. Its SQL is rewritten later by
        ' subTabWorkFuncionarioSubstituicao and deleted at the end.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            lszSelecao = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(lszSelecao, dadosSelecaoFuncionario, False, False, False)
        End If

        ' One row per restitution movement, since PAGAMENTO_INDEVIDO_MOVIMENTO is inner-joined.
        ' The three correlated subqueries attach to every row the first movement's original value
        ' and adjusted balance, plus the sum of all restitutions for that improper-payment record.
        locSql = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao,"

        locSql = locSql & " Pessoa.cdPessoa, Pessoa.nmFuncionario, Lotacao.cdLotacao, nrCpf, "
        locSql = locSql & " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio, "
        locSql = locSql & " Cargo.dsCargo, Lotacao.nmLotacao "

        '--- Adiciona os campos de pagamento indevido ---'
        locSql = locSql & ",FL_AJUSTE_SALDO_ANTERIOR"
        locSql = locSql & ",VL_AJUSTE_SALDO_ANTERIOR"
        locSql = locSql & ",VL_PAGAMENTO_INDEVIDO"
        locSql = locSql & ",NR_ANO_COMPETENCIA"
        locSql = locSql & ",NR_MES_COMPETENCIA"
        locSql = locSql & ",FL_INFORMADO"
        locSql = locSql & ",VL_RESTITUICAO"
        locSql = locSql & ",CD_TP_RESTITUICAO"
        locSql = locSql & ",DS_TP_RESTITUICAO "
        locSql = locSql & ",PIF.FK_TIPO_RESTITUICAO_PGTO_IND,"
        locSql = locSql & " Coalesce((Select top 1 VL_PAGAMENTO_INDEVIDO from PAGAMENTO_INDEVIDO_MOVIMENTO "
        locSql = locSql & " where PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PIF.PKID),0) as ValorTotal, "
        locSql = locSql & " Coalesce((Select top 1 VL_AJUSTE_SALDO_ANTERIOR from PAGAMENTO_INDEVIDO_MOVIMENTO "
        locSql = locSql & " where PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PIF.PKID),0) as SaldoAjustado, "
        locSql = locSql & " Coalesce((Select sum(VL_RESTITUICAO) from PAGAMENTO_INDEVIDO_MOVIMENTO "
        locSql = locSql & " where PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PIF.PKID),0) as ValorPago "


        ' Organograma codes above 100 use the per-user matricula/lotacao table filled by
        ' GERATMPSELECAOMATRICULAQUEBRA. Lotacao is then matched by cdLotacaoQuebra instead of
        ' cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql = locSql & ", cdLotacaoQuebra "
        End If

        locSql = locSql & " FROM Pessoa, Lotacao, Funcionario inner join PAGAMENTO_INDEVIDO_FUNCIONARIO PIF"

        '--- Insere join Pagamento_Indevido_Funcionario x Funcionario ---'
        locSql = locSql & " ON   PIF.CD_MATRICULA = Funcionario.cdMatricula "
        locSql = locSql & " AND  PIF.SQ_CONTRATO = Funcionario.sqContrato "

        '--- Insere join Pagamento_Indevido_Movimento ---'
        locSql = locSql & " inner join PAGAMENTO_INDEVIDO_MOVIMENTO PIM "
        locSql = locSql & " ON PIM.FK_PGTO_IND_FUNCIONARIO = PIF.PKID "

        '--- Insere join Tipo_Restituicao_Pgto_Ind ---'
        locSql = locSql & " inner join TIPO_RESTITUICAO_PGTO_IND TRP "
        locSql = locSql & " ON TRP.PKID = PIF.FK_TIPO_RESTITUICAO_PGTO_IND "

        '--- Insere join Cargo ---'
        locSql = locSql & " inner join Cargo "
        locSql = locSql & " ON Cargo.cdCargo = Funcionario.cdCargo "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql = locSql & " , " & "TMPSELECAOMATRICULAQUEBRA "
        End If

        locSql = locSql & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        locSql = locSql & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        ' Unless dismissed employees are wanted, only those with no rescission date, or one after
        ' dtAte plus one month minus one day, are kept. For example, dtAte 01/03 gives 31/03. The
        ' date is written in the #mm/dd/yyyy# literal form.
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            locSql = locSql & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        ' The per-user table must be filled before the query that joins it runs at
        ' supCreateRecordset below.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(lszSelecao, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql = locSql & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            locSql = locSql & " AND sqContratoTMP = Funcionario.sqContrato"

            ' Rows of the per-user table are separated by user code and user number, so only this
            ' user's entries join.
            locSql = locSql & " AND cdUsuario =" & CStr(SULibrary.modSULIB.glbCdUsuario)
            locSql = locSql & " AND nrUsuario =" & CStr(glbNrUsuario)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql = locSql & " AND   " & "lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            locSql = locSql & " AND   " & "Lotacao.CdLocal = Funcionario.cdLocal "
        End If

        ' The criteria chosen on the selection form are appended as generated by funSQLSelecao.
        locSql = locSql & funSQLSelecao(lszSelecao, dadosSelecaoFuncionario)

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
            locSql = locSql & "Funcionario.CdCargo,"
        End If

        locSql = locSql & " order by "

        ' Ordering by employee, restitution type code and competence keeps each employee's
        ' movements for one type together and in date order in snpFuncionario.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locSql = locSql & "Pessoa.nmFuncionario, Funcionario.cdMatricula,Funcionario.sqContrato, TRP.CD_TP_RESTITUICAO, NR_ANO_COMPETENCIA, NR_MES_COMPETENCIA "
        Else
            locSql = locSql & "Funcionario.cdMatricula,Funcionario.sqContrato, TRP.CD_TP_RESTITUICAO, NR_ANO_COMPETENCIA, NR_MES_COMPETENCIA "
        End If

        ' When a work copy of Funcionario was built, the statement is rewritten to read from it.
        If lszSelecao <> "Funcionario" Then
            locSql = subTabWorkFuncionarioSubstituicao(lszSelecao, locSql)
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenStatic, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        ' An empty selection ends the run through Fim_impressao, so the UI state is still
        ' restored.
        If snpFuncionario.EOF Then
            SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            GoTo Fim_impressao
        End If

        'Preparação do cabeçalho do relatório
        SULibrary.modSULIB.glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' Control lotacoes stop at the heading depth and are ordered by cdLotacao, matching the
        ' prefix order used for the report rows.
        If locNivelCabecalho > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " order by Lotacao.CdLotacao"

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenStatic, SULibrary.modSUSQL.glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            SULibrary.modSULIB.supSMsgBox("Não existe lotação para classificação.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            GoTo Fim_impressao
        End If

        '------ Seleciona todos os funcionários ------'
        ProcessaFuncionarios(-1)

        ' The copy loop exits early when locCancela is set, leaving a partial work table that is
        ' then not printed.
        If locCancela Then
            SULibrary.modSULIB.supSMsgBox("Impressão cancelada pelo usuário.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            GoTo Fim_impressao
        End If

        '---------------------------------------------------'

        'Classificação do relatório

        SULibrary.modSULIB.glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "

        ' Rows are grouped by the heading-level lotacao prefix, so all employees under one heading
        ' lotacao are contiguous. Within a group they are ordered by name or by matricula and
        ' contract, following inOrdemClass.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            If locNivelCabecalho > 0 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " nmFuncionario"
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " nmFuncionario "
            End If
        Else
            If locNivelCabecalho > 0 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdMatricula, sqContrato "
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdMatricula, sqContrato "
            End If
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenStatic, SULibrary.modSUSQL.glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        If snpRelatorio.EOF Then
            SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            GoTo Fim_impressao
        End If

        ' Opens the print job with a 179 setting and the title fields: company, report name,
        ' reference month and a blank slot.
        If Not SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Demonstrativo de Pagamento Indevido@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@  @>", Nothing) Then
            GoTo Fim_impressao
        End If

        ' locLinha is a 132-character fixed buffer that supMontaLinha writes columns into.
        locLinha = Space(132)

        ' Grand-total entry 0 is reset for this run. The first call then opens the levels of the
        ' first control lotacao.
        LocTotalFuncFolha = 0
        LocTotalFuncgeral = 0
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total de Funcionários"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0
        Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

        ' Main print loop over the sorted work table. Cancellation from the print module is
        ' checked before each printing stage.
        While Not snpRelatorio.EOF

            ' Before each row, snpControleQuebra is advanced until its prefix matches the row's.
            ' Because both are sorted by lotacao, each step closes finished levels and prints
            ' their totals through Analisar_Quebra_De_Nivel. With no heading level, the condition
            ' is always met and the control row never moves. Example: with prefix length 4, rows
            ' 0102007 and 0102119 share 0102 and stay under the same heading.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit While

            'Verifica quebra de lotação
            Do While Not (Left(snpControleQuebra!cdLotacao.Value, LocTamanhoMascara) = Left(snpRelatorio!cdLotacao.Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
            Loop

            ' A pending page skip becomes a form feed (Chr 12). The heading is then requested and
            ' glbSaltouPagina marks that a page was just started.
            If locNivelCabecalho > 0 Then
                'Realiza salto de pagina caso ocorra mudança na 1a coluna do nivel de cabeçalho
                If locSaltarDePagina Then
                    SULibrary.modSUPRINT.supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                    SULibrary.modSUPRINT.glbSaltouPagina = True
                    locSaltarDePagina = 0
                    locImprimeCabecalho = -1
                End If
            End If

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit While

            ' After totals were printed without a page change, two blank lines separate the next
            ' block. The request flag is cleared here.
            If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = 0
                If Not SULibrary.modSUPRINT.glbSaltouPagina Then
                    SULibrary.modSUPRINT.supImprimeLinha("", "")
                    SULibrary.modSUPRINT.supImprimeLinha("", "")
                End If
            End If

            'Imprime cabeçalho
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit While
            ' locImprimeCabecalho was already cleared above, so this block is driven by
            ' glbSaltouPagina. It prints the column heading and then the open lotacao names down
            ' to the heading depth.
            If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
                If locImprimeCabecalho And (SULibrary.modSUPRINT.glbLinhasRestantes < locNivelCabecalho + 3) Then
                    SULibrary.modSUPRINT.supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                End If
                locImprimeCabecalho = 0
                If SULibrary.modSUPRINT.glbSaltouPagina Then
                    Cabecalho()
                Else
                    SULibrary.modSUPRINT.supImprimeLinha("", "")
                End If
                ImprimeNomeLotacoes(locNivelCabecalho)
            End If

            'verificação de quebra de FK_TIPO_RESTITUICAO_PGTO_IND
            '     ou verifica se o funcionário trocou
            If lValorPagoAux <> CStr(snpRelatorio!cdMatricula.Value) & CStr(snpRelatorio!sqContrato.Value) & CStr(snpRelatorio!FK_TIPO_RESTITUICAO_PGTO_IND.Value) Then

                ' The key is matricula, contract and restitution type, so each change starts a new
                ' statement group. Before that, the previous group's positive remaining balance is
                ' printed and added to Valor(1) of the current control level.
                If lValor > 0 And lValorPagoAux <> "" Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo a pagar", 13, "E", 19)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(lValor, 2), "###,##0.00", 0, 0), 14, "D", 35)
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                    locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) = locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) + lValor
                End If

                ' The employee line is printed once per matricula and contract, even when the
                ' employee has several restitution types.
                If lValorPagoPrincipal <> CStr(snpRelatorio!cdMatricula.Value) & CStr(snpRelatorio!sqContrato.Value) Then
                    'Dados do funcionário
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio!sqContrato.Value, 10, "D", 1)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio!nmFuncionario.Value, 30, "E", 12)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!cdCargo.Value, "@@@@@", 0, 0), 5, "E", 43)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio!dsCargo.Value, 30, "E", 49)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpRelatorio!nmLotacao.Value, 1, 42), 42, "E", 80)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio!dtAdmissao.Value, 10, "E", 122)
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                End If

                'valor original + saldo ajustado 
                'Cabeçalho do "pseudo demonstrativo de pagamento" 
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Valor Total: " & VB6Methods.Format6(snpRelatorio!VL_PAGAMENTO_INDEVIDO.Value + snpRelatorio!SaldoAjustado.Value, "###,##0.00", 0, 0), 25, "E", 1)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Compet.", 7, "E", 26)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Valor da Parcela", 16, "D", 35)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                ' lValor starts at the original value plus the adjusted balance, and each
                ' installment row below subtracts from it. For example, 1000 + 200 with
                ' installments of 300 and 400 leaves 500 as the balance to pay.
                lValor = snpRelatorio!VL_PAGAMENTO_INDEVIDO.Value + snpRelatorio!SaldoAjustado.Value
                ' reglidos counts statement groups, meaning employee and restitution type pairs.
                ' The "Total de Funcionários" line reports this count.
                locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos = locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos + 1

            End If

            ' Every row prints one installment: competence as mm/yyyy and the restitution value.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!NR_MES_COMPETENCIA.Value, "00", 0, 0) & "/" & snpRelatorio!NR_ANO_COMPETENCIA.Value, 7, "E", 26)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(snpRelatorio!VL_RESTITUICAO.Value, 2), "###,##0.00", 0, 0), 14, "D", 35)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

            lValor = lValor - snpRelatorio!VL_RESTITUICAO.Value

            ' The group and employee keys are updated only after the row is printed, so the checks
            ' above compare against the previous row.
            If lValorPagoAux <> CStr(snpRelatorio!cdMatricula.Value) & CStr(snpRelatorio!sqContrato.Value) & CStr(snpRelatorio!FK_TIPO_RESTITUICAO_PGTO_IND.Value) Then
                lValorPagoAux = CStr(snpRelatorio!cdMatricula.Value) & CStr(snpRelatorio!sqContrato.Value) & CStr(snpRelatorio!FK_TIPO_RESTITUICAO_PGTO_IND.Value)
            End If

            If lValorPagoPrincipal <> CStr(snpRelatorio!cdMatricula.Value) & CStr(snpRelatorio!sqContrato.Value) Then
                lValorPagoPrincipal = CStr(snpRelatorio!cdMatricula.Value) & CStr(snpRelatorio!sqContrato.Value)
            End If

            ' Marks that detail was printed, so the next total block starts with a blank line.
            locImprimeTotal = -1
            snpRelatorio.MoveNext()

        End While

        ' Closes the last group. Unlike the mid-report check, this prints the balance whatever its
        ' sign, as long as any row was read.
        If lValorPagoAux <> "" Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Saldo a pagar", 13, "E", 19)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(lValor, 2), "###,##0.00", 0, 0), 14, "D", 35)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

            locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) = locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) + lValor
        End If

        ' Level 0 closes every open level and prints the grand total before the print job is
        ' finalized.
        Call Analisar_Quebra_De_Nivel(0)
        SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

Fim_impressao:

        ' Cleanup ignores errors so that each close and drop is attempted. Dropping the work table
        ' runs after normal error handling is restored.
        On Error Resume Next
        Call modComum.InstanciaProgressoDestroi()
        If Not snpRelatorio Is Nothing Then
            snpRelatorio.Close()
        End If
        If Not snpFuncionario Is Nothing Then
            snpFuncionario.Close()
        End If
        If Not snpInstalacaoGeral Is Nothing Then
            snpInstalacaoGeral.Close()
        End If
        If lszSelecao <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(lszSelecao)
        End If
        On Error GoTo 0
        DestroiTabelaTemp()
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        form.Enabled = Not form.Enabled
        Exit Sub

' Restores the cursor and form state. The open recordsets and temporary tables are not released on
' this path.
TrataErro:
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        form.Enabled = Not form.Enabled
        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Exit Sub
    End Sub


    Public Sub sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Sets which options the selection form shows: dismissed-employee, cedencia and funcao choices
    ''' and the other tabs, without the date range. Dismissed employees are excluded by default. The
    ''' form then edits the shared dadosSelecaoFuncionario in place.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch Exp As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Applies the standard form properties, defaults the selection date to the reference date
    ''' glbDtRef, and turns on organograma break by default.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(CType(form, VB6Form))
            dadosSelecaoFuncionario.dtAte = glbDtRef
            dadosSelecaoFuncionario.inOrganogramaQuebra = True
        Catch Exp As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Drops the per-run work table. A failure of the drop is ignored.
    ''' </summary>
    Sub DestroiTabelaTemp()

        SULibrary.modSULIB.glbSQL = "Drop Table " & locNomeTabela

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Empties the work table and copies each selected source row into it, together with the
    ''' lotacao found for the employee. Any failed statement ends the copy early, and rows with no
    ''' matching lotacao are skipped. parTodos is not read.
    ''' </summary>
    Sub ProcessaFuncionarios(ByVal parTodos As Short)

        Dim lRsAuxLot As DAORecordset

        'Delete da tabela temporária
        SULibrary.modSULIB.glbSQL = "Delete from " & locNomeTabela
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

        'Varre o Recordset snpFuncionario para buscar as matriculas selecionadas pelo usuário
        snpFuncionario.MoveFirst()
        While Not snpFuncionario.EOF

            ' The progress dialog is recreated per row, showing the matricula and name being
            ' copied.
            Call modComum.InstanciaProgressoCria("Aguarde...", 0, False, snpFuncionario!cdMatricula.Value & " - " & snpFuncionario!nmFuncionario.Value, "", "", "", False)

            If locCancela Then Exit While

            VB6Methods.DoEvents6()

            Dim lImprimir As Boolean = True

            ' With "only with balance" checked, rows whose original value plus adjusted balance
            ' minus total restituted is zero are left out. For example, 1000 + 200 - 1200 skips
            ' the row.
            If chkSomentecomSaldo.Value = 1 AndAlso ((snpFuncionario!ValorTotal.Value + snpFuncionario!SaldoAjustado.Value) - snpFuncionario!ValorPago.Value) = 0 Then
                lImprimir = False
            End If

            If lImprimir Then
                'Preenche dados de Lotacao
                SULibrary.modSULIB.glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                ' The lotacao comes from cdLotacaoQuebra on the break path, otherwise from the
                ' employee's cdLocal. The first matching row is used.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    'Quando a opção quebra de lotação estiver selecionada
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdLotacao = """ & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario!cdLotacaoQuebra.Value) & """"
                Else
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdLocal = " & snpFuncionario!cdlocal.Value
                End If

                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenStatic, SULibrary.modSUSQL.glbPlataforma, lRsAuxLot) Then
                    Exit Sub
                End If

                ' An employee with no matching lotacao is not copied, and the loop moves on.
                If lRsAuxLot.EOF Then
                    GoTo ProximosFuncionarios
                End If

                ' The column list must match CriaTabelaTemp and the order of the values below.
                SULibrary.modSULIB.glbSQL = "INSERT INTO " & locNomeTabela & " ("

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdMatricula "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",sqContrato "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",dtAdmissao "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",nmFuncionario "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",cdLotacao "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",nmLotacao "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",cdCargo "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",dsCargo "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",FK_TIPO_RESTITUICAO_PGTO_IND "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",FL_AJUSTE_SALDO_ANTERIOR"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",VL_AJUSTE_SALDO_ANTERIOR"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",VL_PAGAMENTO_INDEVIDO"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",NR_ANO_COMPETENCIA"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",NR_MES_COMPETENCIA"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",FL_INFORMADO"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",VL_RESTITUICAO"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",CD_TP_RESTITUICAO"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",DS_TP_RESTITUICAO"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",ValorTotal"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",SaldoAjustado"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",ValorPago"

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " VALUES ("

                ' Text values are wrapped in double quotes with supDuplicaAspas, and dates use
                ' #mm/dd/yyyy#. Numeric payment fields go through
                ' supConverteNumeroFormatoAmericano before being embedded.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & snpFuncionario!cdMatricula.Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & snpFuncionario!sqContrato.Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", #" & VB6Methods.Format6(snpFuncionario!dtAdmissao.Value, "mm/dd/yyyy", 0, 0) & "#"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", """ & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario!nmFuncionario.Value) & """"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", '" & lRsAuxLot!cdLotacao.Value & "'"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", """ & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario!nmLotacao.Value) & """"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & snpFuncionario!cdCargo.Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", """ & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario!dsCargo.Value) & """"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & snpFuncionario!FK_TIPO_RESTITUICAO_PGTO_IND.Value

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!FL_AJUSTE_SALDO_ANTERIOR.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!VL_AJUSTE_SALDO_ANTERIOR.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!VL_PAGAMENTO_INDEVIDO.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!NR_ANO_COMPETENCIA.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!NR_MES_COMPETENCIA.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!FL_INFORMADO.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!VL_RESTITUICAO.Value)

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & snpFuncionario!CD_TP_RESTITUICAO.Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", """ & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario!DS_TP_RESTITUICAO.Value) & """"

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!ValorTotal.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!SaldoAjustado.Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpFuncionario!ValorPago.Value)

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"

                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                lRsAuxLot.Close()

            End If 'SomentecomSaldo
' The EOF check guards MoveNext when the loop is reached by the skip jump.
ProximosFuncionarios:
            If snpFuncionario.EOF Then Exit While
            snpFuncionario.MoveNext()

        End While

    End Sub

    ''' <summary>
    ''' Creates the work table with one column per value copied by ProcessaFuncionarios. It returns
    ''' -1 unless an exception is raised, in which case it returns 0, which makes the print stop.
    ''' </summary>
    Public Function CriaTabelaTemp() As Short

        CriaTabelaTemp = -1

        Try
            Dim lSql As String

            lSql = "CREATE TABLE " & locNomeTabela & " ("
            lSql = lSql & "cdLotacao VARCHAR (50)  NULL,"
            lSql = lSql & "nmLotacao VARCHAR (50)  NULL,"
            lSql = lSql & "cdMatricula INT  NULL,"
            lSql = lSql & "sqContrato SMALLINT NULL,"
            lSql = lSql & "dtAdmissao DATETIME NULL,"
            lSql = lSql & "nmFuncionario VARCHAR (50) NULL,"
            lSql = lSql & "cdCargo INT  NULL,"
            lSql = lSql & "dsCargo VARCHAR (50) NULL,"
            lSql = lSql & "FK_TIPO_RESTITUICAO_PGTO_IND BIGINT Null,"
            lSql = lSql & "FL_AJUSTE_SALDO_ANTERIOR Double Null,"
            lSql = lSql & "VL_AJUSTE_SALDO_ANTERIOR Double Null,"
            lSql = lSql & "VL_PAGAMENTO_INDEVIDO Double Null,"
            lSql = lSql & "NR_ANO_COMPETENCIA Int Null,"
            lSql = lSql & "NR_MES_COMPETENCIA Int Null,"
            lSql = lSql & "FL_INFORMADO Double Null,"
            lSql = lSql & "VL_RESTITUICAO Double Null,"
            lSql = lSql & "CD_TP_RESTITUICAO Int Null,"
            lSql = lSql & "DS_TP_RESTITUICAO VARCHAR (100) NULL,"
            lSql = lSql & "ValorTotal Double Null,"
            lSql = lSql & "SaldoAjustado Double Null,"
            lSql = lSql & "ValorPago Double Null"
            lSql = lSql & ")"

            ' When the CREATE succeeds on platform 1, the work database's TableDefs collection is
            ' refreshed, so later statements see the new table.
            If (Not SULibrary.modSUSQL.supCreateRecordset(lSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
                If SULibrary.modSUSQL.glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If

        Catch Exp As Exception

            CriaTabelaTemp = 0

        End Try
    End Function

    ''' <summary>
    ''' Resets the organograma-break flag on the shared selection when the form closes, and reports
    ''' any error through supTrataErro.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch Exp As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prints a cargo heading as "code - description" and clears the cargo-break flag. glbSQL is
    ''' used as a scratch string here, so its previous text is overwritten.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        SULibrary.modSULIB.glbSQL = parCdCargo & " - " & parDsCargo
        SULibrary.modSUPRINT.supImprimeLinha(SULibrary.modSULIB.glbSQL, "<N>")
        SULibrary.modSUPRINT.supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Prints the open lotacao names for levels 1 to parNivel, each indented by its level number in
    ''' spaces. Cleared levels print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim nLinha As Short

        If parNivel = 0 Then
            Exit Sub
        End If

        For nLinha = 1 To parNivel
            SULibrary.modSULIB.glbSQL = VB6Methods.String6(locTabNiveis(nLinha).Nivel, " ") & locTabNiveis(nLinha).nome
            SULibrary.modSUPRINT.supImprimeLinha(SULibrary.modSULIB.glbSQL, "<N>")
        Next

        SULibrary.modSUPRINT.supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints the amount and group-count lines for one level and then requests the heading for what
    ''' follows. Levels deeper than the totalling level, and levels with no groups counted, print
    ''' nothing.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
        If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub
        ' Closing a level at or above the page-skip level asks for a new page, unless a page was
        ' just started.
        If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
            locSaltarDePagina = -1
        End If

        If locImprimeTotal Then
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            locImprimeTotal = 0
        End If

        ' The total lines appear only when the level's balance is positive. The heading request
        ' below is made either way.
        If locTabNiveis(Nivel).Valor(1) > 0 Then

            locLinha = Space(132)
            If Nivel > 0 Then
                ' Level names are padded with dots and cut to 60 characters. Level 0 uses the
                ' grand-total labels.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Left("Total " & locTabNiveis(Nivel).nome & VB6Methods.String6(16, "."), 60), 60, "E", 14)
            Else
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Left("Total Geral a Pagar : " & VB6Methods.String6(16, " "), 60), 60, "E", 14)
            End If

            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTabNiveis(Nivel).Valor(1), "###,###,##0.00", 0, 0), 14, "D", 75)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            If Nivel > 0 Then
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Left("Total " & locTabNiveis(Nivel).nome & VB6Methods.String6(16, "."), 60), 60, "E", 14)
            Else
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Left("Total de Funcionários : " & VB6Methods.String6(16, " "), 60), 60, "E", 14)
            End If
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "##,##0", 0, 0) & ")", 14, "D", 75)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        End If
        ' Makes the main loop print a separator and heading before the next detail row.
        locImprimeCabecalho = -1

    End Sub

    ''' <summary>
    ''' Resets one level's entry. With ZeraNivel nonzero, the level identity is blanked. Otherwise
    ''' it takes the current control row's code and masked name, and its Nivel is set to the array
    ''' index. Counts and amounts are zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        Dim Coluna As Short

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            ' The display name is the code formatted with the organograma's mask, then "-", then
            ' the lotacao name.
            locTabNiveis(Nivel).nome = SULibrary.modSULIB.supEditaMascara(snpControleQuebra!cdLotacao.Value, LocMascara) & "-" & snpControleQuebra!nmLotacao.Value
        End If

        locTabNiveis(Nivel).reglidos = 0

        For Coluna = VB6ArrayMethods.LBound6(locTabNiveis(Nivel).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(Coluna) = 0
        Next

    End Sub

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Button bar whose Imprime, Limpa and other events are routed to the public handlers above.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Checkbox read by ProcessaFuncionarios. A value of 1 keeps only rows with a nonzero remaining
    ''' balance.
    ''' </summary>
    Public WithEvents chkSomentecomSaldo As SUControls.ISUCheckBox

#End Region

End Class
