' Supports DIRF generation: it checks dependent health-plan charges, validates dependent data and
' external-entity payments, finds a serious-illness report date, writes each CPF's monthly totals
' to DirfAgrupada, and builds pipe-delimited RRA lines. No state passes through parameters; the
' methods read and write class-level fields. The glfAnoBase field must hold the base year. The
' snpOperadora, snpDirf and glfDirf recordsets must sit on the wanted row. The glfVl* arrays must
' be filled for indexes 1 to 13 before funGrava_DirfAgrupada runs. Every query and row also
' depends on the shared connection globals.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    'Acréscimo de Variáveis para armazenar nova linha de cálculos DIRF

    Public Function funTemDependentePlano(parcdEmpresa As Short, parcdMatricula As Integer, parsqContrato As Short) As Boolean
        ' Returns True when the contract has at least one dependent row for the current
        ' snpOperadora operator within the base-year window, even if those rows sum to zero. It
        ' returns False when nothing matches or the query cannot be opened. parcdEmpresa is used
        ' only to look up the company's IR regime.
        Dim lcl_sql As String
        Dim lrs As VBLibrary.DAORecordset

        funTemDependentePlano = False
        lcl_sql = "SELECT SUM(vlFuncionario) as vlValor FROM FichaFinanceiraPlanoSaudeBenef"
        lcl_sql = lcl_sql & " WHERE cdMatricula = " & CStr(parcdMatricula)
        lcl_sql = lcl_sql & " AND  sqContrato = " & CStr(parsqContrato)
        lcl_sql = lcl_sql & " AND cdOperadora = " & snpOperadora("cdOperadora").Value

        ' The regime is stored in the shared glfTipoRegime field, so other code reading that field
        ' afterwards sees this company's value.
        glfTipoRegime = BuscaDescricao("Empresa", CStr(parcdEmpresa), "cdEmpresa", "tpRegimeIR", "")

        If glfTipoRegime = "C" Then
            ' Regime "C" covers December of the previous year through November of the base year.
            ' With glfAnoBase 2020 this gives #12/01/2019# to #11/01/2020#. Regime "M" covers
            ' January to December of the base year. Any other regime adds no date filter, so all
            ' months are summed.
            lcl_sql = lcl_sql & " AND dtMesAno BETWEEN #" & Format6("01/12/" & CStr(glfAnoBase - 1), "MM/DD/YYYY", 0, 0) & "# AND "
            lcl_sql = lcl_sql & " #" & Format6("01/11/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "#  "
        ElseIf glfTipoRegime = "M" Then
            lcl_sql = lcl_sql & " AND dtMesAno BETWEEN #" & Format6("01/01/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "# AND "
            lcl_sql = lcl_sql & " #" & Format6("01/12/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "#  "
        End If


        ' Rows with dependent number 0 are left out, so only numbered dependents count.
        lcl_sql = lcl_sql & " AND nrDependente <> 0"

        If Not supCreateRecordset(lcl_sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, lrs) Then Exit Function
        Try
            If Not lrs.EOF Then
                ' SUM always returns one row, and it is NULL when no row matched. So the NULL
                ' test, not EOF, is what separates "no dependents" from "has dependents".
                If Not IsNull(lrs("vlValor").Value) Then
                    funTemDependentePlano = True
                End If
            End If
        Finally
            lrs.Close()
        End Try


    End Function


    ''' <summary>
    ''' For every row of the given recordset, it loads the distinct nonzero dependents of that
    ''' matrícula and contract. It stops at the first adult dependent with CPF 0, showing a message
    ''' and returning False. If a dependent query fails, it exits with the default False. The
    ''' caller's recordset is left at EOF.
    ''' </summary>
    Private Function funValidaDadosDIRF(ByVal parsnpDirf As VBLibrary.DAORecordset) As Boolean
        Dim snpFunc As VBLibrary.DAORecordset

        With parsnpDirf
            Do While Not .EOF
                If Not supCreateRecordset(
                "Select distinct pessoa.nmPessoa , pessoa.dtNascimento , Pessoa.nrCPF , planobeneficiariodep.nrDependente " &
                " From planobeneficiariodep, Pessoa" &
                " Where planobeneficiariodep.cdMatricula = " & .Fields("cdMatricula").Value &
                " AND planobeneficiariodep.sqContrato = " & Val(.Fields("sqContrato").Value) &
                " and pessoa.cdpessoa  =  planobeneficiariodep.cdpessoadep " &
                " AND planobeneficiariodep.nrDependente <> 0" &
                " ORDER BY  Pessoa.nrCPF , pessoa.dtNascimento ",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpFunc) Then Exit Function


                While Not snpFunc.EOF
                    ' Arithmetic binds tighter than &, so the year is computed before the string
                    ' is built. With glfAnoBase 2020 the cutoff is 31/Dec/2002, meaning anyone
                    ' born on or before it turns 18 by the end of the base year.
                    If snpFunc("DtNascimento").Value <= Format6("31/12/" & glfAnoBase - 18, "DD/MMM/YYYY", 0, 0) Then
                        If snpFunc("nrCPF").Value = 0 Then
                            supSMsgBox("Existem dependentes do plano de saúde, maiores de 18 anos, que não tem o CPF informado! Geração cancelada!", 64)
                            Return False
                        End If
                    End If
                    snpFunc.MoveNext()
                End While

                .MoveNext()
            Loop
        End With

        Return True

    End Function
    ''' <summary>
    ''' Returns the start date of the first qualifying serious-illness record for the current
    ''' snpDirf matrícula and contract. It returns an empty string if no record qualifies.
    ''' </summary>
    Private Function funBuscaDataLaudoMolestiaGrave() As String


        Dim slfLista As New SULibrary.clsContainer
        ''############################################################################
        ''Busca a data do laudo da Moléstia grave para retencao do IRRF 
        ''############################################################################

        funBuscaDataLaudoMolestiaGrave = ""

        ' Records come in ascending order, so the earliest qualifying one wins.
        slfLista = glfMolestiaGrave.ObtemLista(snpDirf("cdMatricula").Value, snpDirf("sqContrato").Value, "ASC")

        ' The loop ends as soon as the return value becomes a valid date, so later records are not
        ' examined.
        Do While Not slfLista.EOF And Not IsDate6(funBuscaDataLaudoMolestiaGrave)
            ' A record qualifies if it starts in or before the base year and either has no end
            ' date or ends on or after 1 December of that year. With base 2020, a 2018 record
            ' ending 15/12/2020 qualifies, while one ending 30/11/2020 does not.
            If Format6(slfLista.Fields("DATA_INICIO").AsDate, "yyyy", 0, 0) <= glfAnoBase Then
                If slfLista.Fields("DATA_FIM").AsString = "" Then
                    funBuscaDataLaudoMolestiaGrave = slfLista.Fields("DATA_INICIO").AsDate()
                ElseIf slfLista.Fields("DATA_FIM").AsDate() >= CDate("01/12/" & glfAnoBase) Then
                    funBuscaDataLaudoMolestiaGrave = slfLista.Fields("DATA_INICIO").AsDate()
                End If
            End If

            slfLista.MoveNext()
        Loop
    End Function
    ''' <summary>
    ''' Builds one SQL statement over the shared glfVl* arrays for indexes 1 to 13 and runs it on
    ''' the work database. A mode of 0 inserts a new DirfAgrupada row for the CPF, and a mode of 1
    ''' updates the row with that CPF. Column names follow the pattern VlMes&lt;n&gt;&lt;suffix&gt;,
    ''' for example VlMes13RIO. Returns True only when the statement call succeeds.
    ''' </summary>
    Private Function funGrava_DirfAgrupada(ByVal parNrCPF As Double, ByVal parinInsereAtualiza As Short) As Boolean
        ' Formatting with en-US always uses a period as the decimal mark, so 1234.5 becomes
        ' "1234.5" whatever the machine's locale. That keeps the SQL numeric literals valid.
        Dim cultureUs As New Globalization.CultureInfo("en-US")
        Dim sbInsert As New Text.StringBuilder
        funGrava_DirfAgrupada = False
        If parinInsereAtualiza = 0 Then
            Dim colCampos As New List(Of String)
            Dim colValores As New List(Of String)
            ' colCampos and colValores are filled in lockstep, so the Nth column name pairs with
            ' the Nth value in the INSERT.
            For intMes As Integer = 1 To 13
                Dim strMes As String = "VlMes" & intMes
                colCampos.Add(strMes & "Rendimento") : colValores.Add(glfVlRendimento(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "Deducao") : colValores.Add(glfVlDeducao(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "IR") : colValores.Add(glfVlIR(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "PrevOficial") : colValores.Add(glfVlPrevOficial(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "PrevFAPI") : colValores.Add(glfVlPrevFAPI(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "Pensao") : colValores.Add(glfVlPensao(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "Dependentes") : colValores.Add(glfVlDependentes(intMes).ToString(cultureUs))
                ' The INSERT adds the RIVC, RIBMR and RICAP columns only from base year 2012 on.
                ' The UPDATE branch below always sets them.
                If glfAnoBase >= 2012 Then
                    colCampos.Add(strMes & "RIVC") : colValores.Add(glfVlRIVC(intMes).ToString(cultureUs))
                    colCampos.Add(strMes & "RIBMR") : colValores.Add(glfVlRIBMR(intMes).ToString(cultureUs))
                    colCampos.Add(strMes & "RICAP") : colValores.Add(glfVlRICAP(intMes).ToString(cultureUs))
                End If
                colCampos.Add(strMes & "CJAC") : colValores.Add(glfVlCJAC(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "CJAA") : colValores.Add(glfVlCJAA(intMes).ToString(cultureUs))

                colCampos.Add(strMes & "ESRT") : colValores.Add(glfVlESRT(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESPO") : colValores.Add(glfVlESPO(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESPP") : colValores.Add(glfVlESPP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESDP") : colValores.Add(glfVlESDP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESPA") : colValores.Add(glfVlESPA(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESIR") : colValores.Add(glfVlESIR(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESDJ") : colValores.Add(glfVlESDJ(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIDAC") : colValores.Add(glfVlRIDAC(intMes).ToString(cultureUs))

                colCampos.Add(strMes & "RIIRP") : colValores.Add(glfVlRIIRP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIL96") : colValores.Add(glfVlRIL96(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIAP") : colValores.Add(glfVlRIAP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "MolestiaGrave") : colValores.Add(glfVlMolestiaGrave(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ParcelaIsentos65Anos") : colValores.Add(glfVlParcelaIsentos65Anos(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIP96") : colValores.Add(glfVlRIP96(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIPTS") : colValores.Add(glfVlRIPTS(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIO") : colValores.Add(glfVlRIO(intMes).ToString(cultureUs))
            Next
            ' nrCPF is written first and taken from the parameter. The per-month columns follow,
            ' joined by commas with one per line.
            sbInsert.AppendLine("INSERT INTO DirfAgrupada (")
            sbInsert.AppendLine("nrCPF, ")
            sbInsert.AppendLine(String.Join(", " & vbCrLf,
                                   colCampos))
            sbInsert.AppendLine(") VALUES (")
            sbInsert.AppendLine(parNrCPF & ", ")
            sbInsert.AppendLine(String.Join(", " & vbCrLf,
                                   colValores))
            sbInsert.AppendLine(")")
        ElseIf parinInsereAtualiza = 1 Then
            Dim colCampos As New List(Of String)
            For intMes As Integer = 1 To 13
                Dim strMes As String = "VlMes" & intMes
                colCampos.Add(strMes & "Rendimento = " & glfVlRendimento(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "Deducao = " & glfVlDeducao(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "IR = " & glfVlIR(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "PrevOficial = " & glfVlPrevOficial(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "PrevFAPI = " & glfVlPrevFAPI(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "Pensao = " & glfVlPensao(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "Dependentes = " & glfVlDependentes(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIVC = " & glfVlRIVC(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIBMR = " & glfVlRIBMR(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RICAP = " & glfVlRICAP(intMes).ToString(cultureUs))

                colCampos.Add(strMes & "CJAC = " & glfVlCJAC(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "CJAA = " & glfVlCJAA(intMes).ToString(cultureUs))

                colCampos.Add(strMes & "ESRT = " & glfVlESRT(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESPO = " & glfVlESPO(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESPP = " & glfVlESPP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESDP = " & glfVlESDP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESPA = " & glfVlESPA(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESIR = " & glfVlESIR(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ESDJ = " & glfVlESDJ(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIDAC = " & glfVlRIDAC(intMes).ToString(cultureUs))

                colCampos.Add(strMes & "RIIRP = " & glfVlRIIRP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIL96 = " & glfVlRIL96(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIAP = " & glfVlRIAP(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "MolestiaGrave = " & glfVlMolestiaGrave(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "ParcelaIsentos65Anos = " & glfVlParcelaIsentos65Anos(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIP96 = " & glfVlRIP96(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIPTS = " & glfVlRIPTS(intMes).ToString(cultureUs))
                colCampos.Add(strMes & "RIO = " & glfVlRIO(intMes).ToString(cultureUs))

            Next

            sbInsert.AppendLine("UPDATE DirfAgrupada SET ")

            sbInsert.AppendLine(String.Join(", " & vbCrLf,
                                   colCampos))
            ' The CPF key is concatenated directly, so the UPDATE touches every row with that
            ' nrCPF.
            sbInsert.AppendLine(" WHERE nrCPF = " & parNrCPF)

        End If
        Dim strSQL As String = sbInsert.ToString()

        If Not supCreateRecordset(sbInsert.ToString(), 128, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Function
        funGrava_DirfAgrupada = True

    End Function

    ''' <summary>
    ''' Lists external entities that had IRRF-withheld payments in the base year. It checks that
    ''' each entity's payments all use a single DIRF code. Each entity whose payments mix codes gets
    ''' a line in EE_Dirf.txt, and the function returns False. Any runtime error also yields False.
    ''' </summary>
    Public Function funValidaEntidadeExternaPagamento() As Boolean

        Dim snpEntidade As VBLibrary.DAORecordset
        Dim snpPagamento As VBLibrary.DAORecordset
        Dim ArqErro As Short
        Dim sSQL As String
        Dim strMatricula As String
        Dim intCdDirf As Short = 0
        Dim dblCPF As Double = 0
        Dim fPrimeiraVez As Boolean

        '############################################################################################
        'Faz Consistência para garantir que as Entidades externas não estão com problemas no IRRF
        '############################################################################################
        On Error GoTo L_funValidaEntidadeExternaPagamento_Erro

        strMatricula = ""
        funValidaEntidadeExternaPagamento = True

        ' Only payments with cdPessoa 0 are considered, made through forms that withhold IRRF and
        ' carry a cdDIRF above zero, to entities with inscription type 1 or 2. Each entity appears
        ' with a fixed sqContrato of 9999.
        sSQL = " select DISTINCT EntidadeExterna.CdPessoa, EntidadeExterna.cdEntidade as CdMatricula, EntidadeExterna.NmEntidade as nmFuncionario, EntidadeExterna.nrInscricao as nrCPF, "
        sSQL = sSQL & "  Empresa.nrInscricao, "
        sSQL = sSQL & " empresa.nrinscricao as EnrInscricao,"
        sSQL = sSQL & " filial.nrinscricao as FnrInscricao, 9999 as SqContrato,"
        sSQL = sSQL & " COALESCE(EntidadeExterna.TIPO_ENTIDADE, 1) tpEntidade"
        sSQL = sSQL & " FROM Empresa, EntidadeExterna, Filial, EntidadeExternaFormaPagamento,EntidadeExternaPagamento"
        sSQL = sSQL & " where (EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade) " & " "
        sSQL = sSQL & " and (EntidadeExternaPagamento.cdPessoa = 0) " & " "
        sSQL = sSQL & " and (EntidadeExternaFormaPagamento.cdFormaPagamento = EntidadeExternaPagamento.cdFormaPagamento)" & " "
        sSQL = sSQL & " and (EntidadeExternaFormaPagamento.inDescontaIRRF = -1)" & " "
        sSQL = sSQL & " and (EntidadeExternaFormaPagamento.cdDIRF > 0)" & " "
        sSQL = sSQL & " and (EntidadeExterna.tpInscricao in(1,2))" & " "
        sSQL = sSQL & " AND Year(dtPagamento) = " & glfAnoBase
        'Foi feito a comparaaho com zero, pois quando o array é unidimensional e não tem elementos um eSibe a mensaaehm de subscript out of range
        If Val(glbSelecaoAutonomo2(1)) > 0 Then
            sSQL = sSQL & " and EntidadeExternaPagamento.cdEntidade in("
            ' Blank selection entries are skipped, and the trailing comma is cut before closing
            ' the list. For selections "12", "" and "7" the clause becomes " in(12,7)".
            For i As Integer = 1 To UBound6(glbSelecaoAutonomo2, 1)
                If Trim(glbSelecaoAutonomo2(i)) <> "" Then
                    sSQL = sSQL & CStr(Val(glbSelecaoAutonomo2(i))) & ","
                End If
            Next i

            sSQL = Mid(sSQL, 1, Len6(sSQL) - 1) & ")"
        End If

        sSQL = sSQL & " AND Filial.cdFilial = Empresa.cdFilial"
        'Varáveis de Relatório
        If glfAnoBase < 2010 Then
            ' Before 2010 rows are ordered only by company inscription. From 2010 on they are
            ' ordered by CPF first.
            sSQL = sSQL & " ORDER BY empresa.nrinscricao "
        Else
            sSQL = sSQL & " ORDER BY nrCPF , EntidadeExterna.cdPessoa DESC, cdMatricula, sqContrato, EnrInscricao , FnrInscricao "
        End If

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpEntidade) Then Exit Function
        ' The report is created or overwritten on each run, with a title line and a blank line.
        ArqErro = FreeFile6(0)

        FileOpen6(ArqErro, RetornaDiretorioGPG() & "\EE_Dirf.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        FilePrintLine6(ArqErro, "Entidades externas com problemas nos pagamentos" & Space(46) & "Ano Ref. " & mskdtAnoBase.Text)
        FilePrintLine6(ArqErro, "")

        ' With no entities, the report keeps only its header and the function returns True.
        If snpEntidade.EOF Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            FileClose6(ArqErro)
            Exit Function
        End If

        Do While Not snpEntidade.EOF
            intCdDirf = 0
            dblCPF = 0
            fPrimeiraVez = False

            ' Loads every payment of the current entity in the base year, together with the DIRF
            ' code of its payment form.
            sSQL = "Select EEFP.CDDIRF, EEFP.cdFormaPagamento, EEFP.inDescontaIRRF, " & " EEP.DtPagamento, EEP.vlBrutoIRRF, EEP.vlIRRF , EEP.vlOutrasDeducoes , EEP.vlDescontoContribuicao, EEP.nrDependentes "
            sSQL = sSQL & " from EntidadeExternaFormaPagamento EEFP"

            sSQL = sSQL & " Left Join EntidadeExternaPagamento EEP on (EEP.cdFormaPagamento =  EEFP.cdFormaPagamento and EEFP.cdDIRF > 0 )"

            sSQL = sSQL & " where EEP.cdEntidade = " & snpEntidade.Fields("cdMatricula").Value

            sSQL = sSQL & " and year(EEP.dtPagamento) = " & CStr(glfAnoBase)
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPagamento) Then GoTo L_funValidaEntidadeExternaPagamento_Erro

            ' The first payment records its DIRF code and the entity CPF. Any later payment with a
            ' different code, while the CPF is still the same, marks the entity and stops reading
            ' its payments.
            Do While Not snpPagamento.EOF
                If intCdDirf > 0 Then
                    If intCdDirf <> snpPagamento("cddirf").Value And dblCPF = snpEntidade("nrCPF").Value Then
                        If fPrimeiraVez = False Then 'Imprime Cabeçalho
                            funValidaEntidadeExternaPagamento = False

                            ' The matrícula is printed with the "######-#" mask and the contract
                            ' is padded to two digits.
                            FilePrintLine6(ArqErro, "Matrícula: " & Format6(snpEntidade("cdMatricula").Value, "######-#", 0, 0) & "/" & Format6(snpEntidade("sqContrato").Value, "00", 0, 0) & " " & snpEntidade("nmFuncionario").Value)
                            FilePrintLine6(ArqErro, strMatricula)
                            fPrimeiraVez = True

                            intCdDirf = 0
                        End If

                        ' Exiting here skips the rest of this entity's payments. The recordset is
                        ' closed below either way.
                        Exit Do 'Parte para o próximo funcionário
                    End If
                End If

                If snpEntidade("nrCPF").Value <> dblCPF Then
                    intCdDirf = snpPagamento("cddirf").Value
                    dblCPF = snpEntidade("nrCPF").Value
                End If

            snpPagamento.MoveNext()
            Loop

            snpPagamento.Close()

            snpEntidade.MoveNext()

        Loop

        FileClose6(ArqErro)

        Exit Function

L_funValidaEntidadeExternaPagamento_Erro:

        ' Reached through On Error or when a payment query cannot be opened. Either way the result
        ' is False.
        funValidaEntidadeExternaPagamento = False
    End Function
    ''' <summary>
    ''' Appends two fixed pipe-delimited lines to glfImpressaoRRA: an RRA header with empty trailing
    ''' fields, then an IDREC line carrying a constant code. Each line is added with Insert and then
    ''' written into dsLinha. Any exception is passed to supTrataErro.
    ''' </summary>
    Private Sub subMontaIdentificadorRRA()
        Try
            glfLinhaBordero = "RRA" & "|" & "1" & "|" & "" & "|" & "" & "|" & "" & "|" & "" & "|" & "" & "|"
            glfImpressaoRRA.Insert()
            glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero
            glfLinhaBordero = "IDREC" & "|" & "1889" & "|"
            glfImpressaoRRA.Insert()
            glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the BPFRRA line from the current glfDirf row and appends it to glfImpressaoRRA. The
    ''' shared glbItemSelect is overwritten along the way.
    ''' </summary>
    Private Sub subMontaIdentificadorBPFRRA()
        Dim txtImunidade As String = ""
        Try
            'Linha Pessoa Física

            glfLinhaBordero = "BPFRRA" & "|"
            ' The CPF is zero-padded to 11 digits, so 1234 becomes "00000001234".
            glfLinhaBordero &= Format6(glfDirf.FieldByName("nrcpf").Value, "00000000000", 0, 0) & "|"
            ' The name is stripped of accents, cleaned and trimmed, then cut to at most 60
            ' characters.
            glbItemSelect = glfDirf.FieldByName("nmFuncionario").AsString
            glbItemSelect = funTiraAcentuacao(glbItemSelect)
            glbItemSelect = Trim(LimpaDados(glbItemSelect, 1))
            TrocaCaracteres(".", " ")
            glfLinhaBordero &= Left(Trim(glbItemSelect), 60) & "|"
            ' This adds two empty fields after the name.
            glfLinhaBordero &= "|" & "|"

            ' The last field is "N" when funMontaIdentificadorINFPA_RRA returns False and "S"
            ' otherwise.
            txtImunidade = If(funMontaIdentificadorINFPA_RRA("INFPA", True) = False, "N", "S")

            glfLinhaBordero &= txtImunidade & "|"

            glfImpressaoRRA.Insert()
            glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
