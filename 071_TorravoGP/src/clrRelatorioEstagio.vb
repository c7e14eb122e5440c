' Drives a probationary-period evaluation screen and its two printed reports. Form_Load fills the
' date fields with defaults and creates a temporary table named in locNomeTabela. Leaving the Até
' field runs LeituraAvaliacaoSeleciona, which refills that table with evaluations of the selected
' employees and shows them in the grid. The print button runs ImprimeListagem and/or
' ImprimeExtrato; both join the temporary table with Funcionario, Pessoa and Lotacao, then walk
' the rows in step with a lotação control recordset. While they walk, Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo keep the level table, cargo totals and page-jump flags stored in shared
' fields. Form_Unload drops the temporary table.
Imports System.Math
Imports GPForms.frmSeleciona
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods


Public Class clrRelatorioEstagio
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shape of one evaluation row: employee key (cdMatricula with sqContrato), name, evaluation
    ''' date held as text, and two numeric identifiers.
    ''' </summary>
    Friend Structure typAvaliacao
        Dim cdMatricula    As Integer
        Dim sqContrato     As Short 
        Dim dsNome         As String
        Dim dtAvaliacao    As String
        Dim idAvaliacao    As Double
        Dim idTeste        As Double
    End Structure

    ''' <summary>
    ''' Selection criteria filled by the Seleciona screen in sbbButtonBar_OutrosEventos. Holds the
    ''' organograma, the totalization and page-jump levels, the cargo break options, the order
    ''' choice and the De/Até dates. funSQLSelecao and both print routines read it.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private locArray()              As typAvaliacao
    ''' <summary>
    ''' Name of the per-form temporary table, "TMP" plus six digits of Timer6, set in Form_Load.
    ''' Every query in the class reads or writes it, and TabelaTempDestroi drops it on unload.
    ''' </summary>
    Private locNomeTabela           As String = ""
    ''' <summary>
    ''' Cancel flag stored as a Short (True is -1). cmdCancelaProcesso_Click sets it, and
    ''' LeituraAvaliacaoSeleciona polls it on each employee after DoEvents6 lets the click run.
    ''' </summary>
    Private locCancelaProcesso      As Short
    Private snpFuncionario          As VBLibrary.DAORecordset
    ''' <summary>
    ''' Lotação rows of the selected organograma, ordered by cdLotacao and shared between the print
    ''' loops and the break helpers. Its current row supplies cdLotacao, nmLotacao and nrNivel to
    ''' Inicializar_Array_De_Niveis and to the page-jump tests. FimRelatorioImprime closes it.
    ''' </summary>
    Private snpControleQuebra       As VBLibrary.DAORecordset
    ''' <summary>
    ''' Lotação edit mask from ProcuraMascaraLotacao, applied by supEditaMascara whenever a lotação
    ''' code is printed.
    ''' </summary>
    Private LocMascara              As New VBLibrary.VB6FixedString(50)

    ''' <summary>
    ''' Length of the lotação code prefix down to the header level. It is used in the ORDER BY
    ''' LEFT(...) clause and in the prefix match that advances snpControleQuebra. It stays 0 when no
    ''' header level is set.
    ''' </summary>
    Private locTamanhoMascara       As Short
    ''' <summary>
    ''' The larger of nrNivelTotalizacao and nrNivelSaltoPagina. For example, totalization 2 and
    ''' page jump 3 give 3, so headers and the control recordset go down to level 3.
    ''' </summary>
    Private locNivelCabecalho       As Short
    ''' <summary>
    ''' The cargo code of the current cargo group. Analisar_Quebra_De_Cargo compares the next cargo
    ''' against it to detect a change.
    ''' </summary>
    Private locCdCargoAnterior      As Short
    ''' <summary>
    ''' Count printed as the cargo total. A total is printed only when it is above 0, and it is
    ''' reset on each cargo change.
    ''' </summary>
    Private locVlrTotalCargo        As Double
    ''' <summary>
    ''' Set to -1 by the break helpers to ask for a form feed before the next employee. The print
    ''' loops honour it only when a header level exists, and clear it after feeding.
    ''' </summary>
    Private locSaltarDePagina       As Short
    ''' <summary>
    ''' Set to -1 when a cargo total is printed. While no full header is due, this makes the loop
    ''' reprint the new cargo's name. ImprimeNomeCargo clears it.
    ''' </summary>
    Private locQuebrouCargo         As Short
    ''' <summary>
    ''' Level table. Index 0 is the grand total, and indexes 1..locNivelCabecalho hold the open
    ''' lotação at each level with its name and counters. Child counters are added into the parent
    ''' when a level closes.
    ''' </summary>
    Private locTabNiveis()          As GlbTotais
    ''' <summary>
    ''' Index of the deepest open level in locTabNiveis. Only Analisar_Quebra_De_Nivel moves it.
    ''' </summary>
    Private locIndNivel             As Short
    ''' <summary>
    ''' Set to -1 after totals are printed or after a page jump, so the next employee is preceded by
    ''' the lotação/cargo header.
    ''' </summary>
    Private locImprimeCabecalho     As Short
    Private locImprimeTotal         As Short
    ''' <summary>
    ''' Print buffer that supMontaLinha fills column by column, sized to the 132-column layout.
    ''' </summary>
    Private locLinha                As String = ""

    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

    Public WithEvents pnlAviso As SUControls.SUSSPanel

    Public WithEvents mskDtDe As SUControls.ISUMask

    Public WithEvents mskdtAte As SUControls.ISUMask

    Public WithEvents trgMovimento As SUControls.ISUGrid

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents chkListagem As SUControls.ISUCheckBox

    Public WithEvents chkExtrato As SUControls.ISUCheckBox


    ''' <summary>
    ''' Prints one page per joined row, holding the employee identification and the evaluation
    ''' stages (calendar entries of Tipo 10). The stages run back from the stage dated dtAvaliacao
    ''' while cargo and contract situation stay the same. The page then gives the afastamento and
    ''' falta day counts clipped to that period, and ends with a signature block and a form feed.
    ''' Break handling is the same as in ImprimeListagem.
    ''' </summary>
    Private Sub ImprimeExtrato()

        Dim snpFuncionario As VBLibrary.DAORecordset
        Dim sqlString      As String
        Dim locContPeriodo As Short
        Dim locInd2        As Short
        Dim locDtIni_Avalic As String = ""
        Dim locDtInicio    As String = ""
        Dim locTamMatricula As Short
        Dim locTamCargo    As Short
        Dim locFaltas      As Short
        Dim locFunc        As Short
        Dim locSitContrato As Short
        Dim locFunc_Cargo  As Short
        Dim locFunc_Sit_Cont As Short
        Dim intInd         As Short
        Dim locInd1        As Short

        ' An organograma of 0 means none was chosen in the selection, so the main organograma is
        ' used.
        If dadosSelecaoFuncionario.cdOrganograma = 0
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        locTamanhoMascara = 0

        If locNivelCabecalho > 0
            ' The prefix length comes from the code that Monta_Lotacao builds for the header
            ' level. If that code has 4 characters, sorting and matching use only the first 4
            ' characters of each cdLotacao.
            locTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' "Funcionario" means the live table is queried. Otherwise this holds the name of a work
        ' table that the SQL is rewritten to use, and FimRelatorioImprime later deletes it.
        Dim LocTabelaWork As Object = "Funcionario"

        ' A work table is built when the Até month differs from the reference month or when the
        ' cedência or função options are on. Its name is "Work" plus six Timer6 digits, and it is
        ' built from the same selection.
        If CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            LocTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(LocTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Joining the temporary table on matrícula and contract limits the report to employees
        ' that LeituraAvaliacaoSeleciona stored. The report gets one row per stored evaluation
        ' date. Lotações are taken from the main organograma only.
        sqlString = "SELECT Pessoa.CdPessoa" &
                          ", Pessoa.NmPessoa" &
                          ", Funcionario.CdMatricula" &
                          ", Funcionario.SqContrato" &
                          ", Funcionario.CdLocal" &
                          ", CdCargo" &
                          ", Lotacao.cdOrganograma" &
                          ", Lotacao.CdLotacao" &
                          ", dtAvaliacao " &
                    "FROM Funcionario, Pessoa, Lotacao, " & locNomeTabela & " " &
                    "WHERE Funcionario.CdPessoa  = Pessoa.CdPessoa " &
                    "AND   Funcionario.CdLocal   = Lotacao.cdLocal " &
                    "AND   Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal & " " &
                    "AND   (" &
                               locNomeTabela & ".cdMatricula = Funcionario.cdMatricula AND " &
                               locNomeTabela & ".sqContrato  = Funcionario.sqContrato " &
                          ")"

        ' The sort order must match the break logic. Cargo comes first for cargo-then-lotação,
        ' then the lotação code when a header level exists, then cargo for lotação-then-cargo, and
        ' finally name or matrícula. If the sort differs, the same lotação or cargo shows up in
        ' several separate groups.
        sqlString = sqlString & " ORDER BY "
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            sqlString = sqlString & "Funcionario.CdCargo,"
        End If
        If locNivelCabecalho > 0 Then
            sqlString = sqlString & "Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, " & locTamanhoMascara & "), "
        End If
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            sqlString = sqlString & "Funcionario.CdCargo,"
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            sqlString = sqlString & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            sqlString = sqlString & " Funcionario.cdmatricula, Funcionario.sqContrato "
        End If

        If LocTabelaWork <> "Funcionario"
            ' Rewrites the Funcionario references in the finished SQL to point at the work table.
            sqlString = subTabWorkFuncionarioSubstituicao(LocTabelaWork, sqlString)
        End If

        If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpFuncionario)
            Exit Sub
        End If

        ' The recordset is closed here rather than through FimRelatorioImprime, because that
        ' routine also closes snpControleQuebra, which is not open yet.
        If snpFuncionario.EOF
            snpFuncionario.Close()
            supSMsgBox("Não foram Selecionados Registros", vbExclamation + vbOkOnly)
            Exit Sub
        End If

        ' Control recordset: all lotações of the chosen organograma, limited to levels no deeper
        ' than the header level, in code order. Walking it alongside the sorted employees reveals
        ' each lotação boundary.
        sqlString = "SELECT * " &
                    "FROM Lotacao " &
                    "WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If locNivelCabecalho > 0
            sqlString = sqlString & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If
        sqlString = sqlString & " ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpControleQuebra)
            Exit Sub
        End If

        If snpControleQuebra.EOF
            supSMsgBox("Não existe Lotação para Classificação", vbExclamation + vbOkOnly)
            FimRelatorioImprime(snpFuncionario, LocTabelaWork)
            Exit Sub
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Opens the report at width 218. The title is passed as "<@...@>" segments: company,
        ' report name, reference month and a blank column-header segment.
        If Not supInicializaRelatorio(218, "<@" & glbNomeEmpresa & "@><@" & Space(50) & "Extrato Avaliação@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
            FimRelatorioImprime(snpFuncionario, LocTabelaWork)
            Exit Sub
        End If

        locLinha = Space(132)

        ' The array spans 0..locNivelCabecalho. With no header level it still spans 0..1, so the
        ' first control row can open index 1.
        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Index 0 is reset as the grand total. Inicializar_Array_De_Niveis never zeroes its
        ' counters, so it collects the whole run.
        locTabNiveis(0).Nivel    = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome     = "Total Geral"
        locTabNiveis(0).ValAtu   = 0
        locTabNiveis(0).reglidos = 0
        locCdCargoAnterior       = 0
        locVlrTotalCargo         = 0

        ' Primes the level table from the first lotação row. A deeper level than the current entry
        ' opens the next index.
        Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo
            ' Primes the cargo tracker. With the previous cargo 0 and the count 0, no total is
            ' printed here; it only records the first cargo.
            Analisar_Quebra_De_Cargo(snpFuncionario!cdcargo.Value)
        End If

        ' Turns off any active On Error handler here, so a failure raises to the Try in
        ' sbbButtonBar_Imprime.
        On Error GoTo 0

        Do While Not snpFuncionario.EOF
            ' Under cargo-then-lotação order, a new cargo restarts the lotação walk. The control
            ' recordset is rewound and Analisar_Quebra_De_Nivel(1) closes the open levels, so
            ' lotação totals restart under the new cargo.
            If locCdCargoAnterior <> snpFuncionario!cdcargo.Value
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao)
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo)
                Analisar_Quebra_De_Cargo(snpFuncionario!cdcargo.Value)
            End If

            ' Advances the control recordset until its code prefix equals the employee's, and each
            ' step runs the level break that closes the lotações passed over. For example, with
            ' prefix length 4, an employee in "0102..." and the control at "0101...", the loop
            ' moves once. With no header level the condition is true at once and the loop never
            ' runs.
            Do While Not (Left(snpFuncionario!cdLotacao.Value, locTamanhoMascara) = Left(snpControleQuebra!cdLotacao.Value, locTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
            Loop

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao
                Analisar_Quebra_De_Cargo(snpFuncionario!cdcargo.Value)
            End If

            ' Honours a page-jump request from the break helpers. It emits Chr(12), marks the page
            ' as jumped and asks for a header.
            If locNivelCabecalho > 0 And locSaltarDePagina
                supImprimeLinha(Chr6(12S), "")
                glbSaltouPagina   = -1
                locSaltarDePagina   = 0
                locImprimeCabecalho = -1
            End If

            If glbRelatorioCancelado
                Exit Do
            End If

            ' A full header (rule, then lotação names with or without the cargo name, depending on
            ' the sequence option) follows a page jump or a totals block.
            If glbSaltouPagina Or locImprimeCabecalho
                supImprimeLinha(String6(132, "-"), "")
                locImprimeCabecalho = 0

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        ImprimeNomeCargo(snpFuncionario!cdcargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdcargo.Value, "cdCargo", "dsCargo", ""))
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If

            Else
               ' Without a full header, a cargo break only reprints the cargo name.
               If locQuebrouCargo
                   ImprimeNomeCargo(snpFuncionario!cdcargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdcargo.Value, "cdCargo", "dsCargo", ""))
               End If
            End If

            ' Called for the current matrícula and contract before ArrayCalendarioAvaliacao is
            ' scanned below.
            CriaCalendarioAvaliacao(snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value)

            ' supMontaLinha places text into the line buffer with a width, an alignment ("D" or
            ' "E") and a start column. The "@@@@@@-@" mask puts a dash before the last character
            ' of the matrícula.
            supMontaLinha(LocLinha, "Matrícula:", 10,      "D", 3)
            supMontaLinha(LocLinha, Format6(snpFuncionario!cdMatricula.Value, "@@@@@@-@", 0, 0),  8, "D", 14)
            supMontaLinha(LocLinha, "/" ,   1, "D", 24)
            supMontaLinha(LocLinha, Format6(snpFuncionario!sqContrato.Value, "@@", 0, 0), 2, "E", 26)
            supImprimeLinha(LocLinha, "")

            supMontaLinha(LocLinha, "Nome:",  5,      "D", 3)
            supMontaLinha(LocLinha, Mid(snpFuncionario!nmPessoa.Value, 1, 60), 60, "E", 10)
            supImprimeLinha(LocLinha, "")

            supMontaLinha(LocLinha, "Cargo:",  6,      "D", 3)
            supMontaLinha(LocLinha, Format6(snpFuncionario!cdcargo.Value, "@@@@", 0, 0), 4, "D", 10)
            supMontaLinha(LocLinha, BuscaDescricao("Cargo", snpFuncionario!cdcargo.Value, "cdCargo", "dscargo", ""), 40, "E", 20)
            supImprimeLinha(LocLinha, "")

            supMontaLinha(LocLinha, "Lotação:", 8, "D", 3)
            supMontaLinha(LocLinha, supEditaMascara(snpFuncionario!cdLotacao.Value, LocMascara.Value) &
                                    " - " & LeituraLotacao(snpFuncionario!cdLotacao.Value, glbcdOrganogramaPrincipal), 80, "E", 14)
            supImprimeLinha(LocLinha, "")

            supImprimeLinha("", "")
            supMontaLinha(LocLinha, "Etapa        Data               NGD         Pontos", 50, "E", 45)
            supImprimeLinha(LocLinha, "")

            locContPeriodo = 0
            locInd2        = 0
            locFunc        = 0

            ' Looks for the Tipo 10 stage whose start date equals this row's dtAvaliacao. Both
            ' dates are formatted dd/mm/yyyy, which is enough for an equality test. If no stage
            ' matches, locFunc stays 0.
            For intInd = 1 To UBound6(ArrayCalendarioAvaliacao, 1)

                If ArrayCalendarioAvaliacao(intInd).Tipo = 10 And Format6(ArrayCalendarioAvaliacao(intInd).DataInicio, "dd/mm/yyyy", 0, 0) = Format6(snpFuncionario!dtAvaliacao.Value, "dd/mm/yyyy", 0, 0) Then
                    locFunc         = intInd
                    locFunc_Cargo   = ArrayCalendarioAvaliacao(intInd).Cargo
                    locFunc_Sit_Cont = ArrayCalendarioAvaliacao(intInd).SituacaoContrato
                    locDtInicio     =  ArrayCalendarioAvaliacao(intInd).DataInicio
                    Exit For
                End If
            Next intInd

            ' Walks back from the matched stage over the Tipo 10 entries while cargo and contract
            ' situation match it. locInd2 ends at the earliest such entry and locDtIni_Avalic at
            ' its start. For example, with stages at 2, 4 and 6, a match at 6 and a different
            ' cargo at 2, locInd2 becomes 4.
            locInd2 = 1
            For locInd1 = locFunc To 0 Step -1
                If ArrayCalendarioAvaliacao(locInd1).Tipo = 10
                    If Not (locFunc_Cargo = ArrayCalendarioAvaliacao(locInd1).Cargo) Or Not (locFunc_Sit_Cont = ArrayCalendarioAvaliacao(locInd1).SituacaoContrato)
                        Exit For
                    End If
                    locInd2 = locInd1
                    locDtIni_Avalic = ArrayCalendarioAvaliacao(locInd1).DataInicio
                End If
            Next locInd1

            ' Prints the stages from locInd2 to locFunc, numbered from 1, with start date, NGD and
            ' points. Entries of other types in that range are skipped.
            For intInd = locInd2 To locFunc
                If ArrayCalendarioAvaliacao(intInd).Tipo = 10
                    locContPeriodo = locContPeriodo + 1
                    supMontaLinha(LocLinha, Format6(locContPeriodo, "####", 0, 0), 10, "D", 40)
                    supMontaLinha(LocLinha, Format6(ArrayCalendarioAvaliacao(intInd).DataInicio, "dd/mm/yyyy", 0, 0), 10, "E", 55)
                    supMontaLinha(LocLinha, Format6(ArrayCalendarioAvaliacao(intInd).NGD, "0.00", 0, 0), 10, "D", 70)
                    supMontaLinha(LocLinha, Format6(ArrayCalendarioAvaliacao(intInd).Pontos, "0.00", 0, 0), 10, "D", 85)
                    supImprimeLinha(LocLinha, "")
                End If
            Next intInd
            If Not glbSaltouPagina
                supImprimeLinha(String6(132, "-"), "")
                supImprimeLinha("", "")
            End If

            supMontaLinha(LocLinha, "Ocorrências do Período", 30, "E", 10)
            supImprimeLinha(LocLinha, "")

            ' Per employee, locTamCargo holds one occurrence's clipped day span. locTamMatricula
            ' sums Tipo 1 spans and locFaltas sums Tipo 2 spans.
            locTamCargo = 0
            locTamMatricula = 0
            locSitContrato  = 0
            locFaltas       = 0

            ' Clips each occurrence of Tipo 1, 2 or 3 to the evaluation period from
            ' locDtIni_Avalic to locDtInicio. Dates are compared as yyyy/mm/dd strings, so string
            ' order matches date order.
            For intInd = 1 To UBound6(ArrayCalendarioAvaliacao, 1)
                If ArrayCalendarioAvaliacao(intInd).Tipo = 1 Or ArrayCalendarioAvaliacao(intInd).Tipo = 2 Or ArrayCalendarioAvaliacao(intInd).Tipo = 3
                    locTamCargo = 0
                    ' Case of an occurrence lying strictly inside the period: its own length is
                    ' counted.
                    If Format6(locDtIni_Avalic, "yyyy/mm/dd", 0, 0) < Format6(ArrayCalendarioAvaliacao(intInd).DataInicio, "yyyy/mm/dd", 0, 0) And Format6(locDtInicio, "yyyy/mm/dd", 0, 0) > Format6(ArrayCalendarioAvaliacao(intInd).DataFim, "yyyy/mm/dd", 0, 0)
                        locTamCargo = DateDiff6("d", ArrayCalendarioAvaliacao(intInd).DataInicio, ArrayCalendarioAvaliacao(intInd).DataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                    ElseIf Format6(locDtIni_Avalic, "yyyy/mm/dd", 0, 0) >= Format6(ArrayCalendarioAvaliacao(intInd).DataInicio, "yyyy/mm/dd", 0, 0) And Format6(locDtIni_Avalic, "yyyy/mm/dd", 0, 0) <= Format6(ArrayCalendarioAvaliacao(intInd).DataFim, "yyyy/mm/dd", 0, 0)
                        If Format6(locDtInicio, "yyyy/mm/dd", 0, 0) > Format6(ArrayCalendarioAvaliacao(intInd).DataFim, "yyyy/mm/dd", 0, 0)
                            locTamCargo = DateDiff6("d", locDtIni_Avalic, ArrayCalendarioAvaliacao(intInd).DataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Else
                            locTamCargo = DateDiff6("d", locDtIni_Avalic, locDtInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        End If

                    ElseIf Format6(locDtInicio, "yyyy/mm/dd", 0, 0) >= Format6(ArrayCalendarioAvaliacao(intInd).DataInicio, "yyyy/mm/dd", 0, 0) And Format6(locDtInicio, "yyyy/mm/dd", 0, 0) <= Format6(ArrayCalendarioAvaliacao(intInd).DataFim, "yyyy/mm/dd", 0, 0)
                        If Format6(locDtIni_Avalic, "yyyy/mm/dd", 0, 0) > Format6(ArrayCalendarioAvaliacao(intInd).DataInicio, "yyyy/mm/dd", 0, 0)
                            locTamCargo = DateDiff6("d", locDtIni_Avalic, locDtInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Else
                            locTamCargo = DateDiff6("d", ArrayCalendarioAvaliacao(intInd).DataInicio, locDtInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        End If
                    End If

                    ' Adding 1 makes the count inclusive: an occurrence from day 10 to day 14
                    ' gives DateDiff 4 and adds 5 days. A span of 0, as for a one-day occurrence,
                    ' fails this test and adds nothing. Tipo 3 matches no Case, so it adds nothing
                    ' either.
                    If locTamCargo > 0
                        Select Case ArrayCalendarioAvaliacao(intInd).Tipo
                            Case 1
                                locTamMatricula = locTamMatricula + (locTamCargo + 1)

                            Case 2
                                locFaltas    = locFaltas    + (locTamCargo + 1)

                        End Select

                    End If

                End If

            Next intInd

            supMontaLinha(LocLinha, "Quantidade de dias de Afastamento:", 35, "E", 10)
            supMontaLinha(LocLinha, locTamMatricula, 5, "D", 50)
            supImprimeLinha(LocLinha, "")

            supMontaLinha(LocLinha, "Quantidade de dias de Falta:", 35, "E", 10)
            supMontaLinha(LocLinha, locFaltas, 5, "D", 50)
            supImprimeLinha(LocLinha, "")


            supMontaLinha(LocLinha, "Quantidade de dias Função:", 35, "E", 10)
            supMontaLinha(LocLinha, locSitContrato, 5, "D", 50)
            supImprimeLinha(LocLinha, "")

            supImprimeLinha(LocLinha, "")
            supImprimeLinha(LocLinha, "")
            supImprimeLinha(LocLinha, "")

            supMontaLinha(LocLinha, "Solicitamos parecer final homologado ou não quanto ao merecimento da estabilidade.", 100, "E", 30)
            supImprimeLinha(LocLinha, "")

            supImprimeLinha(LocLinha, "")
            supImprimeLinha(LocLinha, "")
            supImprimeLinha(LocLinha, "")
            supImprimeLinha(LocLinha, "")

            supMontaLinha(LocLinha, "_______________________________________", 40, "E", 70)
            supImprimeLinha(LocLinha, "")
            supMontaLinha(LocLinha, "Divisão de Desenvolvimento Pessoal - RH", 40, "E", 70)
            supImprimeLinha(LocLinha, "")

            ' The form feed after each employee starts every extract on a new page.
            supImprimeLinha(Chr6(12S), "")
            If glbRelatorioCancelado
               Exit Do
            End If

            snpFuncionario.MoveNext()
        Loop

        ' After a cancel, the report is closed without the final totals and the data is released.
        If glbRelatorioCancelado
            supFinalizaRelatorio(Nothing)
            FimRelatorioImprime(snpFuncionario, LocTabelaWork)
            Exit Sub
        End If

        ' Flushes the remaining breaks at the end. Level 1 closes the lotação levels, cargo 0
        ' prints the last cargo total, and level 0 unwinds down to the grand total.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If

        supFinalizaRelatorio(Nothing)
        FimRelatorioImprime(snpFuncionario, LocTabelaWork)

    End Sub

    ''' <summary>
    ''' Prints one line per joined row: matrícula/contract, name and stored evaluation date. The
    ''' query, sort order, control recordset and break handling are the same as in ImprimeExtrato,
    ''' so changes to the break sequence must be made in both.
    ''' </summary>
    Private Sub ImprimeListagem()

        Dim snpFuncionario As VBLibrary.DAORecordset

        If dadosSelecaoFuncionario.cdOrganograma = 0
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        locTamanhoMascara = 0

        If locNivelCabecalho > 0
            locTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        Dim LocTabelaWork As Object = "Funcionario"

        If CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            LocTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(LocTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Unlike the extract, this query reads dtAvaliacao from the temporary table by name, and
        ' that date is printed in the last column.
        Dim sqlString As String = "SELECT Pessoa.CdPessoa" &
                                      ", Pessoa.NmPessoa" &
                                      ", " & locNomeTabela &  ".dtAvaliacao" &
                                      ", Funcionario.CdMatricula" &
                                      ", Funcionario.SqContrato" &
                                      ", Funcionario.CdLocal" &
                                      ", CdCargo" &
                                      ", Lotacao.cdOrganograma" &
                                      ", Lotacao.CdLotacao " &
                                  "FROM Funcionario, Pessoa, Lotacao, " & locNomeTabela & " " &
                                  "WHERE Funcionario.CdPessoa  = Pessoa.CdPessoa " &
                                  "AND Funcionario.CdLocal     = Lotacao.cdLocal " &
                                  "AND Lotacao.cdOrganograma   = " & glbcdOrganogramaPrincipal & " " &
                                  "AND (" &
                                               locNomeTabela & ".cdMatricula = Funcionario.cdMatricula AND " &
                                               locNomeTabela & ".sqContrato  = Funcionario.sqContrato " &
                                       ")"

        sqlString = sqlString & " ORDER BY "

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao
            sqlString = sqlString & "Funcionario.CdCargo,"
        End If

        If locNivelCabecalho > 0
            sqlString = sqlString & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & locTamanhoMascara & "), "
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo
            sqlString = sqlString & "Funcionario.CdCargo,"
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A"
            sqlString = sqlString & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            sqlString = sqlString & " Funcionario.cdmatricula, Funcionario.sqContrato "
        End If

        If LocTabelaWork <> "Funcionario"
            sqlString = subTabWorkFuncionarioSubstituicao(LocTabelaWork, sqlString)
        End If

        If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpFuncionario)
            Exit Sub
        End If

        If snpFuncionario.EOF
            snpFuncionario.Close()
            supSMsgBox("Não foram Selecionados Registros", vbExclamation + vbOkOnly)
            Exit Sub
        End If

        sqlString = "SELECT * " &
                    "FROM Lotacao " &
                    "WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If locNivelCabecalho > 0
            sqlString = sqlString & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        sqlString = sqlString & " ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpControleQuebra)
            Exit Sub
        End If

        If snpControleQuebra.EOF
            supSMsgBox("Não existe Lotação para Classificação", vbExclamation + vbOkOnly)
            FimRelatorioImprime(snpFuncionario, LocTabelaWork)
            Exit Sub
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The fourth title segment carries the column captions, and the detail columns below are
        ' placed to line up under them.
        If Not supInicializaRelatorio(218, "<@" & glbNomeEmpresa & "@><@" & Space(50) & "Término Estágio Probatório@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@                 Matrícula   Nome                                                      Data @>", Nothing)
            FimRelatorioImprime(snpFuncionario, LocTabelaWork)
            Exit Sub
        End If

        locLinha = Space(132)

        If locNivelCabecalho > 0
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        locTabNiveis(0).Nivel    = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome     = "Total Geral"
        locTabNiveis(0).ValAtu   = 0
        locTabNiveis(0).reglidos = 0
        locCdCargoAnterior       = 0
        locVlrTotalCargo         = 0

        Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo
            Analisar_Quebra_De_Cargo(snpFuncionario!cdcargo.Value)
        End If

        On Error GoTo 0

        Do While Not snpFuncionario.EOF
            If locCdCargoAnterior <> snpFuncionario!cdcargo.Value
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao)
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo)
                Analisar_Quebra_De_Cargo(snpFuncionario!cdcargo.Value)
            End If

            ' Same prefix walk as in ImprimeExtrato: control rows are advanced until the
            ' employee's lotação prefix matches, closing the levels passed over.
            Do While Not (Left(snpFuncionario!cdLotacao.Value, locTamanhoMascara) = Left(snpControleQuebra!cdLotacao.Value, locTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
            Loop

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao)
                Analisar_Quebra_De_Cargo(snpFuncionario!cdcargo.Value)
            End If

            If locNivelCabecalho > 0 And locSaltarDePagina
                supImprimeLinha(Chr6(12S), "")
                glbSaltouPagina   = -1
                locSaltarDePagina   = 0
                locImprimeCabecalho = -1
            End If

            If glbRelatorioCancelado
                Exit Do
            End If

            If glbSaltouPagina Or locImprimeCabecalho
                supImprimeLinha(String6(132, "-"), "")
                locImprimeCabecalho = 0

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        ImprimeNomeCargo(snpFuncionario!cdcargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdcargo.Value, "cdCargo", "dsCargo", ""))
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If

            Else
                If locQuebrouCargo
                    ImprimeNomeCargo(snpFuncionario!cdcargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdcargo.Value, "cdCargo", "dsCargo", ""))
                End If
            End If

            ' The columns (matrícula at 14, contract at 26, name at 30, date at 95) line up with
            ' the column captions set in supInicializaRelatorio.
            supMontaLinha(LocLinha, Format6(snpFuncionario!cdMatricula.Value, "@@@@@@-@", 0, 0),  8, "D", 14)
            supMontaLinha(LocLinha, "/" ,   1, "D", 24)
            supMontaLinha(LocLinha, Format6(snpFuncionario!Sqcontrato.Value, "@@", 0, 0), 2, "E", 26)
            supMontaLinha(LocLinha, Mid(snpFuncionario!nmPessoa.Value, 1, 60),   60, "E", 30)
            ' The date value is passed as the recordset returns it, with no Format6 applied.
            supMontaLinha(LocLinha, snpFuncionario!dtAvaliacao.Value,   10, "E", 95)
            supImprimeLinha(LocLinha, "")

            If glbRelatorioCancelado
                Exit Do
            End If

            snpFuncionario.MoveNext()

        Loop

        If glbRelatorioCancelado
            supFinalizaRelatorio(Nothing)
            FimRelatorioImprime(snpFuncionario, LocTabelaWork)
            Exit Sub
        End If

        ' The same end-of-run flush as in the extract, which prints the last cargo total and the
        ' level totals up to the grand total.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If

        supFinalizaRelatorio(Nothing)
        FimRelatorioImprime(snpFuncionario, LocTabelaWork)

    End Sub

    ''' <summary>
    ''' Shared cleanup for both reports. It closes both recordsets, so snpControleQuebra must
    ''' already be open when it is called. It also restores the mouse pointer and drops the work
    ''' table when one was built. On Error Resume Next keeps a failed drop from raising.
    ''' </summary>
    Private Sub FimRelatorioImprime(snpFuncionario As VBLibrary.DAORecordset, LocTabelaWork As Object)

        snpFuncionario.Close()
        snpControleQuebra.Close()
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        On Error Resume Next

        If LocTabelaWork <> "Funcionario"
            subTabWorkFuncionarioDelecao(LocTabelaWork)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the temporary table for the current De/Até range. For each selected employee it
    ''' reads the extra days of the contract situation, then copies every AV_Funcionario evaluation
    ''' with inRevisao = 3 in the widened range into the table. It finally binds the table, ordered
    ''' by employee and date, to trgMovimento. Both print routines depend on this table.
    ''' </summary>
    Private Sub LeituraAvaliacaoSeleciona()

        Dim snpFuncionario As VBLibrary.DAORecordset
        Dim snpAvaliacao   As VBLibrary.DAORecordset
        Dim sqlString      As String
        Dim snpSituacao    As VBLibrary.DAORecordset
        Dim locSitContrato As Short
        Dim locCont        As Double

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The cancel button and the progress panel are shown only in the desktop environment.
        If supAmbienteDesktop()
            cmdCancelaProcesso.Visible = True
            pnlAviso.Visible      = True
        End If

        locCancelaProcesso = 0

        ' Empties the previous load, so the table only ever holds the current range. The return
        ' value is not acted on.
        sqlString = "DELETE * " &
                    "FROM " & locNomeTabela

        If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma) Then
        End If

        ' funSQLSelecao appends the filters from the selection screen. The sort by matrícula and
        ' contract drives the progress count.
        sqlString = "SELECT Funcionario.cdMatricula" &
                          ",Funcionario.sqContrato" &
                          ",Funcionario.cdSituacaoContrato" &
                          ",nmPessoa " &
                    "FROM Funcionario, Pessoa " &
                    "WHERE Pessoa.cdPessoa = Funcionario.cdPessoa " &
                          funSQLSelecao("Funcionario", dadosSelecaoFuncionario) & " " &
                    "ORDER BY Funcionario.cdMatricula, Funcionario.sqContrato"

        If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpFuncionario)

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            If supAmbienteDesktop()
                cmdCancelaProcesso.Visible = False
                pnlAviso.Visible = False
            End If

            Exit Sub
        End If

        ' DoEvents6 lets a pending cancel click set locCancelaProcesso. The flag is then checked
        ' before each employee.
        Do While Not snpFuncionario.EOF
            DoEvents6()
            If locCancelaProcesso
                snpFuncionario.Close()
                If supAmbienteDesktop()
                    pnlAviso.Visible      = False
                    cmdCancelaProcesso.Visible  = False
                End If
                If locCancelaProcesso Then
                    supSMsgBox("Processo cancelado pelo usuário!", 48)
                End If
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                ' Clears the form after a cancel, leaving whatever rows were already inserted in
                ' the temporary table.
                supLimpaForm(Form)

                Exit Sub
            End If
            locCont = locCont + 1
            If supAmbienteDesktop() Then
                ' Progress appears as "n de total" using the employee recordset's RecordCount.
                pnlAviso.Caption = locCont & " de " & snpFuncionario.RecordCount
            End If

            ' Extra days read from AV_SituacaoContrato.nrDiasEPfinal widen the upper bound of the
            ' search. They default to 0 when the situation is not found, and they reset for each
            ' employee.
            locSitContrato = 0

            If supCreateRecordset("SELECT * " &
                                  "FROM AV_SituacaoContrato " &
                                  "WHERE cdSituacaoContrato = " & snpFuncionario!cdSituacaoContrato.Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpSituacao) Then
                If Not snpSituacao.EOF Then
                    locSitContrato = snpSituacao!nrDiasEPfinal.Value
                End If
                snpSituacao.Close()
            End If

            ' Dates go in as #mm/dd/yyyy# literals. The upper bound is Até plus the situation's
            ' extra days; for example, 30 extra days move the search end 30 days past Até.
            sqlString = "SELECT * " &
                        "FROM AV_Funcionario" &
                        " WHERE " &
                        "(" &
                             " cdMatricula = " & snpFuncionario!cdMatricula.Value & " AND " &
                             " sqContrato  = " & snpFuncionario!sqContrato.Value &
                        " ) " &
                        "AND AV_Funcionario.inRevisao = 3" &
                        " AND AV_Funcionario.dtAvaliacao BETWEEN #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & _
                        "# " & "AND #" & Format6(DateAdd6("d", locSitContrato, mskdtAte.Text), "mm/dd/yyyy", 0, 0) & _
                        "# " & "ORDER BY dtAvaliacao"

            If supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpAvaliacao)
                If Not snpAvaliacao.EOF
                    Do While Not snpAvaliacao.EOF
                        ' Inserts one row per evaluation. The name has its quotes doubled by
                        ' supDuplicaAspas and is wrapped in double quotes, nrNotaFinal is set to 0
                        ' and dsObs is left empty. The result is not acted on, so the loop
                        ' continues with the next evaluation either way.
                        If Not supCreateRecordset("INSERT INTO " & locNomeTabela & _
                                  " ( " &
                                  "cdMatricula, " &
                                  "sqContrato, " &
                                  "nmFuncionario, " &
                                  "dtAvaliacao, " &
                                  "idAvaliacao," &
                                  "nrNotaFinal," &
                                  "dsObs" &
                                  " ) " &
                                  "VALUES " &
                                  "( " &
                                  snpFuncionario!cdMatricula.Value & _
                                  ", " & snpFuncionario!sqContrato.Value & _
                                  ", " & """" & supDuplicaAspas(snpFuncionario!nmPessoa.Value) & """" & _
                                  ", " & "#" & Format6(snpAvaliacao!dtAvaliacao.Value, "mm/dd/yyyy", 0, 0) & "#" & _
                                  ", " & snpAvaliacao!cdAvaliacao.Value & _
                                  ", " & "0" & _
                                  ", " & """" & """" & _
                                  ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma) Then

                        End If
                        snpAvaliacao.MoveNext()
                    Loop
                End If
                snpAvaliacao.Close()
            End If

            snpFuncionario.MoveNext()

        Loop

        snpFuncionario.Close()

        ' Reads the refilled table back, ordered like its key: matrícula, contract and date.
        If Not supCreateRecordset("SELECT * " &
                              "FROM " & locNomeTabela & " " &
                              "ORDER BY cdMatricula, sqContrato, dtAvaliacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbLeitura, glbPlataforma, snpAvaliacao) Then

        End If

        ' If no rows were inserted, the grid is cleared and the user is told, so the printed
        ' reports would find nothing.
        If snpAvaliacao.EOF
            If supAmbienteDesktop()
                pnlAviso.Visible      = False
                cmdCancelaProcesso.Visible  = False
            End If
            supSMsgBox("Não há dados a serem consultados!", vbExclamation + vbOkOnly)
            snpAvaliacao.Close()
            trgMovimento.Clear()
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The recordset is handed to the grid, which shows it, so it is not closed here.
        trgMovimento.Recordset = snpAvaliacao
        trgMovimento.Refresh(0)

        DoEvents6()

        If supAmbienteDesktop()
            cmdCancelaProcesso.Visible  = False
            pnlAviso.Visible      = False
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Only raises the flag. The loading loop stops at its next check, after its DoEvents6.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()

        Try

            locCancelaProcesso = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving Até is what starts a load. Moving to the button bar skips the load so its buttons
    ''' act first. The field must be filled, valid and a real date that is not earlier than De. Both
    ''' date fields are disabled while LeituraAvaliacaoSeleciona runs, so the range cannot change in
    ''' the middle of a load.
    ''' </summary>
    Public Sub mskdtAte_Leave()

        Try

            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdtAte) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskdtAte) Then
                Exit Sub
            End If

            If Not supValidaData(mskdtAte, Nothing) Then
                Exit Sub
            End If

            If IsDate6(mskdtAte.Text) AndAlso IsDate6(mskDtDe.Text) AndAlso CDate(mskdtAte.Text) < CDate(mskDtDe.Text) Then
                supSMsgBox("Data Até não pode ser menor que Data De.", vbExclamation + vbOkOnly)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            mskDtDe.Enabled     = False
            mskdtAte.Enabled    = False

            LeituraAvaliacaoSeleciona()

            mskDtDe.Enabled     = True
            mskdtAte.Enabled    = True

            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only validates the De date. Loading is triggered from the Até field.
    ''' </summary>
    Public Sub mskDtDe_Leave()

        Try

            If Not supCampoPreenchido(mskDtDe) Then
                Exit Sub
            End If

            If Not supValidaData(mskDtDe, Nothing) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' If the selection holds no valid De date, the range defaults to glbDtRef up to glbDtRef plus
    ''' one month minus one day. The checked reports then run in order; the listing first and then
    ''' the extract, each reopening its own data.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try

            If Not IsDate6(dadosSelecaoFuncionario.dtDe)
                dadosSelecaoFuncionario.dtDe  = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            If chkListagem.Value = 1
                ImprimeListagem()
            End If

            If chkExtrato.Value = 1
                ImprimeExtrato()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the grid rows only; the temporary table is left unchanged.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            trgMovimento.Rows = 0
            trgMovimento.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' "Seleciona" sets the selection screen's options: dismissed employees are hidden and
    ''' excluded, and the cedência, função, date-range and other panels are shown. It passes in the
    ''' current dates, opens the screen, and afterwards copies any changed dates back into the
    ''' fields.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"

                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                    dadosSelecaoFuncionario.dtDe = mskDtDe.Text
                    dadosSelecaoFuncionario.dtAte = mskdtAte.Text
                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                    mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                    mskdtAte.Text = dadosSelecaoFuncionario.dtAte

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Called with the cargo of the next row. On a change, it prints the previous cargo's total if
    ''' that total is above 0 and sets locQuebrouCargo. If the control row's level is no deeper than
    ''' the page-jump level, or the cargo page-jump option is on, it asks for a page jump unless one
    ''' just happened. Cargo 0 is used to force the last total at the end of a run.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        If locCdCargoAnterior <> CargoLido
            If locVlrTotalCargo > 0
                locQuebrouCargo = -1
                supImprimeLinha("", "")
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina
                locSaltarDePagina = -1
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo   = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the cargo code and description followed by a blank line. Clearing locQuebrouCargo
    ''' stops the loop from printing the same cargo header again.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)


        supImprimeLinha(parcdCargo & " - " & parDsCargo, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Prints the names of the open levels 1..parNivel, each indented by as many spaces as its
    ''' stored level, so level 2 gets two spaces.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)

        Dim locInd As Short

        For locInd = 1 To parNivel
            supImprimeLinha(String6(locTabNiveis(locInd).Nivel, " ") & locTabNiveis(locInd).nome, "<N>")
        Next locInd

        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Only levels up to nrNivelTotalizacao get totals. Each such level may ask for a page jump and
    ''' always asks for a header before the next employee. The name, "Total" and the employee count
    ''' are printed only when reglidos is above 0.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)

        Dim locNomeTotal As New VBLibrary.VB6FixedString(43)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao
            If snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina
                locSaltarDePagina = -1
            End If
            locImprimeCabecalho = -1
            If locImprimeTotal
                supImprimeLinha("", "")
                locImprimeTotal = 0
            End If
            If locTabNiveis(Nivel).reglidos > 0

                supImprimeLinha(locTabNiveis(Nivel).nome, "")

                locLinha = Space(132)
                supMontaLinha(LocLinha, "Total", 5, "E", 83)
                supImprimeLinha(LocLinha, "")

                supImprimeLinha(String6(61, " ") & "Quantidade de Funcionários ==> " & Format6(locTabNiveis(nivel).reglidos, "##0", 0, 0), "")

            End If
        End If

    End Sub

    ''' <summary>
    ''' With ZeraNivel set, the entry is cleared. Otherwise it is loaded from the current control
    ''' row, with its index stored as Nivel and its name built as the masked code, "-" and
    ''' nmLotacao. Counters are zeroed only for a nonzero index, so entry 0 keeps the grand total.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel as Short, ByVal ZeraNivel as Short)

        If ZeraNivel
            locTabNiveis(Nivel).Nivel  = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome   = ""
        Else
            locTabNiveis(Nivel).Nivel  = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            locTabNiveis(Nivel).nome   = (supEditaMascara(snpControleQuebra!cdLotacao.Value, LocMascara.Value) & "-") & snpControleQuebra!nmLotacao.Value
        End If


        If Nivel
            locTabNiveis(Nivel).ValAtu   = 0
            locTabNiveis(Nivel).reglidos = 0
        End If

    End Sub

    ''' <summary>
    ''' Three cases against the deepest open entry. A deeper level opens exactly one new index, so
    ''' control rows are expected to reach each level before its children. The same level with a
    ''' different code adds the counters into the parent, prints them and reloads the entry. A
    ''' shallower level unwinds from the deepest index down to NivelLido. For example, from index 3
    ''' with NivelLido 1, levels 3 and 2 are totalled and cleared, level 1 is totalled and reloaded,
    ''' and locIndNivel becomes 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)

        Dim intInd  As Short
        Dim IntIndice As Short

        If locTabNiveis(locIndNivel).Nivel < NivelLido
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        Else
            If locTabNiveis(locIndNivel).Nivel = NivelLido
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value
                    locTabNiveis(locIndNivel - 1).ValAtu   = locTabNiveis(locIndNivel - 1).ValAtu   + locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(locIndNivel)
                    Inicializar_Array_De_Niveis(locIndNivel, False)
                End If
            Else
                For intInd = locIndNivel To NivelLido Step -1
                    If intInd > 0
                        locTabNiveis(intInd - 1).ValAtu   = locTabNiveis(intInd - 1).ValAtu   + locTabNiveis(intInd).ValAtu
                        locTabNiveis(intInd - 1).reglidos = locTabNiveis(intInd - 1).reglidos + locTabNiveis(intInd).reglidos
                    End If
                    Imprimir_Totais_Por_Nivel(intInd)

                    If intInd > NivelLido
                        IntIndice = -1
                    Else
                        IntIndice = 0
                    End If
                    Inicializar_Array_De_Niveis(intInd, IntIndice)
                Next
                ' When the Step -1 loop ends, intInd is NivelLido - 1, so this sets locIndNivel to
                ' NivelLido. For NivelLido 0 the loop ends at -1 and the index returns to 0.
                If intInd >= 0
                    locIndNivel = intInd + 1
                Else
                    locIndNivel = 0
                End If
            End If
        End If

    End Sub

    Public Sub Form_Load()

        Try

            supCentralizaForm(Form)
            supAtribuiPermissaoBotoes(Form)

            ' The defaults are glbDtRef and glbDtRef plus one month minus one day, the same rule
            ' sbbButtonBar_Imprime applies when the selection has no dates.
            mskDtDe.Text = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            mskdtAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            ' Six digits of Timer6 give each open form its own table name. TabelaTempDestroi drops
            ' it on unload.
            locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            If Not TabelaTempCria() Then
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates locNomeTabela with a key on (cdMatricula, sqContrato, dtAvaliacao), using DDL for
    ''' the current glbPlataforma. It returns -1 when it ends normally and 0 when the index or key
    ''' step fails or the error handler runs. Form_Load does not act on the result.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        Dim sqlString As String = ""

        TabelaTempCria = -1

        On Error GoTo Erro

        Select Case glbPlataforma

            Case TipoBanco.dbTypeACCESS

                sqlString = "CREATE TABLE " & locNomeTabela &
                                                "(" &
                                                "cdMatricula   LONG, " &
                                                "sqContrato    INTEGER, " &
                                                "nmFuncionario TEXT (" & Format(60) & "), " &
                                                "dtAvaliacao   DATE," &
                                                "idAvaliacao   LONG, " &
                                                "nrNotaFinal   DOUBLE, " &
                                                "dsObs         TEXT (50)" &
                                                ") "

                If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                    Exit Function
                End If

                ' The Access primary index makes each matrícula, contract and date unique in the
                ' table.
                sqlString = "CREATE INDEX PrimaryKey" & locNomeTabela &
                            " ON " & locNomeTabela & " (cdMatricula, sqContrato, dtAvaliacao) " &
                            "WITH PRIMARY"

                If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                    TabelaTempCria = 0
                End If

                Exit Function

            Case TipoBanco.dbTypeMSSQL

                sqlString = "CREATE TABLE [dbo].[" & locNomeTabela & "] " & _
                            "( " & _
                                "[cdMatricula] [int]    NOT NULL, " & _
                                "[sqContrato]  [smallint] NOT NULL, " & _
                                "[nmFuncionario]   [varchar] (" & Format(60) & ") NOT NULL, " & _
                                "[dtAvaliacao] [Date] NOT NULL, " & _
                                "[idAvaliacao] [int] NOT NULL, " & _
                                "[nrNotaFinal] [int] NOT NULL, " & _
                                "[dsObs] [varchar] (50) NOT NULL" & _
                            ") "

                If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                    Exit Function
                End If

                ' SQL Server gets a clustered primary key on the same three columns.
                sqlString = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK " & _
                            "ADD CONSTRAINT " & _
                                "PK_" & locNomeTabela & _
                            " PRIMARY KEY  CLUSTERED " & _
                            "( " & _
                                "cdMatricula, " & _
                                "sqContrato, " & _
                                "dtAvaliacao" & _
                            ") "

                If Not supCreateRecordset(sqlString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                    TabelaTempCria = 0
                End If

                Exit Function

            Case TipoBanco.dbTypeORACLE

                sqlString = "CREATE TABLE " & locNomeTabela & _
                            "( " & _
                                "cdMatricula   Number(11,0), " & _
                                "sqContrato    Integer, " & _
                                "nmFuncionario Varchar (" & Format(60) & "), " & _
                                "dtAvaliacao   Date, " & _
                                "idAvaliacao   Integer NOT NULL, " & _
                                "nrNotaFinal   Number(11,0), " & _
                                "dsObs         Varchar (50)" & _
                            ") "
                If glbPlataforma = TipoBanco.dbTypeORACLE7 Then
                    If Not supCreateRecordset(sqlString, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                        GoTo IndexCriacao
                    End If
                    If glbPlataforma = TipoBanco.dbTypeACCESS
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                    GoTo IndexCriacao
                Else
                    If Not supCreateRecordset(sqlString, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma) Then
                        TabelaTempCria = 0
                    End If
                End If
' Both Oracle paths reach the index creation, one by GoTo and the other by falling through.
IndexCriacao:
                sqlString = "CREATE INDEX PrimaryKey" & locNomeTabela & _
                            " ON " & locNomeTabela & " (cdMatricula, sqContrato, dtAvaliacao) " & _
                            "WITH PRIMARY"
                If glbPlataforma = TipoBanco.dbTypeORACLE7
                    If Not supCreateRecordset(sqlString, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                        Exit Function
                    End If
                    If glbPlataforma = TipoBanco.dbTypeACCESS
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                Else
                    If Not supCreateRecordset(sqlString, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma)
                        TabelaTempCria = 0
                    End If
                End If

            Case Else


        End Select

        Exit Function

' Any runtime error in the DDL sets the result to 0. Resume Next then continues with the statement
' after the failing one, so the remaining steps still run.
Erro: 'Tabela já existe ou erro existe

        TabelaTempCria = 0

        Resume Next

    End Function

    ''' <summary>
    ''' Drops the temporary table. The result is not acted on.
    ''' </summary>
    Private Sub TabelaTempDestroi()

        If Not supCreateRecordset("DROP TABLE " & locNomeTabela, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbGravacao, glbPlataforma) Then
        End If


    End Sub

    ''' <summary>
    ''' Dropping the table on unload pairs with its creation in Form_Load.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            TabelaTempDestroi()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador, which the handlers use through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
