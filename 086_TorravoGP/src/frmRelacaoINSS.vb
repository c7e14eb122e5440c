' Prints a contribution-salary report for one employee contract or, with optPessoa, for every
' contract of the same person, in an INSS mode or a pension-fund mode chosen by LocApontador (0 or
' 50). The print handler first checks the column setup in RelacaoINSSColunas and
' RelacaoINSSVerbas. Acumula_Contribuicoes then fills locTabelaCampo with one row per year, month
' and nature, and ClassificaArray reorders it. MontaDadosEmpresa depends on the branch that
' Acumula_Contribuicoes stores in locCdFilial, so that call order must hold. Rows are printed from
' the end of the array backwards with yearly subtotals, a grand total, a salary-change section and
' an optional legal text, and Imprime repeats Cabecalho on every new page.
Imports VBLibrary
Imports SULibrary

Public Class frmRelacaoINSS
    Inherits frmBase

    ''' <summary>
    ''' Branch code used by MontaDadosEmpresa; Acumula_Contribuicoes sets it from the first report
    ''' row or, when no row matches, from the employee record.
    ''' </summary>
    Dim locCdFilial As Short
    ''' <summary>
    ''' Form-level counter shared by several methods: the column-sequence check and the print loop
    ''' in sbbButtonBar_Imprime, the loop in AumentoSalarial, and GravaOpcoes, which stores a return
    ''' value in it. ClassificaArray declares its own local x.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Company registration number padded to 14 digits in Form_Load; MontaDadosEmpresa formats it
    ''' into the CNPJ slot of the company line.
    ''' </summary>
    Dim locnrInscricao As String
    Dim LocEmpresa As VB6FixedString
    Dim LocEndereco As VB6FixedString
    ''' <summary>
    ''' Three 140-character person lines filled by MontaDadosPessoa or MontaDadosPessoaFundo and
    ''' printed by Cabecalho on every page.
    ''' </summary>
    Dim locPessoa1 As VB6FixedString
    Dim locPessoa2 As VB6FixedString
    Dim locPessoa3 As VB6FixedString
    ''' <summary>
    ''' Column-title line built in sbbButtonBar_Imprime and reprinted by Cabecalho after each page
    ''' break.
    ''' </summary>
    Dim locCabVar As VB6FixedString
    ''' <summary>
    ''' Shared 140-character work buffer for printed lines; Cabecalho also writes into it, so its
    ''' content changes whenever a page break occurs.
    ''' </summary>
    Dim locLinha As VB6FixedString
    ''' <summary>
    ''' Per-column year subtotals and grand totals, indexed 1 to locnrColuna; subtotals are added
    ''' into locTotal and zeroed at each year break, and totals are zeroed after the Total Geral
    ''' line.
    ''' </summary>
    Dim locSubTotal() As Decimal
    Dim locTotal() As Decimal
    ''' <summary>
    ''' Number of value columns printed, equal to the highest configured column number minus
    ''' LocApontador.
    ''' </summary>
    Dim locnrColuna As Short
    Dim locLen As Short
    ''' <summary>
    ''' City name filled by MontaDadosEmpresa; it appears in the company line and in the
    ''' place-and-date line that closes AumentoSalarial.
    ''' </summary>
    Dim LocCidade As VB6FixedString
    Dim snpINSSColunas As DAORecordset
    Dim snpInssVerbas As DAORecordset
    Dim snpRelato As DAORecordset
    Dim snpCarga As DAORecordset
    Dim locTabItens() As String
    ''' <summary>
    ''' Report rows. Index 0 is a placeholder that is never printed. From index 1, campo1..campo7
    ''' are column sums kept as "0.00" text, campo8 the year, campo9 the month, campo10 the nature,
    ''' campo11 the contribution sum and campo12 the numeric sort key.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    Dim locVlContr As Double
    ''' <summary>
    ''' 0 in INSS mode, 50 in pension-fund mode. It selects column numbers 1..48 or above 50, and
    ''' the contribution column 0 or 50. It is also subtracted from nrColuna to map a configured
    ''' column onto campo1..campo7.
    ''' </summary>
    Dim LocApontador As Short
    ''' <summary>
    ''' Sort criterion for ClassificaArray, which only handles the value 0 (descending by campo12).
    ''' </summary>
    Dim locOrdemF As Integer
    ''' <summary>
    ''' Full legal text looked up in txtAtoLegal_Leave and word-wrapped at the end of the report.
    ''' </summary>
    Dim LocDsTexto As String
    ''' <summary>
    ''' Set while the lookup button fills txtAtoLegal so that the Leave event that follows skips its
    ''' own validation; Leave clears it again.
    ''' </summary>
    Dim LocF2 As Boolean
    ''' <summary>
    ''' Single-slot buffer (index 1) used by the swap helpers while ClassificaArray runs.
    ''' </summary>
    Dim ArrayWork() As typQualquer
    ''' <summary>
    ''' Employee picker bound to the name, registration and contract fields; its completion event
    ''' resets the To date.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Folds the ledger rows of the period into locTabelaCampo. A new array row starts whenever the
    ''' year, month or nature differs from the last row appended. Signed amounts are summed into
    ''' campo1..campo7 by column. On each new date-and-nature pair, a second query sums the
    ''' contribution verbas into campo11. snpRelato is left open and sbbButtonBar_Imprime closes it.
    ''' </summary>
    Private Sub Acumula_Contribuicoes()
        Dim GBFolha As Short
        Dim GBverba As Short
        Dim Locatual As String
        Dim LocValor As Decimal
        Dim LocMatCont As String

        Dim LocPeriodo1 As String

        Try
            ' Resets the table to the placeholder slot so a second print starts empty; the first
            ' processed row sees UBound 0 and appends row 1.
            ReDim locTabelaCampo(0)

            ' ProcuraCodPessoa converts glbCdMatricula to Integer through its ByRef parameter and
            ' returns "" when no person is found.
            glbCdPessoa = ProcuraCodPessoa(glbCdMatricula)

            'Somente para cálculos Parciais ou Definitivos
            glbSQL = "SELECT TOP 1 InstalacaoRescisao.inNaoTransitaRescFolha "
            glbSQL = glbSQL & " FROM FichaFinanceira, Funcionario, InstalacaoRescisao"
            glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = FichaFinanceira.cdMatricula "
            glbSQL = glbSQL & "   AND Funcionario.sqContrato = FichaFinanceira.sqContrato "
            glbSQL = glbSQL & "   AND FichaFinanceira.tpCalculo = 1"
            If optPessoa.Value Then
                glbSQL = glbSQL & "   AND Funcionario.cdPessoa =" & glbCdPessoa
            Else
                glbSQL = glbSQL & " AND Funcionario.cdMatricula = " & glbCdMatricula
                glbSQL = glbSQL & " AND Funcionario.sqContrato = " & glbSqContrato
            End If

            ' The TOP 1 query reads inNaoTransitaRescFolha from the first row returned for
            ' tpCalculo 1 entries; glbParametro carries the result into the main query built next.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma) Then
                Exit Sub
            End If

            ' glbParametro is a shared global reused as scratch: here a Boolean flag, later the
            ' text of sort keys. It becomes True only when a row exists and its flag is set.
            glbParametro = False

            If Not glbSnapShot.EOF Then
                If glbSnapShot.Item("inNaoTransitaRescFolha").Value Then
                    glbParametro = True
                End If
            End If

            glbSnapShot.Close()

            'Grava Verbas do Relatório
            glbSQL = "SELECT FF.cdMatricula,FF.sqContrato,FF.dtCompetencia, FF.inretificacao, tpCalculo,"
            glbSQL = glbSQL & " Verba.tpCategoria, FF.vlMensal, RelacaoINSSVerbas.*,"
            glbSQL = glbSQL & " Funcionario.cdFilial "
            glbSQL = glbSQL & " FROM FichaFinanceira FF, Funcionario, Verba,RelacaoINSSVerbas"
            glbSQL = glbSQL & " WHERE (FF.cdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & "   AND  FF.sqContrato = Funcionario.SqContrato"
            ' Main branch: ledger entries of calculation types 3, 6 and 9 whose verba is mapped in
            ' RelacaoINSSVerbas with inNatureza equal to the calculation type.
            glbSQL = glbSQL & "   AND  FF.tpCalculo in(3,6,9))"
            If optPessoa.Value Then
                glbSQL = glbSQL & "   AND (Funcionario.CdPessoa=" & glbCdPessoa & ")"
            Else
                glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & glbCdMatricula
                glbSQL = glbSQL & " AND Funcionario.sqContrato = " & glbSqContrato & ")"
            End If
            glbSQL = glbSQL & "   AND (RelacaoINSSVerbas.inNatureza = FF.tpCalculo "
            glbSQL = glbSQL & "   AND  RelacaoINSSVerbas.cdVerba = FF.cdVerba "
            glbSQL = glbSQL & "   AND  Verba.cdVerba = RelacaoINSSVerbas.cdVerba"
            ' Column range by mode: INSS reads columns 1..48 and the fund reads columns above 50.
            ' Columns 0 and 50 hold the contribution verbas and are read separately further down.
            If LocApontador = 0 Then
                glbSQL = glbSQL & " AND NrColuna < 49 and nrColuna > 0"
            Else
                glbSQL = glbSQL & " AND NrColuna > 50"
            End If
            glbSQL = glbSQL & ")"
            ' Dates from the masked fields are reformatted to mm/dd/yyyy between # signs, the
            ' date-literal form this SQL uses.
            glbSQL = glbSQL & " AND dtCompetencia BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "                       AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

            'Precisa estar antes da unioe porque só em carga possui matrícula menor que 0
            If glbParametro Then
                ' With the flag on, type 1 entries are appended by UNION. Unlike the main branch
                ' they are not matched on inNatureza = tpCalculo, so each takes the nature of its
                ' verba mapping.
                glbSQL = glbSQL & " UNION SELECT FF.cdMatricula,FF.sqContrato,FF.dtCompetencia, FF.inretificacao, tpCalculo,"
                glbSQL = glbSQL & " Verba.tpCategoria, FF.vlMensal, RelacaoINSSVerbas.*,"
                glbSQL = glbSQL & " Funcionario.cdFilial "
                glbSQL = glbSQL & " FROM FichaFinanceira FF, Funcionario, Verba,RelacaoINSSVerbas"
                glbSQL = glbSQL & " WHERE (FF.cdMatricula = Funcionario.CdMatricula"
                glbSQL = glbSQL & "   AND  FF.sqContrato = Funcionario.SqContrato"
                glbSQL = glbSQL & "   AND  FF.tpCalculo = 1)"
                If optPessoa.Value Then
                    glbSQL = glbSQL & "   AND (Funcionario.CdPessoa=" & glbCdPessoa & ")"
                Else
                    glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & glbCdMatricula
                    glbSQL = glbSQL & " AND Funcionario.sqContrato = " & glbSqContrato & ")"
                End If
                glbSQL = glbSQL & "   AND (RelacaoINSSVerbas.cdVerba = FF.cdVerba "
                glbSQL = glbSQL & "   AND  Verba.cdVerba = RelacaoINSSVerbas.cdVerba"
                If LocApontador = 0 Then
                    glbSQL = glbSQL & " AND NrColuna < 49 and nrColuna > 0"
                Else
                    glbSQL = glbSQL & " AND NrColuna > 50"
                End If
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " AND dtCompetencia BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "                       AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' Ordering by newest competence, then nature and column, keeps the entries of one
            ' month and nature adjacent, which the row-break test below depends on.
            glbSQL = glbSQL & " ORDER BY FF.dtCompetencia DESC, RelacaoINSSVerbas.inNatureza, RelacaoINSSVerbas.nrColuna "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, snpRelato) Then
                Exit Sub
            End If

            ' With no rows the table stays at UBound 0 and ClassificaArray is not called, so the
            ' report prints headers and zero totals only; the branch is then taken from the
            ' employee record.
            If snpRelato.EOF Then
                locCdFilial = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdFilial")
                Exit Sub
            Else
                locCdFilial = snpRelato.Item("cdFilial").Value
            End If

            ' Seeds the trackers from the first row. The first iteration therefore compares the
            ' row with itself: the GBFolha <> test fails, so the row is processed.
            If Not snpRelato.EOF Then
                GBverba = snpRelato.Item("cdVerba").Value
                GBFolha = snpRelato.Item("tpCalculo").Value
                Locatual = snpRelato.Item("DtCompetencia").Value
                LocMatCont = snpRelato.Item("cdMatricula").Value & CStr(snpRelato.Item("sqContrato").Value)
            End If

            ' A row is skipped only when it has the same contract, verba and competence as the
            ' last processed row but a different calculation type. For example, verba 100 for
            ' 03/2023 from tpCalculo 9 followed by the same verba from tpCalculo 1 is counted
            ' once. The trackers change only inside the If, so the comparison is always against
            ' the last processed row.
            Do While Not snpRelato.EOF

                'Define quebra do grupo Competencia - Natureza
                If Not (LocMatCont = snpRelato.Item("cdMatricula").Value & CStr(snpRelato.Item("sqContrato").Value) And GBverba = snpRelato.Item("cdVerba").Value And GBFolha <> snpRelato.Item("tpCalculo").Value And Locatual = snpRelato.Item("DtCompetencia").Value) Then

                    'Trata se trocou Matrícula
                    If LocMatCont <> snpRelato.Item("cdMatricula").Value & CStr(snpRelato.Item("sqContrato").Value) Then
                        LocMatCont = snpRelato.Item("cdMatricula").Value & CStr(snpRelato.Item("sqContrato").Value)
                    End If

                    'Trata se trocou Verba
                    If GBverba <> snpRelato.Item("cdVerba").Value Then
                        GBverba = snpRelato.Item("cdVerba").Value
                    End If

                    'Trata se trocou Folha
                    If GBFolha <> snpRelato.Item("tpCalculo").Value Then
                        GBFolha = snpRelato.Item("tpCalculo").Value
                    End If

                    'Trata se trocou Competencia
                    If Locatual <> snpRelato.Item("DtCompetencia").Value Then
                        Locatual = snpRelato.Item("DtCompetencia").Value
                    End If

                    ' The first processed row appends row 1. The test that follows then finds that
                    ' row matching and does not append a second one.
                    If UBound(locTabelaCampo) = 0 Then
                        ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)
                        locTabelaCampo(UBound(locTabelaCampo)).campo8 = Year(snpRelato.Item("DtCompetencia").Value)
                        locTabelaCampo(UBound(locTabelaCampo)).campo9 = Month(snpRelato.Item("DtCompetencia").Value)
                        locTabelaCampo(UBound(locTabelaCampo)).campo10 = snpRelato.Item("inNatureza").Value
                        locTabelaCampo(UBound(locTabelaCampo)).campo11 = "0"
                        If snpRelato.Item("inNatureza").Value = 6 Then
                            ' For 13th salary (nature 6), + binds tighter than &, so the key is
                            ' the year followed by 13 plus the month. December 2023 gives "2023" &
                            ' 25 = "202325", against "202312" for the regular December. Every
                            ' 13th-salary key of a year is therefore larger than all of that
                            ' year's yyyymm keys.
                            glbParametro = Year(snpRelato.Item("DtCompetencia").Value) & Val("13") + Month(snpRelato.Item("DtCompetencia").Value)
                        Else
                            glbParametro = VB6Methods.Format6(snpRelato.Item("DtCompetencia").Value, "yyyymm", 0, 0)
                        End If
                        locTabelaCampo(UBound(locTabelaCampo)).campo12 = glbParametro
                    End If
                    ' Appends a new array row whenever year, month or nature differs from the last
                    ' one appended. Because rows arrive grouped, each month-and-nature pair
                    ' normally gets a single array row.
                    If Not CShort(locTabelaCampo(UBound(locTabelaCampo)).campo8) = Year(snpRelato.Item("DtCompetencia").Value) Or _
                        Not CShort(locTabelaCampo(UBound(locTabelaCampo)).campo9) = Month(snpRelato.Item("DtCompetencia").Value) Or _
                        Not CShort(locTabelaCampo(UBound(locTabelaCampo)).campo10) = snpRelato.Item("inNatureza").Value Then
                        ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)
                        locTabelaCampo(UBound(locTabelaCampo)).campo8 = Year(snpRelato.Item("DtCompetencia").Value)
                        locTabelaCampo(UBound(locTabelaCampo)).campo9 = Month(snpRelato.Item("DtCompetencia").Value)
                        locTabelaCampo(UBound(locTabelaCampo)).campo10 = snpRelato.Item("inNatureza").Value
                        locTabelaCampo(UBound(locTabelaCampo)).campo11 = "0"
                        If snpRelato.Item("inNatureza").Value = 6 Then
                            glbParametro = Year(snpRelato.Item("DtCompetencia").Value) & Val("13") + Month(snpRelato.Item("DtCompetencia").Value)
                        Else
                            glbParametro = VB6Methods.Format6(snpRelato.Item("DtCompetencia").Value, "yyyymm", 0, 0)
                        End If
                        locTabelaCampo(UBound(locTabelaCampo)).campo12 = glbParametro
                    End If
                    ' An amount is negated when the operation is "-" and inRetificacao is not the
                    ' category's reversing code, or when the operation is not "-" and it is. The
                    ' reversing code is D for categories P and V and C for D. Other categories are
                    ' negated only for "-". Example: category P, operation "+", inRetificacao "D",
                    ' vlMensal 50 gives -50.
                    LocValor = snpRelato.Item("vlMensal").Value
                    If snpRelato.Item("inOperacao").Value = "-" Then
                        If snpRelato.Item("TpCategoria").Value = "P" Or snpRelato.Item("TpCategoria").Value = "V" Then
                            If snpRelato.Item("inRetificacao").Value <> "D" Then
                                LocValor = -LocValor
                            End If
                        ElseIf snpRelato.Item("TpCategoria").Value = "D" Then
                            If snpRelato.Item("inRetificacao").Value <> "C" Then
                                LocValor = -LocValor
                            End If
                        Else
                            LocValor = -LocValor
                        End If
                    Else
                        If snpRelato.Item("TpCategoria").Value = "P" Or snpRelato.Item("TpCategoria").Value = "V" Then
                            If snpRelato.Item("inRetificacao").Value = "D" Then
                                LocValor = -LocValor
                            End If
                        ElseIf snpRelato.Item("TpCategoria").Value = "D" Then
                            If snpRelato.Item("inRetificacao").Value = "C" Then
                                LocValor = -LocValor
                            End If
                        End If
                    End If

                    'Pega nrcoluna da instalação e se colocar em qual coluna do array é p/ totalizar
                    '1 - 12
                    '2 - 25
                    '3 - 38
                    '4 - 51
                    '5 - 64
                    '6 - 77
                    '7 - 90
                    '8 - 103
                    '9 - 116
                    Select Case snpRelato.Item("nrColuna").Value - LocApontador
                        ' The configured column minus LocApontador picks the field: fund column 52
                        ' with LocApontador 50 fills campo2, and results outside 1..7 are dropped.
                        ' Sums are kept as "0.00" text and read back as numbers on each addition;
                        ' for example, "150.00" plus -20 becomes "130.00".
                        Case 1
                            If locTabelaCampo(UBound(locTabelaCampo)).campo1 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo1 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo1 = VB6Methods.Format6(CDbl(locTabelaCampo(UBound(locTabelaCampo)).campo1) + LocValor, "0.00", 0, 0)
                            End If
                        Case 2
                            If locTabelaCampo(UBound(locTabelaCampo)).campo2 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo2 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo2 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo2 + LocValor, "0.00", 0, 0)
                            End If
                        Case 3
                            If locTabelaCampo(UBound(locTabelaCampo)).campo3 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo3 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo3 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo3 + LocValor, "0.00", 0, 0)
                            End If
                        Case 4
                            If locTabelaCampo(UBound(locTabelaCampo)).campo4 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo4 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo4 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo4 + LocValor, "0.00", 0, 0)
                            End If
                        Case 5
                            If locTabelaCampo(UBound(locTabelaCampo)).campo5 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo5 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo5 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo5 + LocValor, "0.00", 0, 0)
                            End If
                        Case 6
                            If locTabelaCampo(UBound(locTabelaCampo)).campo6 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo6 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo6 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo6 + LocValor, "0.00", 0, 0)
                            End If
                        Case 7
                            If locTabelaCampo(UBound(locTabelaCampo)).campo7 = "" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo7 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo7 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo7 + LocValor, "0.00", 0, 0)
                            End If
                    End Select
                    ' LocPeriodo1 starts empty and holds the competence text joined to the nature,
                    ' so the contribution query runs once for each new date-and-nature pair in the
                    ' ordered rows.
                    If LocPeriodo1 <> snpRelato.Item("DtCompetencia").Value & snpRelato.Item("inNatureza").Value Then
                        LocPeriodo1 = snpRelato.Item("DtCompetencia").Value & snpRelato.Item("inNatureza").Value
                        'Trata se mudou nova rubrica p/ uma coluna que já foi somada
                        glbSQL = "SELECT FF.dtCompetencia, FF.inretificacao,"
                        glbSQL = glbSQL & " Verba.tpCategoria, FF.vlMensal, "
                        glbSQL = glbSQL & " RelacaoINSSVerbas.* "
                        glbSQL = glbSQL & " FROM FichaFinanceira FF, RelacaoINSSVerbas , verba"
                        glbSQL = glbSQL & " WHERE (FF.cdMatricula = " & snpRelato.Item("cdMatricula").Value
                        glbSQL = glbSQL & "   AND  FF.sqContrato = " & snpRelato.Item("sqContrato").Value
                        ' Mid(…, 1, 10) recovers the date from the joined key, which requires the
                        ' date's text form to be exactly 10 characters long.
                        glbSQL = glbSQL & "   AND  FF.dtCompetencia =#" & VB6Methods.Format6(Mid(LocPeriodo1, 1, 10), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "   AND  FF.tpCalculo = " & snpRelato.Item("tpCalculo").Value & ")"
                        glbSQL = glbSQL & "   AND (RelacaoINSSVerbas.cdVerba = FF.cdVerba "
                        ' Contribution verbas sit in column 0 for INSS and 50 for the fund, and
                        ' are filtered to the current row's nature and calculation type.
                        If LocApontador = 0 Then
                            glbSQL = glbSQL & "   AND NrColuna = 0"
                        Else
                            glbSQL = glbSQL & "   AND NrColuna = 50"
                        End If
                        glbSQL = glbSQL & "   AND inNatureza =" & snpRelato.Item("inNatureza").Value
                        glbSQL = glbSQL & ")"
                        glbSQL = glbSQL & "   AND (RelacaoINSSVerbas.CdVerba = Verba.CdVerba)"
                        glbSQL = glbSQL & " ORDER BY year(dtCompetencia) DESC, month(dtCompetencia) DESC, inNatureza"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' Applies the same sign rule as above. campo11 starts as "0", so the first
                        ' amount replaces it and later amounts are added to it.
                        Do While Not glbSnapShot.EOF
                            LocValor = glbSnapShot.Item("vlMensal").Value
                            If glbSnapShot.Item("inOperacao").Value = "-" Then
                                If glbSnapShot.Item("TpCategoria").Value = "P" Or glbSnapShot.Item("TpCategoria").Value = "V" Then
                                    If glbSnapShot.Item("inRetificacao").Value <> "D" Then
                                        LocValor = -LocValor
                                    End If
                                ElseIf glbSnapShot.Item("TpCategoria").Value = "D" Then
                                    If glbSnapShot.Item("inRetificacao").Value <> "C" Then
                                        LocValor = -LocValor
                                    End If
                                Else
                                    LocValor = -LocValor
                                End If
                            Else
                                If glbSnapShot.Item("TpCategoria").Value = "P" Or glbSnapShot.Item("TpCategoria").Value = "V" Then
                                    If glbSnapShot.Item("inRetificacao").Value = "D" Then
                                        LocValor = -LocValor
                                    End If
                                ElseIf glbSnapShot.Item("TpCategoria").Value = "D" Then
                                    If glbSnapShot.Item("inRetificacao").Value = "C" Then
                                        LocValor = -LocValor
                                    End If
                                End If
                            End If
                            If locTabelaCampo(UBound(locTabelaCampo)).campo11 = "0" Then
                                locTabelaCampo(UBound(locTabelaCampo)).campo11 = VB6Methods.Format6(LocValor, "0.00", 0, 0)
                            Else
                                locTabelaCampo(UBound(locTabelaCampo)).campo11 = VB6Methods.Format6(locTabelaCampo(UBound(locTabelaCampo)).campo11 + LocValor, "0.00", 0, 0)
                            End If
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If
                End If
                snpRelato.MoveNext()
            Loop
            ' ClassificaArray reorders the rows by campo12 before they are printed.
            Call ClassificaArray()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints salary changes from at most five history entries of the period, newest first,
    ''' followed by the place-and-date line. Each pass prints the entry read in the previous pass,
    ''' showing its percentage change against the entry just read, and then advances. With five
    ''' entries, four lines are printed and the oldest serves only as the base of the fourth.
    ''' </summary>
    Private Sub AumentoSalarial()
        Dim snpHistS As DAORecordset
        Dim LocVlSalario As Decimal
        Dim locData As VB6FixedString
        Dim locDescricao As VB6FixedString
        Dim LocPrim As Short

        ' Fixed widths of 15 and 20 hold the date and motive carried from one pass to the next.
        locData = New VB6FixedString(15)
        locDescricao = New VB6FixedString(20)

        glbSQL = "SELECT TOP 5 DsMotivo, DtHistorico, FFH.VlSalarioFixo, FFH.vlSalarioFaixa "
        glbSQL = glbSQL & " FROM historicoSalarial HS, MotivoEvolucao, FichaFinanceiraHeader FFH"
        glbSQL = glbSQL & " WHERE HS.cdMatricula = " & glbCdMatricula
        glbSQL = glbSQL & " AND HS.sqContrato = " & glbSqContrato
        glbSQL = glbSQL & " AND HS.cdMatricula = FFH.cdMatricula"
        glbSQL = glbSQL & " AND HS.sqContrato = FFH.sqContrato"
        glbSQL = glbSQL & " AND dtHistorico = FFH.dtCompetencia"
        glbSQL = glbSQL & " AND FFH.tpRegistro = 0"
        glbSQL = glbSQL & " AND FFH.cdMotivoSalario = MotivoEvolucao.cdMotivo "
        glbSQL = glbSQL & " AND FFH.dtCompetencia BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "                           AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " ORDER BY dtHistorico DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, snpHistS) Then
            Exit Sub
        End If
        For x = 1 To 5
            locLinha.Value = Space(140)
            If x <> 1 Then
                If Not snpHistS.EOF Then
                    supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.CDate6(locData.Value), "mm/yyyy", 0, 0), 7, "D", 2)
                    supMontaLinha(locLinha, locDescricao.Value, 20, "D", 12)
                    ' Percentage = newer salary × 100 / older salary − 100, using vlSalarioFixo
                    ' or, when that is 0, VlSalarioFaixa; 1100 after 1000 prints 10. If either
                    ' salary is 0, the newer salary itself is printed instead.
                    If LocVlSalario > 0 And (If(snpHistS.Item("vlSalarioFixo").Value = 0, snpHistS.Item("VlSalarioFaixa").Value, snpHistS.Item("vlSalarioFixo").Value) > 0) Then
                        supMontaLinha(locLinha, VB6Methods.Format6((LocVlSalario * 100) / If(snpHistS.Item("vlSalarioFixo").Value = 0, snpHistS.Item("VlSalarioFaixa").Value, snpHistS.Item("vlSalarioFixo").Value) - 100, "#,##0", 0, 0), 5, "D", 34)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(LocVlSalario, "#,##0", 0, 0), 5, "D", 34)
                    End If
                End If
            End If
            ' The next entry is read only after the line for the previous one is built. Once EOF
            ' is reached, the remaining passes print the blank 140-space line.
            If Not snpHistS.EOF Then
                LocVlSalario = snpHistS.Item("vlSalarioFixo").Value
                If LocVlSalario = 0 Then
                    LocVlSalario = snpHistS.Item("VlSalarioFaixa").Value
                End If
                locData.Value = snpHistS.Item("DtHistorico").Value
                locDescricao.Value = snpHistS.Item("dsMotivo").Value
                snpHistS.MoveNext()
            End If
            ' Nothing is printed when there is a single entry. The Chr(12) form feed and the
            ' section title are printed once, before the first line.
            If x > 1 AndAlso snpHistS.RecordCount > 1 Then
                If LocPrim <> -1 Then
                    Call supImprimeLinha(Chr(12), "")
                    Call Imprime("Aumentos Salariais")
                    Call Imprime("---------------------------------------")
                    Call Imprime(" Mês/Ano   Motivo                 Perc.")
                    LocPrim = -1
                End If
                Call Imprime(locLinha.Value)
            End If
        Next x
        snpHistS.Close()
        ' Closes with the city from MontaDadosEmpresa followed by today's day, month name and
        ' year.
        supMontaLinha(locLinha, Trim(LocCidade.Value) & ", " & Day(Now) & " de " & MesExtenso(Month(Now)) & " de " & Year(Now), 65, "E", 64)
        Call Imprime(locLinha.Value)
    End Sub

    ''' <summary>
    ''' Prints the page header: company and address lines, the three person lines, a line with
    ''' "ANOS" and "Valor", and the column titles, separated by blank lines. It is called once
    ''' before the body and again by Imprime after each page break. It leaves locLinha holding the
    ''' column-title line.
    ''' </summary>
    Private Sub Cabecalho()
        Dim locLinha1 As String

        locLinha1 = " "
        Call supImprimeLinha(locLinha1, "")
        locLinha.Value = LocEmpresa.Value
        Call supImprimeLinha(locLinha.Value, "")
        locLinha.Value = LocEndereco.Value
        Call supImprimeLinha(locLinha.Value, "")
        locLinha1 = " "
        Call supImprimeLinha(locLinha1, "")
        locLinha.Value = locPessoa1.Value
        Call supImprimeLinha(locLinha.Value, "")
        locLinha.Value = locPessoa2.Value
        Call supImprimeLinha(locLinha.Value, "")
        locLinha.Value = locPessoa3.Value
        Call supImprimeLinha(locLinha.Value, "")
        locLinha1 = " "
        Call supImprimeLinha(locLinha1, "")
        Call supMontaLinha(locLinha, "ANOS", 4, "E", 1)
        Call supMontaLinha(locLinha, "Valor", 5, "E", 128)
        Call supImprimeLinha(locLinha.Value, "")
        locLinha.Value = locCabVar.Value
        Call supImprimeLinha(locLinha.Value, "")
        locLinha1 = " "
        Call supImprimeLinha(locLinha1, "")

    End Sub

    ''' <summary>
    ''' Reorders rows 1..g by descending campo12 using gapped passes. The gap i starts at half of
    ''' g+1, rounded up, and drops by 1 down to 1. Each pass compares rows i apart and swaps them
    ''' when the left key is smaller. With g = 4 the gaps are 3, 2 and 1: first 1-4, then 1-3 and
    ''' 2-4, then 1-2, 2-3 and 3-4.
    ''' </summary>
    Private Sub ClassificaArray()
        Dim xa As Short
        Dim Y As Short
        Dim i As Short
        Dim v As Short
        Dim z As Short
        Dim g As Short
        Dim x As Short
        Dim v1 As Short

        g = UBound(locTabelaCampo)
        ' When only the placeholder slot exists there is nothing to reorder.
        If g = 0 Then
            Exit Sub
        End If

        ' ArrayWork(1) is the temporary slot the swap helpers use.
        ReDim ArrayWork(0 To 1)

        If Int((g + 1) / 2) = (g + 1) / 2 Then
            i = Int((g + 1) / 2)
        Else
            i = Int((g + 1) / 2) + 1
        End If
        Do While i > 0
            ' v is the number of blocks of i rows needed to cover g+1 rows, rounded up. Each block
            ' runs x over i consecutive start positions, capped at g−i so that x+i never passes
            ' the last row.
            If Int((g + 1) / i) = (g + 1) / i Then
                v = ((g + 1) / i)
            Else
                v = ((g + 1) / i) + 1
            End If
            xa = 1
            For Y = 1 To v - 1
                z = xa + i - 1
                If z > g - i Then
                    z = g - i
                End If
                For x = xa To z
                    v1 = 0
                    ' A row whose campo1 is empty is not used as the left-hand side of a
                    ' comparison.
                    If locTabelaCampo(x).campo1 <> "" Then
                        Select Case locOrdemF
                            Case 0
                                ' Empty keys count as 0. Swapping on a smaller left key moves
                                ' larger keys, meaning later competences, toward index 1.
                                If CDbl(If(locTabelaCampo(x).campo12 = "", 0, locTabelaCampo(x).campo12)) < CDbl(If(locTabelaCampo(x + i).campo12 = "", 0, locTabelaCampo(x + i).campo12)) Then 'Ordem Decrescente por DtCompetencia
                                    v1 = -1
                                End If
                        End Select
                        If v1 <> 0 Then
                            v1 = 0
                            ' Swap through ArrayWork: copy row x out, copy row x+i into x, then
                            ' copy the saved row into x+i.
                            Call MoveArrayWork(x)
                            Call MoveArrayArray(x, x + i)
                            Call MoveWorkArray(x + i)
                        End If
                    End If
                Next x
                xa = xa + i
            Next Y
            i = i - 1
        Loop

    End Sub

    ''' <summary>
    ''' Fills the three person lines for the pension-fund layout: name, optional registration and
    ''' contract, birth date, CPF, PIS, identity, work-card number and series, admission and
    ''' termination dates, status and job title. Admission, termination and job title come from the
    ''' first FichaFinanceiraHeader row returned for the period. Status comes from VerificaSituacao
    ''' for the glbDtRef month.
    ''' </summary>
    Private Sub MontaDadosPessoaFundo()
        Dim RSHist As DAORecordset
        Dim locCPF As String
        Dim locdtinivalidade As Object
        Dim Locdtdemissao As Object

        locPessoa1.Value = Space(140) : locPessoa2.Value = Space(140)
        locPessoa3.Value = Space(140)
        ' Labels sit at fixed columns and the Mid statements overwrite in place, so each value has
        ' to fit between its label and the next one.
        Mid(locPessoa1.Value, 1, 9) = "Segurado:"
        Mid(locPessoa1.Value, 56, 12) = "Dt.Nascto..:"
        Mid(locPessoa1.Value, 82, 4) = "CPF:"
        Mid(locPessoa1.Value, 109, 7) = "Nr.Pis:"
        Mid(locPessoa2.Value, 1, 12) = "RG:"
        Mid(locPessoa2.Value, 20, 9) = "C.Profis:"
        Mid(locPessoa2.Value, 39, 9) = "Nr.Série:"
        Mid(locPessoa2.Value, 57, 12) = "Dt.Admissão:"
        Mid(locPessoa2.Value, 83, 16) = "Dt.Desligamento:"
        Mid(locPessoa3.Value, 1, 9) = "Situação:"
        Mid(locPessoa3.Value, 25, 9) = "Cargo:"
        glbSQL = "SELECT NmFuncionario, DtNascimento, NrCpf, nrPis, NrCarteiraProf, "
        glbSQL = glbSQL & " NrSerieCarteiraProf, NrIdentidade FROM Pessoa "
        glbSQL = glbSQL & " WHERE cdPessoa = " & glbCdPessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RSHist) Then
            Exit Sub
        End If
        If Not RSHist.EOF Then
            Mid(locPessoa1.Value, 10, 33) = Mid(RSHist.Item("nmFuncionario").Value, 1, 33)
            ' Registration and contract are shown only when a single contract was chosen, not the
            ' whole person.
            If optMatricula.Value Then
                Mid(locPessoa1.Value, 44, 11) = VB6Methods.Format6(glbCdMatricula, "@@@@@@@-@", 0, 0) & "/" & glbSqContrato
            End If
            Mid(locPessoa1.Value, 68, 10) = RSHist.Item("DtNascimento").Value
            ' The CPF is padded to 11 digits; its first 9 digits are grouped in threes with the
            ' locale's thousands separator, and the last 2 follow a hyphen.
            locCPF = VB6Methods.Format6(RSHist.Item("nrCPF").Value, "00000000000", 0, 0)
            Mid(locPessoa1.Value, 87, 14) = VB6Methods.Format6(Mid(locCPF, 1, 9), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(locCPF, 10, 2), "00", 0, 0)
            Mid(locPessoa1.Value, 117, 16) = RSHist.Item("nrPis").Value
            Mid(locPessoa2.Value, 6, 14) = RSHist.Item("NrIdentidade").Value
            Mid(locPessoa2.Value, 30, 10) = RSHist.Item("NrCarteiraProf").Value
            Mid(locPessoa2.Value, 50, 4) = RSHist.Item("nrseriecarteiraprof").Value
            'Monta Dados Admissão e Demissão
            glbSQL = "SELECT FFH.DtAdmissao, dtRescisao, cdSituacaoContrato, FFH.cdCargo FROM Funcionario, FichaFinanceiraHeader FFH"
            glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND Funcionario.sqContrato = " & glbSqContrato
            glbSQL = glbSQL & " AND Funcionario.cdMatricula = FFH.cdMatricula"
            glbSQL = glbSQL & " AND Funcionario.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & " AND FFH.tpRegistro = 0"
            glbSQL = glbSQL & " AND FFH.dtCompetencia BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RSHist) Then
                Exit Sub
            End If

            If Not RSHist.EOF Then
                Mid(locPessoa2.Value, 70, 10) = RSHist.Item("dtAdmissao").Value
                Mid(locPessoa2.Value, 100, 10) = If(IsNull(RSHist.Item("dtRescisao").Value), "", RSHist.Item("dtRescisao").Value)
                ' The status period covers the whole reference month, from day 01 to the day
                ' number that CalculaNrDiasMes returns for glbDtRef.
                locdtinivalidade = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                Locdtdemissao = VB6Methods.CDate6(VB6Methods.Format6(CalculaNrDiasMes(glbDtRef), "00", 0, 0) & "/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0))
                Call VerificaSituacao(glbCdMatricula, glbSqContrato, locdtinivalidade, Locdtdemissao)
                ' VerificaSituacao reports through globals. A date in glbParametro prints
                ' "Demitido". Otherwise the last entry of GlbSituacao is shown, shortened to
                ' "Férias" when it starts with "Férias:".
                If VB6Methods.IsDate6(glbParametro) Then
                    Mid(locPessoa3.Value, 11, 15) = "Demitido"
                ElseIf Mid(GlbSituacao(UBound(GlbSituacao)), 1, 7) = "Férias:" Then
                    Mid(locPessoa3.Value, 11, 15) = "Férias"
                Else
                    Mid(locPessoa3.Value, 11, 15) = GlbSituacao(UBound(GlbSituacao))
                End If
                Mid(locPessoa3.Value, 32, 30) = BuscaDescricao("Cargo", RSHist.Item("cdCargo").Value, "cdCargo", "dsCargo", "")
            End If
        End If
        RSHist.Close()
    End Sub

    ''' <summary>
    ''' The calendar receives and returns its date through glbdtCalendario and is placed by the two
    ''' position globals. It is shown modally, so the chosen date is ready when Show returns.
    ''' </summary>
    Private Sub mskDtAte_ButtonClick() Handles MskDtAte.ButtonClick
        Try
            glbdtCalendario = MskDtAte.Text
            glbTopCalendario = Me.Top + MskDtAte.Top + 1610
            glbLeftCalendario = Me.Left + MskDtAte.Left + 10
            GPForms.frmCalendario.Show(1, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then
                ' Year and month are compared as "yyyy/mm" text, which orders correctly because
                ' the width is fixed: "2023/11" <= "2024/02". A month later than glbDtRef is
                ' refused and the field goes back to glbDtRef.
                If VB6Methods.Format6(glbdtCalendario, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    MskDtAte.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                Else
                    Call supSMsgBox("Data Até deve ser menor ou igual à Data de Competência!", vbExclamation)
                    Call supVoltaCampo(MskDtAte)
                    MskDtAte.Text = glbDtRef
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub MskDtAte_Leave() Handles MskDtAte.Leave
        Try
            ' Defaults To to the reference date only when both dates are blank.
            If mskDtDe.Text = "" AndAlso MskDtAte.Text = "" Then
                MskDtAte.Text = glbDtRef
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDtAte_Validate(ByRef Cancel As Boolean) Handles MskDtAte.Validate
        Try
            ' To must not pass the reference month. When both dates exist, the month count is
            ' computed inclusively and the count field is locked; 01/01/2023 to 31/12/2023 gives
            ' 11 + 1 = 12. The check that follows refuses a To month earlier than From.
            If VB6Methods.Format6(MskDtAte.Text, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                If mskDtDe.Text <> "" And MskDtAte.Text <> "" Then
                    msknrMeses.Text = VB6VariantMethods.DateDiff6("m", mskDtDe.Text, MskDtAte.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    msknrMeses.Enabled = False
                End If
            Else
                Call supSMsgBox("Data Até deve ser menor ou igual à Data de Competência!", vbExclamation)
                Call supVoltaCampo(MskDtAte)
                Exit Sub
            End If

            If VB6Methods.Format6(MskDtAte.Text, "yyyy/mm", 0, 0) < VB6Methods.Format6(mskDtDe.Text, "yyyy/mm", 0, 0) Then
                Call supSMsgBox("Data Até deve ser maior ou igual à Data De!", vbExclamation)
                Call supVoltaCampo(MskDtAte)
                MskDtAte.Text = glbDtRef
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like mskDtAte_ButtonClick, except that an out-of-range From date is cleared instead of
    ''' reset.
    ''' </summary>
    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Try
            glbdtCalendario = mskDtDe.Text
            glbTopCalendario = Me.Top + mskDtDe.Top + 1610
            glbLeftCalendario = Me.Left + mskDtDe.Left + 10
            GPForms.frmCalendario.Show(1, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then
                If VB6Methods.Format6(glbdtCalendario, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    mskDtDe.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                Else
                    Call supSMsgBox("Data De deve ser menor ou igual à Data de Competência!", vbExclamation)
                    Call supVoltaCampo(mskDtDe)
                    mskDtDe.Text = ""
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Try
            ' For a From within the reference month, the month count is derived and locked when
            ' both dates exist. If a date is missing, the count field is freed and cleared so the
            ' user can type a count instead.
            If VB6Methods.Format6(mskDtDe.Text, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                If mskDtDe.Text <> "" And MskDtAte.Text <> "" Then
                    If Val(mskDtDe.Text) > Val(MskDtAte.Text) Then
                        MskDtAte.Text = glbDtRef
                    End If
                    msknrMeses.Text = VB6VariantMethods.DateDiff6("m", mskDtDe.Text, MskDtAte.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    msknrMeses.Enabled = False
                Else
                    msknrMeses.Enabled = True
                    msknrMeses.Text = ""
                End If
            Else
                Call supSMsgBox("Data De deve ser menor ou igual à Data de Competência!", vbExclamation)
                Call supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            MskDtAte.Text = glbDtRef

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' LocF2 is set before the lookup so that the Leave event caused by the focus change and the
    ''' TAB does not validate a second time. On a selection, the code and its name are filled in.
    ''' </summary>
    Private Sub txtAtoLegal_ButtonClick() Handles txtAtoLegal.ButtonClick
        Try
            LocF2 = True
            txtAtoLegal.Clear()
            ConsultaTabela("Texto", "")
            Call supVoltaCampo(txtAtoLegal)

            If glbItemSelect <> "" Then
                txtAtoLegal.Text = glbItemSelect
                txtAtoLegal.Description = BuscaDescricao("Texto", txtAtoLegal.Text, "cdTexto", "NmTexto", "")
                modRotinas.SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtAtoLegal_Leave() Handles txtAtoLegal.Leave
        Try
            ' For typed codes, zero or empty clears both the name and the legal text. Otherwise
            ' the name and full text are looked up, and an unknown code is refused, cleared and
            ' refocused.
            If Not LocF2 Then
                If Val(txtAtoLegal.Text) = 0 Then
                    txtAtoLegal.Description = ""
                    LocDsTexto = ""
                    Exit Sub
                End If

                txtAtoLegal.Description = BuscaDescricao("Texto", txtAtoLegal.Text, "cdTexto", "NmTexto", "")
                LocDsTexto = BuscaDescricao("Texto", txtAtoLegal.Text, "cdTexto", "DsTexto", "")
                If Trim(txtAtoLegal.Description) = "" Then
                    Call supSMsgBox("Texto Legal não cadastrado!", vbExclamation)
                    txtAtoLegal.Text = ""
                    Call supVoltaCampo(txtAtoLegal)
                    Exit Sub
                End If
            End If

            LocF2 = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the input and the column setup, gathers the data and prints the report. Each setup
    ''' failure shows a message, restores the cursor and sends Ctrl+F4 to close the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim LocSomaGeral As Decimal
        Dim LocValor As Decimal
        Dim LocSomaGeral1 As Decimal
        Dim LocSomaGeral2 As Decimal
        Dim LocTit1 As Short
        Dim LocNatureza As Short
        Dim z As Integer
        Dim i As Short

        Try
            ' The legal-text code is saved to the INI first, so it persists even when validation
            ' stops the print.
            Call GravaOpcoes()

            If Not supCampoPreenchido(txtCdMatricula) Then 'Campo matrícula não pode estar vazio
                Exit Sub
            End If

            ' A period is required: either a From date or a nonzero month count.
            If mskDtDe.Text = "" AndAlso Val(msknrMeses.Text) = 0 Then
                Call supSMsgBox("Informe um número de meses de contribuição!", vbExclamation)
                Call supVoltaCampo(msknrMeses)
                Exit Sub
            End If


            glbSQL = "SELECT * FROM RelacaoINSSColunas "

            If LocApontador = 0 Then
                glbSQL = glbSQL & " WHERE nrColuna > 0 AND NrColuna < 49"
            Else
                glbSQL = glbSQL & " WHERE NrColuna > 50"
            End If

            glbSQL = glbSQL & " ORDER BY nrColuna"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, snpINSSColunas) Then
                Exit Sub
            End If

            If snpINSSColunas.EOF Then
                Call supSMsgBox("Faltou fazer a Instalação da Relação do Fundo de Previdência!", vbExclamation)
                snpINSSColunas.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' Columns must run 1, 2, 3… without gaps once the 50 offset is removed. Fund columns
            ' 51, 52, 53 map to 1, 2, 3; columns 51, 53 fail at the second, since 3 does not equal
            ' the expected 2.
            x = 1
            Do While Not snpINSSColunas.EOF

                'VERIFICA SE TODAS AS COLUNAS FORAM DEFINIDAS NA INSTALAÇÃO
                If snpINSSColunas.Item("nrColuna").Value > 49 Then
                    glbParametro = snpINSSColunas.Item("nrColuna").Value - 50
                    If snpINSSColunas.Item("nrColuna").Value = 50 Then
                        x = 1
                    End If
                Else
                    glbParametro = snpINSSColunas.Item("nrColuna").Value
                End If
                If x <> CShort(glbParametro) Then
                    Call supSMsgBox("Colunas em Instalação da Relação INSS está fora de sequência!", vbExclamation)
                    snpINSSColunas.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    modRotinas.SendKeys("^{F4}", False)
                    Exit Sub
                End If
                x += 1
                snpINSSColunas.MoveNext()
            Loop

            snpINSSColunas.MoveFirst()
            'VEIRIFA SE EXUSTE INSTALAÇÃO P/ CADA COLUNA
            glbSQL = "SELECT * FROM RelacaoINSSVerbas "

            If LocApontador = 0 Then
                glbSQL = glbSQL & " WHERE nrColuna > 0 AND NrColuna < 49"
            Else
                glbSQL = glbSQL & " WHERE NrColuna > 50"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, snpInssVerbas) Then
                Exit Sub
            End If

            If snpInssVerbas.EOF Then
                Call supSMsgBox("Não há verbas cadastradas na Instalação da Relação INSS!", vbExclamation)
                snpINSSColunas.Close()
                snpInssVerbas.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' locnrColuna is the last column in the ordered set minus the offset; fund columns up
            ' to 53 give 3 value columns.
            snpINSSColunas.MoveLast(0)
            locnrColuna = snpINSSColunas.Item("nrColuna").Value - LocApontador
            snpINSSColunas.MoveFirst()

            locCabVar.Value = Space(140)
            snpInssVerbas.Close()
            ' Row-label and total titles go at fixed positions, with the value columns placed
            ' between them.
            Mid(locCabVar.Value, 1, 12) = "Mês Natureza"
            Mid(locCabVar.Value, 109, 24) = "Sal.Contr.      Contrib."
            'Se quiser colocar -  Base de Cálculo deve executar o Instrucao apropriado

            z = 0
            Do While Not snpINSSColunas.EOF
                If z = 0 Then
                    ' The first title starts at its column number × 12 + 2, and each following one
                    ' 13 positions further on; since numbering starts at 1, titles land at 14, 27,
                    ' 40… The value, subtotal and total lines use the same formula, so the numbers
                    ' sit under their titles.
                    z = CInt(If(snpINSSColunas.Item("nrColuna").Value > 50, If(snpINSSColunas.Item("nrColuna").Value - 50 = 0, 1, snpINSSColunas.Item("nrColuna").Value - 50), snpINSSColunas.Item("nrColuna").Value) * 12 + 2)
                Else
                    z = z + 13
                End If
                Call supMontaLinha(locCabVar, Trim(snpINSSColunas.Item("naColuna").Value), 12, "D", z)
                ' Every configured column must have at least one verba mapped to exactly its own
                ' number.
                glbSQL = "SELECT * FROM RelacaoINSSVerbas WHERE nrColuna = " & snpINSSColunas.Item("nrColuna").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, snpInssVerbas) Then
                    Exit Sub
                End If

                If snpInssVerbas.EOF Then
                    Call supSMsgBox("Não há verba cadastrada para a Coluna " & snpINSSColunas.Item("nrColuna").Value & " na Instalação!", vbExclamation)
                    snpINSSColunas.Close()
                    snpInssVerbas.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    modRotinas.SendKeys("^{F4}", False)
                    Exit Sub
                End If

                If Not snpINSSColunas.Item("nrColuna").Value = snpInssVerbas.Item("nrColuna").Value Then
                    Call supSMsgBox("Não há verba cadastrada para a Coluna " & snpINSSColunas.Item("nrColuna").Value & " na Instalação!", vbExclamation)
                    snpINSSColunas.Close()
                    snpInssVerbas.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    modRotinas.SendKeys("^{F4}", False)
                    Exit Sub
                End If

                snpINSSColunas.MoveNext()
            Loop

            snpINSSColunas.Close()
            snpInssVerbas.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Must run before MontaDadosEmpresa, because it sets locCdFilial.
            Call Acumula_Contribuicoes()
            Call MontaDadosEmpresa()

            If optInss.Value Then
                Call MontaDadosPessoa()
            Else
                Call MontaDadosPessoaFundo()
            End If
            If optInss.Value Then
                glbParametro = "- INSS"
            Else
                glbParametro = "- Fundo de Previdência"
            End If

            ' Report 165 is the one whose title Form_Load resets; the <@…@> section carries the
            ' mode suffix.
            If supInicializaRelatorio(165, "<@" & glbParametro & "@><@<SR>@>", Nothing) Then
                Call Cabecalho()
                x = UBound(locTabelaCampo)
                Dim Result As String = ""
                ' Walks the array from the last index down to 1, leaving out the placeholder at 0.
                ' With no data UBound is 0 and the loop is skipped.
                Do While x <> 0

                    locLinha.Value = Space(140)

                    ' Breaks groups on the year in campo8, kept in LocNatureza. Before each year
                    ' except the first, it prints a dash line and the subtotal line, adds the
                    ' subtotals into locTotal, and adds the contribution subtotal LocSomaGeral2
                    ' into LocSomaGeral.
                    If LocNatureza <> CShort(locTabelaCampo(x).campo8) Then
                        If LocNatureza > 0 Then
                            Call supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "D", 1)
                            Call Imprime(locLinha.Value)
                            Call supMontaLinha(locLinha, "Sub-Total", 9, "E", 1)
                            LocSomaGeral1 = 0
                            'Colocar sub-total coluna
                            z = 0
                            For i = 1 To locnrColuna
                                locTotal(i) = locTotal(i) + locSubTotal(i)
                                LocSomaGeral1 = LocSomaGeral1 + locSubTotal(i)
                                If z = 0 Then
                                    z = CInt(If(i > 50, If(i - 50 = 0, 1, i - 50), i) * 12 + 2)
                                Else
                                    z = z + 13
                                End If
                                Call supMontaLinha(locLinha, VB6Methods.Format6(locSubTotal(i), "#,###,##0.00", 0, 0), 12, "D", z)
                                locSubTotal(i) = 0
                            Next i
                            Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral1, "#####,##0.00", 0, 0), 12, "D", 107)
                            LocSomaGeral = LocSomaGeral + LocSomaGeral2
                            Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral2, "####,##0.00", 0, 0), 12, "D", 121)
                            LocSomaGeral2 = 0
                            Call Imprime(locLinha.Value)
                        End If

                        LocNatureza = locTabelaCampo(x).campo8
                        LocTit1 = -1
                        ' Prints the year as the group heading.
                        Call Imprime(locTabelaCampo(x).campo8)
                        locLinha.Value = Space(140)
                    End If

                    ' LocTit1 is set to -1 at each new year and cleared by that year's first
                    ' 13th-salary row, so one dash line separates those rows.
                    If CShort(locTabelaCampo(x).campo10) = 6 And LocTit1 = -1 Then
                        LocTit1 = 0
                        Call supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "D", 1)
                        Call Imprime(locLinha.Value)
                    End If

                    ' Prints a three-letter month name, then the nature label. Result keeps its
                    ' previous value when the nature is not 3, 6 or 9.
                    Call supMontaLinha(locLinha, Mid(MesExtenso(CShort(locTabelaCampo(x).campo9)), 1, 3), 3, "E", 1)
                    Select Case CShort(locTabelaCampo(x).campo10)
                        Case 6
                            Result = "13.Sal."
                        Case 3
                            Result = "Férias"
                        Case 9
                            If LocApontador = 0 Then
                                Result = "Salário"
                            Else
                                Result = "Vencimento"
                            End If
                    End Select
                    Call supMontaLinha(locLinha, Result, 10, "E", 6)

                    LocSomaGeral1 = 0
                    'Coloca os valores da tabela de Coluna
                    z = 0
                    ' Columns above 7 have no campo field and print 0. Each row's values feed the
                    ' year subtotals, their sum is printed at 107, and the contribution from
                    ' campo11 is printed at 121.
                    For i = 1 To locnrColuna
                        LocValor = 0
                        Select Case i
                            Case 1
                                If locTabelaCampo(x).campo1 <> "" Then
                                    LocValor = locTabelaCampo(x).campo1
                                End If
                            Case 2
                                If locTabelaCampo(x).campo2 <> "" Then
                                    LocValor = locTabelaCampo(x).campo2
                                End If
                            Case 3
                                If locTabelaCampo(x).campo3 <> "" Then
                                    LocValor = locTabelaCampo(x).campo3
                                End If
                            Case 4
                                If locTabelaCampo(x).campo4 <> "" Then
                                    LocValor = locTabelaCampo(x).campo4
                                End If
                            Case 5
                                If locTabelaCampo(x).campo5 <> "" Then
                                    LocValor = locTabelaCampo(x).campo5
                                End If
                            Case 6
                                If locTabelaCampo(x).campo6 <> "" Then
                                    LocValor = locTabelaCampo(x).campo6
                                End If
                            Case 7
                                If locTabelaCampo(x).campo7 <> "" Then
                                    LocValor = locTabelaCampo(x).campo7
                                End If

                        End Select
                        locSubTotal(i) = locSubTotal(i) + LocValor
                        LocSomaGeral1 = LocSomaGeral1 + LocValor
                        If z = 0 Then
                            z = CInt(If(i > 50, If(i - 50 = 0, 1, i - 50), i) * 12 + 2)
                        Else
                            z = z + 13
                        End If
                        Call supMontaLinha(locLinha, VB6Methods.Format6(LocValor, "#,###,##0.00", 0, 0), 12, "D", z)
                    Next i

                    Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral1, "#####,##0.00", 0, 0), 12, "D", 107)
                    LocSomaGeral2 = LocSomaGeral2 + CDbl(locTabelaCampo(x).campo11)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locTabelaCampo(x).campo11, "####,##0.00", 0, 0), 12, "D", 121)
                    Call Imprime(locLinha.Value)


                    x -= 1
                Loop
                ' Closes the last year the same way as the group break inside the loop.
                If LocNatureza > 0 Then
                    Call supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "D", 1)
                    Call Imprime(locLinha.Value)
                    Call supMontaLinha(locLinha, "Sub-Total", 9, "E", 1)
                    LocSomaGeral1 = 0
                    'Colocar sub-total coluna
                    z = 0
                    For i = 1 To locnrColuna
                        locTotal(i) = locTotal(i) + locSubTotal(i)
                        LocSomaGeral1 = LocSomaGeral1 + locSubTotal(i)
                        If z = 0 Then
                            z = CInt(If(i > 50, If(i - 50 = 0, 1, i - 50), i) * 12 + 2)
                        Else
                            z = z + 13
                        End If
                        Call supMontaLinha(locLinha, VB6Methods.Format6(locSubTotal(i), "#,###,##0.00", 0, 0), 12, "D", z)
                        locSubTotal(i) = 0
                    Next i
                    Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral1, "#####,##0.00", 0, 0), 12, "D", 107)
                    LocSomaGeral = LocSomaGeral + LocSomaGeral2
                    Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral2, "####,##0.00", 0, 0), 12, "D", 121)
                    Call Imprime(locLinha.Value)
                End If

                ' Grand totals: each column's locTotal, their sum at 107, and all contributions at
                ' 121. locTotal is zeroed for the next print.
                Call supMontaLinha(locLinha, "Total Geral", 12, "E", 1)
                LocSomaGeral1 = 0
                z = 0
                For i = 1 To locnrColuna
                    LocSomaGeral1 = LocSomaGeral1 + locTotal(i)
                    If z = 0 Then
                        z = CInt(If(i > 50, If(i - 50 = 0, 1, i - 50), i) * 12 + 2)
                    Else
                        z = z + 13
                    End If
                    Call supMontaLinha(locLinha, VB6Methods.Format6(locTotal(i), "#,###,##0.00", 0, 0), 12, "D", z)
                    locTotal(i) = 0
                Next i
                Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral1, "#####,##0.00", 0, 0), 12, "D", 107)
                Call supMontaLinha(locLinha, VB6Methods.Format6(LocSomaGeral, "####,##0.00", 0, 0), 12, "D", 121)
                Call Imprime(locLinha.Value)

                Call Imprime(" ")
                Call AumentoSalarial()

                ' The legal text is printed only for a nonzero code, wrapped at 132 characters.
                If Val(txtAtoLegal.Text) > 0 Then
                    Call Imprime(" ")
                    Call Imprime(" ")
                    Call supWordWrapString(LocDsTexto, 132, 0, True)
                End If

                Call supFinalizaRelatorio(Nothing)

            End If

            ' snpRelato was left open by Acumula_Contribuicoes. After printing, the form is
            ' cleared and To is reset to the reference date.
            snpRelato.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
            MskDtAte.Text = glbDtRef

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' When both employee fields are editable, clears the selection and focuses the name;
            ' otherwise it only re-enables them. In both cases the period is reset and the month
            ' count is freed.
            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                txtNmFuncionario.Enabled = True
                Call supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                Call supVoltaCampo(txtCdMatricula)
            End If
            glbCdAtivo = 0
            msknrMeses.Text = ""
            mskDtDe.Text = ""
            MskDtAte.Text = glbDtRef
            msknrMeses.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ' The picker fills the name, registration and contract fields and raises
            ' AposSelecaoCompleta once a choice is complete.
            SelecaoFuncionario = New clsSelecionarFuncionario(Me, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Me)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Restores the legal-text code that GravaOpcoes saved on the previous print.
            Me.txtAtoLegal.Text = LerIni("TEXTO", "CDTEXTO")
            Me.txtAtoLegal.Description = BuscaDescricao("Texto", txtAtoLegal.Text, "cdTexto", "NmTexto", "")
            MskDtAte.Text = glbDtRef

            glbSQL = "SELECT * FROM Empresa"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, snpCarga) Then
                Exit Sub
            End If

            ' Without a company row the form shows a message and closes itself via Ctrl+F4.
            If snpCarga.EOF Then
                Call supSMsgBox("Empresa não cadastrada.", vbExclamation)
                snpCarga.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            locnrInscricao = VB6Methods.Format6(snpCarga.Item("nrInscricao").Value, "00000000000000", 0, 0)
            snpCarga.Close()

            ' Resets the stored title of report 165 in the glbDatabase parameter table, leaving a
            ' blank <@…@> region. The print call passes the mode suffix in the same delimiters.
            glbSQL = "UPDATE ParametrosRelatorio"
            glbSQL = glbSQL & " SET dsTituloPrincipal = 'RELAÇÃO SALÁRIO CONTRIBUIÇÃO <@                                @>'"
            glbSQL = glbSQL & " WHERE cdRelatorio = 165"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DB_USE_LIMITED_TRANSACTION, glbPlataforma) Then
                Exit Sub
            End If

            glbCdAtivo = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Releases the employee picker created in Form_Load.
            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every report line goes through here, so Cabecalho is repeated whenever supImprimeLinha
    ''' signals a new page through glbSaltouPagina.
    ''' </summary>
    Private Sub Imprime(ByRef pLinha As String)
        Call supImprimeLinha(pLinha, "")
        If glbSaltouPagina Then
            Call Cabecalho()
        End If
    End Sub

    ''' <summary>
    ''' Fills the company line (name, CNPJ, city and UF) and the address line (street, complement,
    ''' district, CEP) for the branch in locCdFilial.
    ''' </summary>
    Private Sub MontaDadosEmpresa()
        Dim RSHist As DAORecordset
        Dim RsEnd As DAORecordset
        Dim vlBairro As String

        Dim rsHit As DAORecordset

        LocEmpresa.Value = Space(140)
        LocEndereco.Value = Space(140)
        Mid(LocEmpresa.Value, 1, 9) = "Empresa.:"
        Mid(LocEmpresa.Value, 11, 40) = glbNomeEmpresa
        Mid(LocEmpresa.Value, 60, 5) = "CNPJ:"
        Mid(LocEmpresa.Value, 87, 7) = "Cidade:"
        Mid(LocEndereco.Value, 1, 9) = "Endereço:"
        Mid(LocEndereco.Value, 52, 7) = "Compl.:"
        Mid(LocEndereco.Value, 82, 7) = "Bairro:"
        Mid(LocEndereco.Value, 119, 4) = "CEP:"

        glbSQL = "SELECT * FROM Filial WHERE cdFilial=" & locCdFilial

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RSHist) Then
            Exit Sub
        End If

        If Not RSHist.EOF Then

            ' Applies the 00.000.000/0000-00 mask to the 14 padded digits.
            Mid(LocEmpresa.Value, 66, 18) = VB6Methods.Format6(locnrInscricao, "00\.000\.000/0000-00", 0, 0)
            Mid(LocEndereco.Value, 60, 20) = RSHist.Item("dsComplemento").Value
            ' cdLogradouro 0 means the address is stored in EnderecoFilial. Otherwise the street
            ' name, district, CEP and street type come from the street tables via the branch's
            ' segment.
            If RSHist.Item("cdLogradouro").Value = 0 Then
                glbSQL = "SELECT * FROM EnderecoFilial WHERE cdFilial=" & RSHist.Item("cdFilial").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RsEnd) Then
                    Exit Sub
                End If
                If Not RsEnd.EOF Then
                    Mid(LocEndereco.Value, 11, 40) = Trim(RsEnd.Item("DsEndereco").Value) & "," & Trim(VB6Methods.Str6(RSHist.Item("NrEndereco").Value))
                    Mid(LocEndereco.Value, 90, 25) = ProcuraBairro(RSHist.Item("cdPais").Value, RSHist.Item("cdUF").Value, RSHist.Item("cdMunicipio").Value, RsEnd.Item("cdBairro").Value)
                    Mid(LocEndereco.Value, 124, 9) = VB6Methods.Format6(RsEnd.Item("cdCep").Value, "00000-000", 0, 0)
                End If
                RsEnd.Close()
            Else
                vlBairro = ProcuraLogradouro(RSHist.Item("cdPais").Value, RSHist.Item("cdUF").Value, RSHist.Item("cdMunicipio").Value, RSHist.Item("cdLogradouro").Value)
                'BUSCAR EM POSICAO LOGRADOURO A CDBAIRRO
                glbSQL = "SELECT * FROM PosicaoLogradouro WHERE CdPais = " & RSHist.Item("cdPais").Value & " AND cdUf = " & RSHist.Item("cdUF").Value & " AND cdMunicipio = " & RSHist.Item("cdMunicipio").Value & " AND CdLogradouro = " & RSHist.Item("cdLogradouro").Value & " AND nrSegmento = " & RSHist.Item("nrSegmento").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, rsHit) Then
                    Exit Sub
                End If
                If Not rsHit.EOF Then
                    Mid(LocEndereco.Value, 90, 25) = ProcuraBairro(RSHist.Item("cdPais").Value, RSHist.Item("cdUF").Value, RSHist.Item("cdMunicipio").Value, rsHit.Item("cdBairro").Value)
                    Mid(LocEndereco.Value, 124, 9) = VB6Methods.Format6(rsHit.Item("cdCep").Value, "00000-000", 0, 0)
                End If
                Mid(LocEndereco.Value, 11, 40) = RTrim(ProcuraTpLogradouro(rsHit.Item("cdTipoLogradouro").Value)) & " " & RTrim(vlBairro)
                rsHit.Close()
            End If

            ' LocCidade is also used by AumentoSalarial. ProcuraUF's result is put in
            ' glbItemSelect before supRetiraRetorno's text is appended after the city.
            LocCidade.Value = ProcuraMunicipio(RSHist.Item("cdPais").Value, RSHist.Item("cdUF").Value, RSHist.Item("cdMunicipio").Value)
            glbItemSelect = ProcuraUF(RSHist.Item("cdPais").Value, RSHist.Item("cdUF").Value)
            Mid(LocEmpresa.Value, 95, 38) = LocCidade.Value & " - " & supRetiraRetorno()

        End If

        RSHist.Close()

    End Sub

    ''' <summary>
    ''' INSS layout: the same name, birth, CPF and PIS line as the fund version, plus a second line
    ''' with work card, series, admission and termination taken directly from Funcionario. The third
    ''' person line stays blank.
    ''' </summary>
    Private Sub MontaDadosPessoa()
        Dim RSHist As DAORecordset
        Dim locCPF As String

        locPessoa1.Value = Space(140) : locPessoa2.Value = Space(140)
        locPessoa3.Value = Space(140)
        Mid(locPessoa1.Value, 1, 9) = "Segurado:"
        Mid(locPessoa1.Value, 56, 12) = "Dt.Nascto..:"
        Mid(locPessoa1.Value, 82, 4) = "CPF:"
        Mid(locPessoa1.Value, 109, 7) = "Nr.Pis:"

        Mid(locPessoa2.Value, 1, 9) = "C.Profis:"
        Mid(locPessoa2.Value, 25, 9) = "Nr.Série:"
        Mid(locPessoa2.Value, 45, 12) = "Dt.Admissão:"
        Mid(locPessoa2.Value, 72, 16) = "Dt.Desligamento:"

        glbSQL = "SELECT NmFuncionario, DtNascimento, NrCpf, nrPis, NrCarteiraProf, "
        glbSQL = glbSQL & " NrSerieCarteiraProf FROM Pessoa "
        glbSQL = glbSQL & " WHERE cdPessoa = " & glbCdPessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RSHist) Then
            Exit Sub
        End If

        If Not RSHist.EOF Then
            Mid(locPessoa1.Value, 10, 33) = Mid(RSHist.Item("nmFuncionario").Value, 1, 33)
            If optMatricula.Value Then
                Mid(locPessoa1.Value, 44, 11) = VB6Methods.Format6(glbCdMatricula, "@@@@@@@-@", 0, 0) & "/" & glbSqContrato
            End If
            Mid(locPessoa1.Value, 68, 10) = RSHist.Item("DtNascimento").Value
            locCPF = VB6Methods.Format6(RSHist.Item("nrCPF").Value, "00000000000", 0, 0)
            Mid(locPessoa1.Value, 87, 14) = VB6Methods.Format6(Mid(locCPF, 1, 9), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(locCPF, 10, 2), "00", 0, 0)
            Mid(locPessoa1.Value, 117, 16) = RSHist.Item("nrPis").Value
            Mid(locPessoa2.Value, 11, 10) = RSHist.Item("NrCarteiraProf").Value
            Mid(locPessoa2.Value, 35, 4) = RSHist.Item("nrseriecarteiraprof").Value
            ' The first recordset is closed before the variable is reused for the Funcionario
            ' query. The final Close covers the second recordset or, when no person is found, the
            ' first.
            RSHist.Close()


            glbSQL = "SELECT DtAdmissao, dtRescisao FROM Funcionario"
            glbSQL = glbSQL & " WHERE cdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & glbSqContrato
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RSHist) Then
                Exit Sub
            End If
            If Not RSHist.EOF Then
                Mid(locPessoa2.Value, 58, 10) = RSHist.Item("dtAdmissao").Value
                Mid(locPessoa2.Value, 89, 10) = If(IsNull(RSHist.Item("dtRescisao").Value), "", RSHist.Item("dtRescisao").Value)
            End If
        End If
        RSHist.Close()

    End Sub
    ''' <summary>
    ''' Writes through the Windows profile API to GPRELCON.INI; with no directory in the name, the
    ''' API uses the Windows directory.
    ''' </summary>
    Private Function gravaIni(ByRef section As String, ByRef key As String, ByRef palavra As String)

        gravaIni = WritePrivateProfileString(section, key, palavra, "GPRELCON.INI")

    End Function

    ''' <summary>
    ''' Reads into a 255-character buffer. The API returns how many characters it copied, so Left
    ''' keeps only those, and 0 (a missing key) yields "".
    ''' </summary>
    Private Function LerIni(ByRef section As String, ByRef key As String)
        Dim s As String
        Dim a As Short
        s = VB6Methods.String6(255, 0)
        a = GetPrivateProfileString(section, key, "", s, Len(s), "GPRELCON.INI")
        If a = 0 Then
            LerIni = ""
        Else
            LerIni = Strings.Left(s, (a))
        End If

    End Function

    ''' <summary>
    ''' Deletes the INI file, ignoring errors so a missing file does not stop it, then writes only
    ''' the current legal-text code. The return value lands in the shared field x.
    ''' </summary>
    Private Sub GravaOpcoes()
        On Error Resume Next
        Kill("\windows\GPRELCON.INI")
        x = gravaIni("TEXTO", "CDTEXTO", VB6SpecialMethods.ByVal6(txtAtoLegal.Text))
    End Sub

    ''' <summary>
    ''' Copies all twelve fields of row Y over row x; here x and Y shadow the form-level names.
    ''' </summary>
    Private Sub MoveArrayArray(ByVal x As Short, ByVal Y As Short)

        locTabelaCampo(x).campo1 = locTabelaCampo(Y).campo1
        locTabelaCampo(x).campo2 = locTabelaCampo(Y).campo2
        locTabelaCampo(x).campo3 = locTabelaCampo(Y).campo3
        locTabelaCampo(x).campo4 = locTabelaCampo(Y).campo4
        locTabelaCampo(x).campo5 = locTabelaCampo(Y).campo5
        locTabelaCampo(x).campo6 = locTabelaCampo(Y).campo6
        locTabelaCampo(x).campo7 = locTabelaCampo(Y).campo7
        locTabelaCampo(x).campo8 = locTabelaCampo(Y).campo8
        locTabelaCampo(x).campo9 = locTabelaCampo(Y).campo9
        locTabelaCampo(x).campo10 = locTabelaCampo(Y).campo10
        locTabelaCampo(x).campo11 = locTabelaCampo(Y).campo11
        locTabelaCampo(x).campo12 = locTabelaCampo(Y).campo12
    End Sub

    ''' <summary>
    ''' Saves row x into the swap slot ArrayWork(1).
    ''' </summary>
    Private Sub MoveArrayWork(ByVal x As Short)

        ArrayWork(1).campo1 = locTabelaCampo(x).campo1
        ArrayWork(1).campo2 = locTabelaCampo(x).campo2
        ArrayWork(1).campo3 = locTabelaCampo(x).campo3
        ArrayWork(1).campo4 = locTabelaCampo(x).campo4
        ArrayWork(1).campo5 = locTabelaCampo(x).campo5
        ArrayWork(1).campo6 = locTabelaCampo(x).campo6
        ArrayWork(1).campo7 = locTabelaCampo(x).campo7
        ArrayWork(1).campo8 = locTabelaCampo(x).campo8
        ArrayWork(1).campo9 = locTabelaCampo(x).campo9
        ArrayWork(1).campo10 = locTabelaCampo(x).campo10
        ArrayWork(1).campo11 = locTabelaCampo(x).campo11
        ArrayWork(1).campo12 = locTabelaCampo(x).campo12
    End Sub

    ''' <summary>
    ''' Writes the saved swap slot back into row x, completing the swap that ClassificaArray
    ''' started.
    ''' </summary>
    Private Sub MoveWorkArray(ByVal x As Short)

        locTabelaCampo(x).campo1 = ArrayWork(1).campo1
        locTabelaCampo(x).campo2 = ArrayWork(1).campo2
        locTabelaCampo(x).campo3 = ArrayWork(1).campo3
        locTabelaCampo(x).campo4 = ArrayWork(1).campo4
        locTabelaCampo(x).campo5 = ArrayWork(1).campo5
        locTabelaCampo(x).campo6 = ArrayWork(1).campo6
        locTabelaCampo(x).campo7 = ArrayWork(1).campo7
        locTabelaCampo(x).campo8 = ArrayWork(1).campo8
        locTabelaCampo(x).campo9 = ArrayWork(1).campo9
        locTabelaCampo(x).campo10 = ArrayWork(1).campo10
        locTabelaCampo(x).campo11 = ArrayWork(1).campo11
        locTabelaCampo(x).campo12 = ArrayWork(1).campo12
    End Sub

    ''' <summary>
    ''' Converts a month count into a From date counting back from To, with both ends included: 12
    ''' months ending 31/12/2023 gives 31/01/2023, 11 months back. An empty To defaults to glbDtRef
    ''' first.
    ''' </summary>
    Private Sub msknrMeses_Leave() Handles msknrMeses.Leave
        Try
            If Not supValidaCampo(msknrMeses) Then Exit Sub

            If Val(msknrMeses.Text) = 0 Then
                Call supSMsgBox("Informe um número de meses de contribuição!", vbExclamation)
                Call supVoltaCampo(msknrMeses)
                Exit Sub
            End If

            If Val(msknrMeses.Text) > 0 Then
                If MskDtAte.Text = "" Then
                    MskDtAte.Text = glbDtRef
                End If
                mskDtDe.Text = VB6VariantMethods.DateAdd6("m", -CDbl(msknrMeses.Text) + 1, MskDtAte.Text)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Choosing the fund sets the offset to 50, which shifts every column lookup and the
    ''' contribution column. The INSS handler sets the same field, so either click leaves it
    ''' consistent with the chosen option.
    ''' </summary>
    Private Sub optFundoPrev_Click() Handles optFundoPrev.Click
        Try
            If optFundoPrev.Value Then
                LocApontador = 50
            Else
                LocApontador = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub optInss_Click() Handles optInss.Click
        Try
            If optInss.Value Then
                LocApontador = 0
            Else
                LocApontador = 50
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up cdPessoa by registration number only, without the contract. Because the parameter
    ''' is ByRef, the caller's value is converted to Integer in place. Returns "" when the query
    ''' fails or no row exists.
    ''' </summary>
    Private Function ProcuraCodPessoa(ByRef PMatricula) As Object
        Dim RSProcura As DAORecordset
        Dim locCodPessoa As Object

        PMatricula = CInt(PMatricula)
        locCodPessoa = ""

        glbSQL = ""
        glbSQL = glbSQL & "SELECT Funcionario.cdPessoa FROM Funcionario "
        glbSQL = glbSQL & " WHERE funcionario.cdMatricula = " & Val(PMatricula)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_CLIENTSIDE_CURSOR, glbPlataforma, RSProcura) Then
            ProcuraCodPessoa = locCodPessoa
            Exit Function
        End If

        If Not RSProcura.EOF Then
            locCodPessoa = RSProcura.Item("CdPessoa").Value
        End If
        RSProcura.Close()
        ProcuraCodPessoa = locCodPessoa

    End Function

    ''' <summary>
    ''' Once an employee has been picked, the To date goes back to glbDtRef.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            MskDtAte.Text = glbDtRef

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
