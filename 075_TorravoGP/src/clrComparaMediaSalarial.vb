' Builds a printed report that compares each employee's salary with the average salary of that
' employee's cargo, and can list only those above or only those below the average. Printing first
' creates a temporary table and fills it from the employee query, one row per employee, with the
' resolved salary and salary band (ProcessaFuncionarios). It then reads the table back sorted by
' lotação prefix, cargo, and name or registration. The main loop walks the rows in nested groups:
' lotação, cargo, salary structure, band. Alongside it, a separate Lotacao cursor drives level
' breaks that roll subtotals up through the locTabNiveis stack to the Total Geral slot. Form_Load
' names the temp table and seeds the reference date, and the selection screen can later change
' that date.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports RotinasVB

''' <summary>
''' Report state is kept in instance fields rather than locals, so the helper routines (level
''' breaks, headers, totals) read and change the same values the print loop uses.
''' </summary>
Public Class clrComparaMediaSalarial
    Inherits SUControlador

    '+--------------------------------------------------------------------------+
    '|  *** DECLARACOES ***                                                     |
    '+--------------------------------------------------------------------------+

    'declaracao para recebimento do 
    'recordset com os funcionarios selecionados ***
    Private dadosSelecaoFuncionario As New Seleciona

    'Variáveis usadas nos recordsets de consultas
    Private snpLotacao As DAORecordset
    ''' <summary>
    ''' Lotacao rows of the chosen organograma, ordered by cdLotacao. Its current row is the lotação
    ''' the print loop is inside, and Inicializar_Array_De_Niveis, Imprimir_Totais_Por_Nivel and
    ''' Analisar_Quebra_De_Cargo all read it.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    Private SnpCargo As DAORecordset
    Private snpEstrutura As DAORecordset
    Private snpPadrao As DAORecordset
    Private snpFaixa As DAORecordset
    ''' <summary>
    ''' Temp-table rows sorted for printing; every grouping loop advances this one cursor.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Source employee query; ProcessaFuncionarios copies its rows into the temp table.
    ''' </summary>
    Private snpFuncionario As DAORecordset
    Private snpQuadroLotacao As DAORecordset

    'declaracao de arrays ***
    Private locTabNiveis() As GlbTotais

    'declaracao de variaveis locais ***
    Private locIndNivel
    ''' <summary>
    ''' Edit mask of the organograma's lotação codes, applied when building level names.
    ''' </summary>
    Private LocMascara As String = ""
    Private locImprimeTotal As Short
    Private locImprimeCabecalho As Short
    Private locImprimeCabecalhoCargo As Short
    Private locImprimeCabecalhoPlano As Short
    Private locImprimeCabecalhoPadrao As Short
    Private locImprimeCabecalhoFaixa As Short
    ''' <summary>
    ''' Number of leading cdLotacao characters that identify a group at the header level; 0 when no
    ''' level is used.
    ''' </summary>
    Private LocTamanhoMascara As Short
    Private locqtFaixa As Double
    Private locvlFaixa As Double
    Private locqtPadrao As Double
    Private locvlPadrao As Double
    Private locqtEstrutura As Double
    Private locvlEstrutura As Double
    Private locqtCargo As Double
    ''' <summary>
    ''' Sum of the salaries actually listed in the current cargo, after the above/below filter;
    ''' locVlCarg in the print routine holds the unfiltered sum.
    ''' </summary>
    Private locVlCargo As Double
    Private LocDataReferencia
    ''' <summary>
    ''' Deepest lotação level used for grouping and headings: the larger of the totalization level
    ''' and the page-break level.
    ''' </summary>
    Private locNivelCabecalho As Short
    Private locSaltaLinhasCabecalho As Short
    ''' <summary>
    ''' Name of the temp table, set in Form_Load and reused when creating, filling, reading and
    ''' dropping it.
    ''' </summary>
    Private locNomeTabela As String = ""
    Private locdsFaixa As String = ""
    ''' <summary>
    ''' Cargo code seen at the last cargo break; its starting value of 0 makes the first real cargo
    ''' count as a break.
    ''' </summary>
    Private locCdCargoAnterior As Short
    ''' <summary>
    ''' Despite the name, a counter: it rises by 1 per finished lotação group and is zeroed at each
    ''' cargo break. Nonzero means the previous cargo already produced output.
    ''' </summary>
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' Deferred page break: set at a cargo break and consumed just before the next listed employee,
    ''' so a page only starts when something is about to print on it.
    ''' </summary>
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' Nonzero after a cargo break that did not jump a page; tells the print loop to print the
    ''' cargo name once, and ImprimeNomeCargo clears it.
    ''' </summary>
    Private locQuebrouCargo As Short
    Private locLinha As String = ""
    ''' <summary>
    ''' Employees of the current cargo that passed the filter; ImprimeCabecalho also reads it.
    ''' </summary>
    Private LocQtListado As Short

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskdtReferencia As ISUMask
    ''' <summary>
    ''' Option 0 lists only salaries above the cargo average and option 1 only those below; option 2
    ''' applies no filter and is the default set by InicializaObjetos.
    ''' </summary>
    Public WithEvents optLimiteMedia0 As ISUOptionButton
    Public WithEvents optLimiteMedia1 As ISUOptionButton
    Public WithEvents optLimiteMedia2 As ISUOptionButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    '+--------------------------------------------------------------------------+
    '|  *** UTILIZADO NOS RELATORIOS ***                                        |
    '+--------------------------------------------------------------------------+

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        ' Acts only when the cargo changes; the final flush passes 0 so the last cargo also
        ' closes.
        If locCdCargoAnterior <> CargoLido Then
            ' A nonzero group count means the previous cargo printed something, so a blank
            ' separator follows and the next employee line is preceded by the new cargo name.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                supImprimeLinha("", "")
                locImprimeTotal = 0
            End If
            ' Schedules a page jump when the current control lotação is at or above the page-break
            ' level, or when a page per cargo is selected, unless a page has just started. The
            ' jump itself happens later, just before the next listed employee.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            ' Remembers the new cargo and restarts the group counter for it.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps locTabNiveis as a stack of open lotação levels, indexed by level, with slot 0 as Total
    ''' Geral. A deeper level pushes a slot filled from the current control row. The same level with
    ''' a different lotação closes the sibling. A shallower level closes every slot from the top
    ''' down to NivelLido. Closing a slot adds its accumulators into the parent, prints it, then
    ''' clears it.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim i As Short

        ' Deeper level: exactly one slot is pushed, and its Nivel is set to its index, so control
        ' rows are expected to go down one level at a time.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            'cria um novo OBJETO
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        Else
            'verifica se é o nivel já econtrado está inicializado
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                ' Same level but a new lotação: the finished sibling is added into its parent,
                ' printed and reopened with the new lotação.
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

                    'acumula pro nivel anterior
                    locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                    locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                    locTabNiveis(locIndNivel - 1).valor3 = locTabNiveis(locIndNivel - 1).valor3 + locTabNiveis(locIndNivel).valor3
                    locTabNiveis(locIndNivel - 1).valor4 = locTabNiveis(locIndNivel - 1).valor4 + locTabNiveis(locIndNivel).valor4
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos

                    'imprime informações e variaveis de totalização
                    Imprimir_Totais_Por_Nivel(locIndNivel)

                    'reinicializar totais e nome do array
                    Inicializar_Array_De_Niveis(locIndNivel, 0)
                End If
            Else
                'acumula para o nivel anterior
                For i = locIndNivel To NivelLido Step -1
                    ' Worked case, top 3 and NivelLido 1: slot 3 goes into 2 and is blanked, slot
                    ' 2 goes into 1 and is blanked, then slot 1 goes into 0 and is refilled from
                    ' the current control row. Slot 0 is printed but never added anywhere.
                    If i > 0 Then
                        locTabNiveis(i - 1).ValAtu = locTabNiveis(i - 1).ValAtu + locTabNiveis(i).ValAtu
                        locTabNiveis(i - 1).valor1 = locTabNiveis(i - 1).valor1 + locTabNiveis(i).valor1
                        locTabNiveis(i - 1).valor2 = locTabNiveis(i - 1).valor2 + locTabNiveis(i).valor2
                        locTabNiveis(i - 1).valor3 = locTabNiveis(i - 1).valor3 + locTabNiveis(i).valor3
                        locTabNiveis(i - 1).valor4 = locTabNiveis(i - 1).valor4 + locTabNiveis(i).valor4
                        locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
                    End If
                    Imprimir_Totais_Por_Nivel(i)
                    ' Slots above the target are blanked; the target slot itself is reopened for
                    ' the new lotação.
                    If i > NivelLido Then
                        Inicializar_Array_De_Niveis(i, -1)
                    Else
                        Inicializar_Array_De_Niveis(i, 0)
                    End If
                Next i
                ' After the loop i equals NivelLido - 1, so the top becomes NivelLido. With
                ' NivelLido 0 the loop ends at -1 and the top resets to 0.
                If i >= 0 Then
                    locIndNivel = i + 1
                Else
                    locIndNivel = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the month/year (mm/yyyy) of a cargo-history row for the registration and contract
    ''' dated on or before the reference date. It returns "" when the query fails or finds nothing.
    ''' The value comes from the first row returned, since the query sets no order.
    ''' </summary>
    Private Function BuscaUltimaAlteracaoCargo(ByVal parMatricula, ByVal parContrato) As String
        Dim SnpHistCargo As DAORecordset = Nothing

        BuscaUltimaAlteracaoCargo = ""
        ' The (Not result) = 0 test passes only when supCreateRecordset returns True (-1); the
        ' reference date is written as a #mm/dd/yyyy# literal.
        If (Not supCreateRecordset("Select * from HistoricoCargo  " & _
           " where cdMatricula = " & parMatricula & _
           " and sqContrato = " & parContrato & _
           " and dtHistorico <= #" & Format6(CDate6(LocDataReferencia), "mm/dd/yyyy", 0, 0) & "#", 0, _
                                       glbDatabaseWork, _
                                       glbDataBaseWorkODBC, _
                                       dbOpenSnapshot, _
                                       glbPlataforma, _
                                       SnpHistCargo)) = 0 Then
            If Not SnpHistCargo.EOF Then
                BuscaUltimaAlteracaoCargo = Format6(SnpHistCargo("DtHistorico").Value, "mm/yyyy", 0, 0)
            End If
            SnpHistCargo.Close()
        End If
    End Function

    ''' <summary>
    ''' Routes extra button-bar events; only "Seleciona" is handled, opening the employee selection.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the whole report: create the temp table, check the period, query and copy employees,
    ''' open the level cursor, then print in nested groups and flush level totals. The GoTo exits
    ''' and the normal end meet at sai_ErroApos_CriaTabelaTemp, which closes recordsets and drops
    ''' the tables.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim vcEstrutura As Short
        Dim vcAux As String = ""
        Dim vtCargoSelecionado As Object = Nothing
        Dim locVlSalario As Double
        Dim locVlCarg As Double
        Dim Totfunc As Short
        ' Fixed 20-character title suffix naming the filter; it stays blank for option 2.
        Dim TotCargo As New VB6FixedString(20)
        Dim EstruturaImpresa As Short
        Dim tstSQL As String = ""
        Dim SnpFunc As Object


        ' The temp table must exist before ProcessaFuncionarios deletes from and inserts into it.
        If Not CriaTabelaTemp() Then
            Exit Sub
        End If

        ' The mask holds mm/yyyy; prefixing "01/" turns it into the first day of that month, which
        ' must not be later than glbDtRef.
        If CDate6("01/" & mskdtReferencia.FormattedText) > CDate6(glbDtRef) Then
            supSMsgBox("Período de referência inválido.", 48)
            Exit Sub
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' With no organograma chosen, the main one is used and the listing is forced to analytic,
        ' so employee lines are printed.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            dadosSelecaoFuncionario.inAnalitico = True
        End If

        'verifica quantidade de níveis impressos no cabeçalho
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the deeper of the two selection levels; for example, totalization
        ' level 2 with page-break level 1 gives 2.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        ' Length of the lotação code up to the header level. It is used as the grouping prefix in
        ' the SQL below and in every Left() comparison of the print loop.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        SnpFunc = "Funcionario"

        'cria uma tabela Work com a selecao dos funcionarios
        If (CStr(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)) <> CStr(Format6(glbDtRef, "mm/yyyy", 0, 0))) Or _
            dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            SnpFunc = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(SnpFunc, dadosSelecaoFuncionario, False, False, False)
        End If

        tstSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, " & _
                 "Lotacao.cdOrganograma, Lotacao.cdLotacao, Funcionario.cdCargo, dsCargo, " & _
                 "cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa," & _
                 " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, " & _
                 "Funcionario.CdLocal, Funcionario.cdEscalaTrabalho "

        ' Column x exposes the grouping prefix in the employee query.
        If locNivelCabecalho > 0 Then
            tstSQL = tstSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
        End If

        tstSQL = tstSQL & " FROM Funcionario, " & _
             "Pessoa, " & _
             "Lotacao, " & _
             "Cargo "
        tstSQL = tstSQL & " where Funcionario.CdPessoa = Pessoa.CdPessoa " & _
             " and Lotacao.cdLocal = Funcionario.cdLocal " & _
             " AND Lotacao.cdOrganograma =" & CStr(dadosSelecaoFuncionario.cdOrganograma) & _
             " AND Cargo.cdCargo = Funcionario.cdCargo"

        ' Unless employees dismissed in the month are requested, keeps those with no dismissal
        ' date or dismissed after the cut-off: dtAte plus one month, minus one day. For a dtAte on
        ' the first of a month, that is the same month's last day.
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            tstSQL = tstSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        tstSQL = tstSQL & funSQLSelecao(SnpFunc, dadosSelecaoFuncionario)

        If SnpFunc <> "Funcionario" Then
            tstSQL = subTabWorkFuncionarioSubstituicao(SnpFunc, tstSQL)
        End If

        ' The extra selection clauses are appended before the query runs against the company
        ' database.
        If Not supCreateRecordset(tstSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", 48)
            GoTo sai_ErroApos_CriaTabelaTemp
        End If

        'extrai todos os funcionarios do recordset e grava em uma tabela temporaria ***
        ProcessaFuncionarios(False)

        'pega o recordset temporario ***
        tstSQL = locNomeTabela
        ' The first fill (parTodos False) stops after the first employee that has a lotação, so
        ' this open only checks that at least one row can be produced. The table name alone is
        ' passed as the source.
        If Not supCreateRecordset(tstSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", 48)
            GoTo sai_ErroApos_CriaTabelaTemp
        End If

        'pega o recordset de controle de NIVEIS
        tstSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' Only lotações down to the header level are loaded, so each control row is a possible
        ' level break, sorted by cdLotacao to match the report order.
        If locNivelCabecalho > 0 Then
            tstSQL = tstSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If
        tstSQL = tstSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(tstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        ' No lotação in the organograma means nothing can be grouped, so the run stops here.
        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para classificação.", 48)
            GoTo sai_ErroApos_CriaTabelaTemp
        End If

        TotCargo.Value = ""

        ' The two filter options are tested separately; option 2 leaves the suffix blank.
        If optLimiteMedia0.Value Then
            TotCargo.Value = " - Acima da Média "
        End If

        If optLimiteMedia1.Value Then
            TotCargo.Value = " - Abaixo da Média "
        End If

        ' Title segments are delimited by <@ and @>: company name, then filter and reference
        ' month, then the reference month again.
        If Not supInicializaRelatorio(164, _
                                      "<@" & glbNomeEmpresa & "@>" & _
                                      "<@" & TotCargo.Value & "  Referência: " & Format6(LocDataReferencia, "mm/yyyy", 0, 0) & _
                                      "@>" & "<@Data Ref. " & Format6(LocDataReferencia, "mm/yyyy", 0, 0) & "@>", Nothing) Then
            GoTo sai_ErroApos_CriaTabelaTemp
        End If
        ' Second fill with parTodos True: ProcessaFuncionarios first deletes the probe row, then
        ' writes every employee.
        ProcessaFuncionarios(True)

        'ordena o recordset de acordo com a classificao do cabecalho
        tstSQL = "select * from " & locNomeTabela & " order by "
        If locNivelCabecalho > 0 Then
            'coloco dentro da mascara
            tstSQL = tstSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
        End If
        tstSQL = tstSQL & "CdCargo,"
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            tstSQL = tstSQL & " nmFuncionario "
        Else
            tstSQL = tstSQL & " cdMatricula, sqContrato "
        End If
        If Not supCreateRecordset(tstSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If
        ' Starts at the first sorted row; the grouping below assumes the cursor begins there.
        snpRelatorio.MoveFirst()

        locImprimeCabecalho = 0
        locImprimeCabecalhoCargo = 0
        locImprimeCabecalhoPlano = 0
        locImprimeCabecalhoPadrao = 0
        locImprimeCabecalhoFaixa = 0

        If locNivelCabecalho > 0 Then
            ' Slot 0 is the Total Geral accumulator; the other slots hold open lotação levels up
            ' to the header level.
            VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
        End If
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0

        'totalizador de cargo
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0

        ' Marks the page as fresh so the first ImprimeCabecalho does not emit a form feed.
        glbSaltouPagina = True


        ' Seeds the level stack from the first control row before any employee is read.
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If

        'varre o recordset ***
        While Not snpRelatorio.EOF
            'verifica Quebra de cargo
            If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If

            'verifica antes de sair a quebra Cargo/Lotacao
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            ' Moves the control cursor forward until its prefix matches the employee's, firing a
            ' level break on every lotação it passes. With no levels the condition is already
            ' true.
            While Not (Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            End While

            'verifica depois de sair a quebra Cargo/Lotacao
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            ' Loop over the cargos inside the current lotação group; with no levels it covers the
            ' whole table.
            While (Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNivelCabecalho = 0)

                If glbRelatorioCancelado Then Exit While

                ' Carrega informações adicionais
                tstSQL = "Select * from Cargo where cdCargo = " & snpRelatorio("cdCargo").Value
                If Not supCreateRecordset(tstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                    Exit Sub
                End If
                locVlCargo = 0
                locqtCargo = 0
                locVlCarg = 0
                LocQtListado = 0

                locImprimeCabecalhoCargo = True
                ' A header is printed when fewer than 5 lines remain or a page has just started.
                If glbSaltouPagina Or glbLinhasRestantes < 5 Then
                    ImprimeCabecalho()
                End If
                Totfunc = 0
                EstruturaImpresa = True
                ' Bookmarks the cargo's first row so the cursor can be put back after the
                ' averaging scan.
                vtCargoSelecionado = VB6Support.CloneArray6(snpRelatorio.Bookmark, False)
                locVlSalario = 0
                Dim qtd As Short = 0



                tstSQL = "Select * from Cargo where cdCargo = " & snpRelatorio("cdCargo").Value

                If Not supCreateRecordset(tstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnpCargo) Then
                    Exit Sub
                End If


                ' Sums consecutive rows with this cargo to get the average that drives the filter;
                ' for example, salaries 1000, 2000 and 3000 give qtd 3 and an average of 2000.
                While Not snpRelatorio.EOF
                    If snpRelatorio("cdCargo").Value = SnpCargo("cdCargo").Value Then
                        locVlSalario = locVlSalario + snpRelatorio("vlSalario").Value
                        qtd += 1
                        snpRelatorio.MoveNext()
                    Else
                        Exit While
                    End If
                End While
                ' Puts the cursor back on the cargo's first row so the grouping loops start from
                ' there.
                snpRelatorio.Bookmark = VB6Support.CloneArray6(vtCargoSelecionado)

                ' The guard avoids a division by zero when no row matched.
                If qtd > 0 Then
                    locVlSalario = locVlSalario / qtd
                End If
                ' Per-cargo loop; each pass looks up the salary structure of the current row.
                While (Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNivelCabecalho = 0) And SnpCargo("cdCargo").Value = CShort(snpRelatorio("cdCargo").Value)

                    If glbRelatorioCancelado Then Exit While

                    tstSQL = "Select * from SalarioEstrutura " & _
                    "where cdEstruturaSalarial =" & snpRelatorio("cdEstruturaSalarial").Value
                    If Not supCreateRecordset(tstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpEstrutura) Then
                        Exit Sub
                    End If

                    ' vcEstrutura stays 0 when the structure is not found, which matches rows
                    ' written with structure 0 for employees without a band.
                    vcEstrutura = 0
                    If Not snpEstrutura.EOF Then
                        vcEstrutura = snpEstrutura("cdEstruturaSalarial").Value
                    End If
                    'não tem padrão de salário, so o plano de cargos e salários
                    locvlEstrutura = 0
                    locqtEstrutura = 0
                    locImprimeCabecalhoPlano = True
                    If glbSaltouPagina Or glbLinhasRestantes < 5 Then
                        ImprimeCabecalho()
                        locImprimeCabecalho = -1
                    End If


                    ' Rows of the same lotação group, cargo and structure.
                    While (Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNivelCabecalho = 0) And SnpCargo("cdCargo").Value = CShort(snpRelatorio("cdCargo").Value) And vcEstrutura = CShort(snpRelatorio("cdEstruturaSalarial").Value)

                        If glbRelatorioCancelado Then Exit While

                        ' ProcessaFuncionarios writes " " when the band lookup came back empty;
                        ' such rows are labelled out of band and grouped under vcAux " ".
                        If snpRelatorio("cdFaixaSalarial").Value = " " Then
                            vcAux = " "
                            locdsFaixa = "** Fora de Faixa **"
                        Else
                            If snpRelatorio("cdFaixaSalarial").Value = "0" Then
                                vcAux = " "
                                locdsFaixa = "** Faixa não informada **"
                            Else
                                ' Band description lookup; the band code is single-quoted with
                                ' embedded quotes doubled.
                                tstSQL = "Select * from SalarioFaixa " _
                                         & "where cdEstruturaSalarial =" _
                                         & snpRelatorio("cdEstruturaSalarial").Value _
                                         & " and cdFaixaSalarial = '" _
                                         & Replace(snpRelatorio("cdFaixaSalarial").Value & "", "'", "''") & "'"
                                If Not supCreateRecordset(tstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpFaixa) Then
                                    Exit Sub
                                End If
                                ' vcAux takes the band code from the lookup and must equal the
                                ' row's cdFaixaSalarial for the innermost loop to take the row.
                                vcAux = snpFaixa("cdFaixaSalarial").Value
                                locdsFaixa = snpFaixa("dsFaixaSalarial").Value
                            End If
                        End If
                        locvlFaixa = 0
                        locqtFaixa = 0
                        locImprimeCabecalhoFaixa = True

                        If glbSaltouPagina Or glbLinhasRestantes < 3 Then
                            ImprimeCabecalho()
                        End If
                        ' Innermost loop: one pass per employee row of this band.
                        While (Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNivelCabecalho = 0) And SnpCargo("cdCargo").Value = CShort(snpRelatorio("cdCargo").Value) And vcEstrutura = CShort(snpRelatorio("cdEstruturaSalarial").Value) And vcAux = snpRelatorio("cdFaixaSalarial").Value
                            ' locVlCarg and locqtCargo count every row, filtered or not; locVlCarg
                            ' feeds the VALOR TOTAL column.
                            locVlCarg = locVlCarg + snpRelatorio("vlSalario").Value
                            locqtCargo = locqtCargo + 1

                            ' Option 0 skips salaries at or below the average and option 1 those
                            ' at or above, so a salary equal to the average is listed only under
                            ' option 2. With 1000/2000/3000, option 0 lists only 3000 and option 1
                            ' only 1000.
                            If optLimiteMedia0.Value AndAlso snpRelatorio("vlSalario").Value <= locVlSalario Then
                                GoTo nexti
                            End If

                            If optLimiteMedia1.Value AndAlso snpRelatorio("vlSalario").Value >= locVlSalario Then
                                GoTo nexti
                            End If

                            ' Only salaries that passed the filter reach this sum.
                            locVlCargo = locVlCargo + snpRelatorio("vlSalario").Value
                            If locNivelCabecalho > 0 Then
                                ' A pending cargo page break is taken here, so it happens only
                                ' when an employee is about to print.
                                If locSaltarDePagina Then
                                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                                    glbSaltouPagina = True
                                    locSaltarDePagina = False
                                    locImprimeCabecalho = True
                                End If
                            End If
                            'verifica glbRelatorioCancelado
                            If glbRelatorioCancelado Then Exit While
                            ' On a new page, reprints the headings for the chosen sequence:
                            ' lotações only, or the cargo name then the lotações. After a cargo
                            ' break without a page jump, only the cargo name is printed.
                            If (glbSaltouPagina Or locImprimeCabecalho) Then
                                locImprimeCabecalho = False
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        ' Imprimir Nome da lotação
                                        ImprimeNomeLotacoes(locNivelCabecalho)
                                    Else
                                        'imprimir o nome do cargo
                                        ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", CStr(snpRelatorio("cdCargo").Value), "cdCargo", "dsCargo", ""))
                                        'Imprimir Nome da lotação
                                        ImprimeNomeLotacoes(locNivelCabecalho)
                                    End If
                                Else
                                    ' Quando a oção de quebra de cargo não está selecionada
                                    'Imprimir Nome da lotação
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                            ElseIf locQuebrouCargo Then
                                'Como houve a quebra do cargo e não houve salto de página
                                'imprime o nome do cargo logo abaixo do nome da lotação.
                                ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", CStr(snpRelatorio("cdCargo").Value), "cdCargo", "dsCargo", ""))
                            End If
                            If dadosSelecaoFuncionario.inAnalitico Then
                                ' Forces a form feed when fewer than 2 lines remain for the
                                ' employee line.
                                If (glbLinhasRestantes < 2) And Not glbSaltouPagina Then
                                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                                End If
                                If glbSaltouPagina Then ImprimeCabecalho()
                                locLinha = Space(132)
                                ' Without lotação levels, the cargo heading is printed once per
                                ' cargo and again after a page jump.
                                If locNivelCabecalho = 0 Then
                                    If (EstruturaImpresa Or glbSaltouPagina) Then
                                        supImprimeLinha(Space(3) & "Cargo: " & Format6(SnpCargo("cdCargo").Value, "0000", 0, 0) & "-" & _
                                            SnpCargo("dsCargo").Value, "")
                                        EstruturaImpresa = False
                                    End If
                                End If
                                ' Columns match ImprimeCabecalho: registration/contract in 11
                                ' characters from column 1, name in 30 from column 13, salary in
                                ' 11 from column 45.
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value, 11, "D", 1)
                                supMontaLinha(locLinha, snpRelatorio("nmFuncionario").Value, 30, "E", 13)
                                supMontaLinha(locLinha, Format6(snpRelatorio("vlSalario").Value, "#,###,##0.00", 0, 0), 11, "D", 45)
                                supImprimeLinha(locLinha, "")
                            End If
                            LocQtListado = LocQtListado + 1
                            ' Totfunc marks that this cargo listed someone; only then are the
                            ' cargo total and level totals written.
                            Totfunc = True
                            locImprimeTotal = -1
' Filtered rows jump here: they still advance the cursor and count in reglidos, but are not
' listed.
nexti:
                            snpRelatorio.MoveNext()

                            ' reglidos counts every row read at the control row's level;
                            ' Imprimir_Totais_Por_Nivel prints a level only when this is nonzero.
                            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                            If snpRelatorio.EOF Then Exit While
                        End While
                        If glbLinhasRestantes < 3 And Not glbSaltouPagina Then
                            supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                        End If
                        If glbSaltouPagina Then ImprimeCabecalho()
                        locLinha = Space(132)


                        ' EOF checks at every nesting level end the enclosing loops, so no loop
                        ' condition reads fields past the last row.
                        If snpRelatorio.EOF Then Exit While
                    End While
                    ' The structure recordset is reopened for each structure group, so it is
                    ' closed here.
                    snpEstrutura.Close()

                    locImprimeCabecalhoPadrao = 0
                    If glbLinhasRestantes < 3 And Not glbSaltouPagina Then
                        supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                    End If
                    If glbSaltouPagina Then ImprimeCabecalho()
                    locLinha = Space(132)
                    If snpRelatorio.EOF Then
                        Exit While
                    End If
                End While
                'impresso do relatório
                locImprimeCabecalhoPlano = 0

                If glbLinhasRestantes < 3 And Not glbSaltouPagina Then
                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                End If
                If glbSaltouPagina Then ImprimeCabecalho()
                locLinha = Space(132)
                ' The cargo total line is printed only without lotação levels. With the example
                ' and option 0 it reads VALOR 3000, VALOR TOTAL 6000, QTDE 3, MÉDIA 2000.
                If Totfunc Then
                    If locNivelCabecalho = 0 Then
                        supImprimeLinha("", "")

                        supMontaLinha(locLinha, Left("Total do Cargo " & SnpCargo("dsCargo").Value & " " & String6(57, "."), 57), 57, "E", 4)
                        supMontaLinha(locLinha, Format6(locVlCargo, "#,###,##0.00", 0, 0), 11, "D", 45)
                        supMontaLinha(locLinha, Format6(locVlCarg, "#,###,##0.00", 0, 0), 13, "D", 59)
                        supMontaLinha(locLinha, Format6(qtd, "###0", 0, 0), 4, "D", 75)
                        supMontaLinha(locLinha, Format6(locVlSalario, "#,###,##0.00", 0, 0), 11, "D", 82)
                        supImprimeLinha(locLinha, "")
                        ' With a filter on, a second line gives the listed count, which is 1 in
                        ' the example.
                        If Not optLimiteMedia2.Value Then
                            supMontaLinha(locLinha, "Total de Funcionários " & String6(33, "."), 57, "E", 4)
                            supMontaLinha(locLinha, Format6(LocQtListado, "###0", 0, 0), 4, "D", 75)
                            supImprimeLinha(locLinha, "")
                        End If
                        supImprimeLinha("", "")
                    End If
                    'incrementa os totalizadores e os contadores de linhas
                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 + locVlCargo
                    ' Together with valor1, these accumulate on the slot of the control row's
                    ' level: valor1 the listed sum, valor2 all salaries, valor3 all employees,
                    ' valor4 listed employees. Level breaks later roll them up to the parent
                    ' slots.
                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 + locVlCarg
                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor3 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor3 + qtd
                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor4 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor4 + LocQtListado
                End If
                If snpRelatorio.EOF Then
                    Exit While
                End If
            End While
            ' Without levels, the single pass above has already consumed every row.
            If locNivelCabecalho = 0 Then
                Exit While
            End If
            locImprimeCabecalhoCargo = 0
            locImprimeCabecalho = True
            ' Counts finished lotação groups so the next cargo break knows output exists.
            locVlrTotalCargo = locVlrTotalCargo + 1
            If snpRelatorio.EOF Then Exit While
        End While
        ' Final flush: closing levels down to 1, then the last cargo, then down to 0 prints every
        ' open level and Total Geral.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If

        ' Ends the report before the shared cleanup below.
        supFinalizaRelatorio(Nothing)

' Common exit for the GoTo paths and the normal end. It closes recordsets while ignoring errors
' from ones never opened or already closed, drops the work table if one was built, then drops the
' temp table.
sai_ErroApos_CriaTabelaTemp:
        'ignora erro se RecordSet já foi Closed
        On Error Resume Next
        snpRelatorio.Close()
        snpFaixa.Close()
        snpPadrao.Close()
        snpLotacao.Close()
        If SnpFunc <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(SnpFunc)
        End If
        On Error GoTo 0

        DestroiTabelaTemp()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Resets the filter to option 2 and returns focus to the button bar.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            InicializaObjetos()
            optLimiteMedia2.Value = True
            supVoltaCampo(sbbButtonBar)
        Catch Exception As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the selection screen's display flags before showing it. The chosen end date then
    ''' becomes the report month in the mask and, as the first day of that month, in
    ''' LocDataReferencia.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtReferencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            LocDataReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Catch Exception As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the temp table with bracketed [dbo] names. It returns True (-1) on success and False
    ''' on an error or a failed call, which makes printing stop.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short
        Dim tstSQL As String
        CriaTabelaTemp = True
        'Cria uma tabela temporaria para acumular os funcionarios ***
        On Error GoTo cmdExecuta_Click_ErroCria
        tstSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        tstSQL = tstSQL & "[cdLotacao] [varchar] (50) NULL ,"
        tstSQL = tstSQL & "[cdCargo] [smallint] NULL ,"
        tstSQL = tstSQL & "[nrSequenciaFaixa] [int] NULL  ,"
        tstSQL = tstSQL & "[cdEstruturaSalarial] [int] NULL  ,"
        tstSQL = tstSQL & "[cdFaixaSalarial] [varchar] (50) NULL ,"
        tstSQL = tstSQL & "[dsFaixaSalarial] [varchar] (50) NULL ,"
        tstSQL = tstSQL & "[nmFuncionario] [varchar] (50) NULL ,"
        tstSQL = tstSQL & "[cdMatricula] [float] NULL ,"
        tstSQL = tstSQL & "[sqContrato] [smallint] NULL ,"
        tstSQL = tstSQL & "[cdOrganograma] [smallint] NULL ,"
        tstSQL = tstSQL & "[vlSalario] [money] NULL ,"
        tstSQL = tstSQL & "[vlSalarioFaixa] [money] NULL)"
        ' Called without a recordset argument, only to run the CREATE statement.
        If Not supCreateRecordset(tstSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma) Then
            CriaTabelaTemp = False
        End If
        Exit Function
' Any runtime error during creation lands here and reports failure.
cmdExecuta_Click_ErroCria:
        On Error Resume Next
        CriaTabelaTemp = False
    End Function
    ''' <summary>
    ''' Drops the temp table; the result of the call is ignored.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        If Not supCreateRecordset("Drop Table " & locNomeTabela, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Names the temp table from the timer value formatted to six digits. It also seeds the
    ''' reference date from glbDtRef, both in the selection object and in the mask.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
            InicializaObjetos()
            dadosSelecaoFuncionario.dtAte = glbDtRef
            LocDataReferencia = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskdtReferencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
        Catch Exception As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the cargo-break option on the shared selection object and closes lookup recordsets,
    ''' ignoring errors for ones that are not open.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        dadosSelecaoFuncionario.inOpcaoQuebraCargo = False
        On Error Resume Next
        SnpCargo.Close()
        snpPadrao.Close()
        snpFaixa.Close()

    End Sub
    ''' <summary>
    ''' Starts a page: a form feed unless a page has just started, then the column header between
    ''' dashed rules, then the open lotação names. The names are skipped while a filtered report has
    ''' listed nobody yet.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim locLinha As String = ""

        If Not glbSaltouPagina Then
            supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
        End If

        supImprimeLinha(String6(132, "-"), "")

        locLinha = Space(132)
        ' Column starts 1, 13, 45, 59, 75 and 82 are the same ones the employee, cargo-total and
        ' level-total lines use.
        supMontaLinha(locLinha, "MATR/CONTR", 11, "E", 1)
        supMontaLinha(locLinha, "NOME", 30, "E", 13)
        supMontaLinha(locLinha, "VALOR", 11, "D", 45)
        supMontaLinha(locLinha, "VALOR TOTAL", 13, "D", 59)
        supMontaLinha(locLinha, "QTDE", 4, "D", 75)
        supMontaLinha(locLinha, "MÉDIA", 11, "D", 82)
        supImprimeLinha(locLinha, "")

        supImprimeLinha(String6(132, "-"), "")
        locSaltaLinhasCabecalho = 0
        If (LocQtListado = 0) And Not optLimiteMedia2.Value Then
        Else
            ImprimeNomeLotacoes(locNivelCabecalho)
        End If

    End Sub

    ''' <summary>
    ''' Prints the cargo heading and clears locQuebrouCargo, so the heading appears once per cargo
    ''' break.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        supImprimeLinha(CStr(parcdCargo) & " - " & parDsCargo, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the names of open levels 1 to parNivel, each indented by its level number in spaces,
    ''' so level 2 gets two spaces. It runs only in analytic mode and when levels are used.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim i As Short
        Dim Linha As String = ""

        If locNivelCabecalho = 0 Then Exit Sub
        If dadosSelecaoFuncionario.inAnalitico = Not False Then
            If Not locSaltaLinhasCabecalho Then
                supImprimeLinha("", "")
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            For i = 1 To parNivel
                Linha = String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
                supImprimeLinha(Linha, "<N>")
            Next i

            supImprimeLinha("", "")
            locSaltaLinhasCabecalho = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints one level's totals when the level is within the totalization depth and has both rows
    ''' read and employees counted. The average column is valor2/valor3, and valor3 cannot be zero
    ''' there; for example, 10000 over 5 employees prints 2000.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        If (Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao) AndAlso CBool(locTabNiveis(Nivel).reglidos) AndAlso CBool(locTabNiveis(Nivel).valor3) Then
            ' At or above the page-break level, glbSaltouPagina is set so the header logic treats
            ' the next output as a new page.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                glbSaltouPagina = True
            End If
            locImprimeCabecalho = True
            ' A blank separator is printed once after a run of employee lines.
            If locImprimeTotal Then
                supImprimeLinha("", "")
                locImprimeTotal = 0
            End If
            ' The level name goes out with the "<CR>" tag, and the values are then written into
            ' the shared locLinha buffer.
            supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")

            supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor1, "#,###,##0.00", 0, 0), 11, "D", 45)
            supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor2, "#,###,##0.00", 0, 0), 13, "D", 59)
            supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor3, "###0", 0, 0), 4, "D", 75)
            supMontaLinha(locLinha, Format6((locTabNiveis(Nivel).valor2 / locTabNiveis(Nivel).valor3), "#,###,##0.00", 0, 0), 11, "D", 82)
            supImprimeLinha(locLinha, "")

            If Not optLimiteMedia2.Value Then
                supMontaLinha(locLinha, "Total de Funcionários " & String6(33, "."), 57, "E", 4)
                supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor4, "###0", 0, 0), 4, "D", 75)
                supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Option 2 (no filter) is the starting state.
    ''' </summary>
    Private Sub InicializaObjetos()
        optLimiteMedia2.Value = True
    End Sub
    ''' <summary>
    ''' A nonzero ZeraNivel blanks the slot's identity; zero fills it from the current control row,
    ''' with the masked code plus "-" plus nmLotacao as its name. The accumulators are zeroed in
    ''' both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
        'totalizador de salários dos funcionários
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).valor4 = 0
    End Sub
    ''' <summary>
    ''' Copies employees from snpFuncionario into the emptied temp table. With parTodos False it
    ''' stops after the first inserted row; with True it writes them all. Employees whose cdLocal
    ''' has no lotação in the organograma are skipped, and a failed lotação query or insert ends the
    ''' loop.
    ''' </summary>
    Private Sub ProcessaFuncionarios(ByVal parTodos As Short)
        Dim locCdCargo As Short
        Dim locCdGrupoFaixaSalarial As Short
        Dim locNrSequencia As Short
        Dim glbSlrFixoMensal As Double
        Dim locSlrFixoFaixaMes As Double
        Dim glbSlrFixoSemana1 As Short
        Dim glbSlrFixoSemana2 As Short
        Dim glbSlrFixoSemana3 As Short
        Dim glbSlrFixoSemana4 As Short
        Dim locDsEstruturaSalarial As String = ""
        Dim locCdEstruturaSalarial As Short
        Dim locCdFaixaSalarial As String = ""
        Dim locDsFaixaSalarial As String = ""
        Dim LocCdMatricula As String
        Dim locSqContrato As String
        Dim locCdEscala As String
        Dim locEstrutura As Integer
        Dim locNrSequenciaFaixa As Integer
        Dim locSlrFixoAnt As Double
        Dim locCdFilial As Integer
        Dim locCdLocal As Integer
        Dim locCdLotacao As Short
        Dim locCdCargoAnt As Short
        Dim locAuxiliar1 As Short
        Dim locAuxiliar2 As Short

        'limpar a tabela de Work
        If (Not supCreateRecordset("Delete from " & locNomeTabela, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma)) = 0 Then
            ' Reached only when the delete call returns True.
            snpFuncionario.MoveFirst()

            While Not snpFuncionario.EOF
                If Not supCreateRecordset("Select * from Lotacao" & _
                    " where cdOrganograma =" & CStr(dadosSelecaoFuncionario.cdOrganograma) & _
                    " and cdLocal = " & snpFuncionario("cdlocal").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpLotacao) Then
                    Exit While
                End If
                If Not snpLotacao.EOF Then
                    locCdCargo = snpFuncionario("cdCargo").Value
                    locCdEstruturaSalarial = snpFuncionario("cdEstruturaSalarial").Value
                    locCdGrupoFaixaSalarial = snpFuncionario("cdGrupoFaixaSalarial").Value
                    ' A null sequence is read as 0, here and in the insert.
                    locNrSequencia = If(IsNull(snpFuncionario("nrSequenciaFaixa").Value), 0, snpFuncionario("nrSequenciaFaixa").Value)
                    LocCdMatricula = snpFuncionario("cdMatricula").Value
                    locSqContrato = snpFuncionario("Sqcontrato").Value
                    locCdEscala = snpFuncionario("cdEscalaTrabalho").Value
                    ' The output variables are reset before each salary lookup; the first call
                    ' passes structure -1.
                    locEstrutura = -1
                    locNrSequenciaFaixa = 0
                    locSlrFixoAnt = 0
                    locCdFilial = 0
                    locCdLocal = 0
                    locCdLotacao = 0
                    locCdCargoAnt = 0
                    locAuxiliar1 = 0
                    locAuxiliar2 = 0

                    Call BuscaSalario(LocCdMatricula, locSqContrato, locCdEscala, locEstrutura, CStr(LocDataReferencia), locDsEstruturaSalarial, glbSlrFixoMensal, locSlrFixoFaixaMes, glbSlrFixoSemana1, glbSlrFixoSemana2, glbSlrFixoSemana3, glbSlrFixoSemana4, glbSlrFixoFaixaMes, locNrSequenciaFaixa, locSlrFixoAnt, locCdFilial, locCdLocal, locCdLotacao, locCdCargoAnt, locAuxiliar1, locAuxiliar2)

                    ' If no monthly fixed salary came back, the lookup is repeated with structure
                    ' 0. If it is still zero, the band's monthly value locSlrFixoFaixaMes is used
                    ' instead.
                    If CBool(glbSlrFixoMensal) = False Then
                        LocCdMatricula = snpFuncionario("cdMatricula").Value
                        locSqContrato = snpFuncionario("Sqcontrato").Value
                        locCdEscala = snpFuncionario("cdEscalaTrabalho").Value
                        locEstrutura = 0
                        locNrSequenciaFaixa = 0
                        locSlrFixoAnt = 0
                        locCdFilial = 0
                        locCdLocal = 0
                        locCdLotacao = 0
                        locCdCargoAnt = 0
                        locAuxiliar1 = 0
                        locAuxiliar2 = 0

                        Call BuscaSalario(LocCdMatricula, locSqContrato, locCdEscala, locEstrutura, _
                                    CStr(LocDataReferencia), locDsEstruturaSalarial, _
                                    glbSlrFixoMensal, locSlrFixoFaixaMes, glbSlrFixoSemana1, _
                                     glbSlrFixoSemana2, glbSlrFixoSemana3, glbSlrFixoSemana4, _
                                glbSlrFixoFaixaMes, locNrSequenciaFaixa, locSlrFixoAnt, locCdFilial, locCdLocal, locCdLotacao, locCdCargoAnt, locAuxiliar1, locAuxiliar2)
                    End If

                    If CBool(glbSlrFixoMensal) = False Then glbSlrFixoMensal = locSlrFixoFaixaMes

                    ' Salary history for the reference date is fetched with the current cargo,
                    ' band group, sequence and structure.
                    Call BuscaHistSalarial(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, LocDataReferencia, locCdCargo, locCdGrupoFaixaSalarial, locNrSequencia, locCdEstruturaSalarial)
                    ' A non-empty result is split on "@" into structure, band code and
                    ' description; for example "12@A3@Faixa A3" gives 12, "A3" and "Faixa A3". An
                    ' empty result sets structure 0 and band " ".
                    locDsFaixaSalarial = ProcuraSalarioFaixa(locCdEstruturaSalarial, locCdGrupoFaixaSalarial, locNrSequencia, "")
                    If locDsFaixaSalarial = "" Then
                        locCdEstruturaSalarial = 0
                        locCdFaixaSalarial = " "
                    Else
                        locCdEstruturaSalarial = Mid(locDsFaixaSalarial, 1, InStr(locDsFaixaSalarial, "@") - 1)
                        locDsFaixaSalarial = Mid(locDsFaixaSalarial, InStr(locDsFaixaSalarial, "@") + 1)
                        locCdFaixaSalarial = Mid(locDsFaixaSalarial, 1, InStr(locDsFaixaSalarial, "@") - 1)
                        locDsFaixaSalarial = Mid(locDsFaixaSalarial, InStr(locDsFaixaSalarial, "@") + 1)
                    End If
                    ' The description is cut to 50 characters to fit the varchar(50)
                    ' dsFaixaSalarial column.
                    If Not IsNothing(locDsFaixaSalarial) Then
                        If locDsFaixaSalarial.Length > 50 Then
                            locDsFaixaSalarial = locDsFaixaSalarial.Substring(0, 50)
                        End If
                    End If

                    ' Text values are double-quoted after supDuplicaAspas, cdLotacao is
                    ' single-quoted with quotes doubled, and amounts are written by
                    ' supConverteNumeroFormatoAmericano. cdOrganograma comes from the lotação row.
                    If Not supCreateRecordset("INSERT INTO " & locNomeTabela & _
                                              "(cdMatricula,sqContrato,nmFuncionario,cdCargo,nrSequenciaFaixa,cdEstruturaSalarial," & _
                                              "cdFaixaSalarial,dsFaixaSalarial,cdOrganograma,cdLotacao,vlSalario," & _
                                              "vlSalarioFaixa) values (" & _
                                              snpFuncionario("cdMatricula").Value & "," & _
                                              snpFuncionario("Sqcontrato").Value & "," & _
                                              """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """," & _
                                              snpFuncionario("cdCargo").Value & "," & _
                                              If(IsNull(snpFuncionario("nrSequenciaFaixa").Value), 0, snpFuncionario("nrSequenciaFaixa").Value) & "," & _
                                              locCdEstruturaSalarial & "," & _
                                              """" & supDuplicaAspas(locCdFaixaSalarial) & """," & _
                                              """" & supDuplicaAspas(locDsFaixaSalarial) & """," & _
                                              snpLotacao("cdOrganograma").Value & ",'" & _
                        Replace(snpFuncionario("cdLotacao").Value & "", "'", "''") & "'," & _
                         supConverteNumeroFormatoAmericano(glbSlrFixoMensal) & "," & _
                         supConverteNumeroFormatoAmericano(locSlrFixoFaixaMes) & ")", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma) Then
                        Exit While
                    End If
                    ' The probe run stops after the first successful insert.
                    If Not parTodos Then
                        Exit While
                    End If

                End If

                ' Also reached for employees without a lotação, which are skipped.
                snpFuncionario.MoveNext()
            End While
        End If
    End Sub
End Class
