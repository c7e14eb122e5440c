' Exports a cash-flow statement for one management unit, a list of units, or a unit group, as a
' semicolon-separated DFC.CSV or as an Anexo17.xml file, and can also forward a 2021 PDF request
' to modAnexo18. InitDatabase must run first: it opens the prior-year movement connection and sets
' glfExercAnterior, which later feeds both ImprimeRelatoriosAnexo18 and the PDF DTO.
' subChamaRelatorio turns the unit code into an IN list, filters it against the active units in
' force on 1 January of glbExercicio, and calls ImprimeRelatoriosAnexo18. It then hands the
' containers from getQuadro1Linhas and getQuadro2Linhas to the CSV or XML writer. The CSV writer
' walks the statement rows in order and carries running sums between rows, so the row order
' decides the record values.
Option Explicit On

Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Implementacoes

''' <summary>
''' Exposed to COM under the ProgId CPRel.clsMG_PCA_DFC, so outside callers create it by that name
''' and then call InitDatabase before any export method.
''' </summary>
<ProgId("CPRel.clsMG_PCA_DFC"), VB6Annotation(GlobalClass:=True), VB6Object("CPRel.clsMG_PCA_DFC")> Public Class clsMG_PCA_DFC
    ''' <summary>
    ''' Per-instance helper, used only in InitDatabase to set up the global database state that the
    ''' later queries use through glbDatabaseMvtoODBC and glbDataBasePAODBC.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Cleared and then passed to fugBuscaCaminhoDiretorioBases in InitDatabase; nothing else in
    ''' this class reads it.
    ''' </summary>
    Private glfCaminhoDiretorioNovo As String = ""
    ''' <summary>
    ''' False until InitDatabase runs, because Boolean fields default to False, so calling an export
    ''' before InitDatabase reports no prior-year base.
    ''' </summary>
    Private glfExercAnterior As Boolean


    ''' <summary>
    ''' Declared without a return type and never assigns a result, so callers receive Nothing; its
    ''' effects are only the globals and fields it sets.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        ' Global initialisation comes first so that glbExercicio is set before the next lines
        ' subtract 1 from it.
        objIAGlobals.InitDatabaseGlobal(parINI, False, Nothing, True)

        Dim strOdbc As String = ""

        Dim bancoDadosSrv As New ConexaoBancoDadosSrv
        ' Targets the movement database of the previous exercise; with glbExercicio 2021 this asks
        ' for exercise 2020, narrowed to Short by CShort.
        bancoDadosSrv.Inicializar(CShort(glbExercicio - 1), enuBancoFinanceira.Movimento)
        ' The prior-year connection is stored in the shared glfDataBaseMvtoNovoODBC rather than in
        ' a field of this class, so other modules can see it.
        glfDataBaseMvtoNovoODBC = bancoDadosSrv.ObterConexao

        ' Reset before the lookup so that a second InitDatabase call does not keep the directory
        ' from an earlier run.
        glfCaminhoDiretorioNovo = ""
        ' Set to True first and cleared only when the directory lookup for glbExercicio - 1 fails,
        ' so the flag means the prior-year base was found.
        glfExercAnterior = True

        If Not fugBuscaCaminhoDiretorioBases(CShort(glbExercicio - 1), glfCaminhoDiretorioNovo, strOdbc, "") Then
            glfExercAnterior = False
        End If

    End Function

    ''' <summary>
    ''' parCdUG may be a single code, a comma-separated list, a group code of 9000 or more, or 9999
    ''' for all units; parTipoExportacao accepts only the exact strings CSV or XML, and any other
    ''' value shows a warning after the report data has already been produced.
    ''' </summary>
    Public Sub subChamaRelatorio(parCaminho As String, parCdUG As String, Optional parTipoExportacao As String = "CSV", Optional parEhGrupoUnidadeGestora As Boolean = False)

        Dim strSQL As String
        Dim glfRsReceita As DAORecordset
        ' Receives the active units found by the SQL built below; it is both the source of
        ' glfINUnidadeGestora and an argument to ImprimeRelatoriosAnexo18.
        Dim objContainerUGs As New clsContainer

        Dim strINUnidadeGestora As String

        'Verificando se é um grupo de unidade gestora
        strINUnidadeGestora = funListaCodigos(parCdUG)

        ' Val reads only the leading number, so for "9001,12" it returns 9001 and takes the group
        ' branch; 9999 is left out because it stands for every unit and skips the IN filter
        ' further down.
        If Val(parCdUG) >= 9000 AndAlso Val(parCdUG) <> 9999 Then
            ' CLng(Val(...)) reduces the code to a whole number before it is concatenated, so only
            ' digits reach the SQL text.
            strSQL = "select inGrupoUnidadeGestora from grupoUnidadeGestora where cdGrupoUnidadeGestora = " & CLng(Val(parCdUG))

            ' On a failed query the method returns without writing any file and without any
            ' message from this code.
            If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, glfRsReceita) Then
                Exit Sub
            End If

            ' The group's stored list replaces the normalised input as it is and is not passed
            ' through funListaCodigos.
            strINUnidadeGestora = glfRsReceita("inGrupoUnidadeGestora").Value
        End If

        'Montando consulta para as unidades gestoras atuais
        strSQL = ""
        ' DISTINCT is needed because PPAUnidadeGestora keeps one row per unit per validity date,
        ' and only the unit codes are wanted.
        strSQL = strSQL + "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
        ' Codes of 9000 and above are group codes, so they are always excluded; the IN filter is
        ' added only when the list is not exactly "9999", which lets 9999 return every active
        ' unit.
        strSQL = strSQL + " WHERE cdUnidadeGestora < 9000 " & If(strINUnidadeGestora <> "9999", " AND cdUnidadeGestora IN (" & strINUnidadeGestora & ")", "")
        ' The correlated subquery picks, for each unit, its latest validity date on or before 1
        ' January of the exercise. For 2021, with rows dated 2019-05-01 and 2020-03-01, it keeps
        ' 2020-03-01, and a row dated 2021-02-01 is ignored.
        strSQL = strSQL + " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
        strSQL = strSQL + "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
        strSQL = strSQL + "                      AND X.dtVigencia <= " & funSQLAjustaData("01/01/" & glbExercicio) & " ) "
        ' The active-status test applies only to the row kept by the date test, so a unit whose
        ' latest row before the year is inactive is dropped even if an older row was active.
        strSQL = strSQL + " AND idSituacao = " & enumPCASituacao.eAtiva

        ' Reads from glbDataBasePAODBC, which is a different connection from the group lookup
        ' above, which uses glbDatabaseMvtoODBC.
        Call objContainerUGs.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)

        ' MoveFirst is needed before the EOF test and before FieldByName reads the column for
        ' Join.
        objContainerUGs.MoveFirst()

        ' With no active units found, the code falls back to the normalised parCdUG. For a group
        ' code such as 9001 this gives "9001" itself, not the group's members.
        If objContainerUGs.EOF Then
            glfINUnidadeGestora = funListaCodigos(parCdUG)
        Else
            ' Join concatenates the cdUnidadeGestora values with commas, so units 12 and 34 give
            ' "12,34", which is then wrapped in parentheses for the next call.
            glfINUnidadeGestora = objContainerUGs.FieldByName("cdUnidadeGestora").Join(",")
        End If

        ' Runs before either export, and the exports then read the containers returned by
        ' getQuadro1Linhas and getQuadro2Linhas. The period is 1 January to 31 December of
        ' glbExercicio, built from day-first strings, so CDate needs a culture that reads dd/MM
        ' for "31/12/2021" to parse.
        ImprimeRelatoriosAnexo18(glfExercAnterior, True, True, objContainerUGs, "(" & glfINUnidadeGestora & ")", parCdUG, parCdUG, "Exercício", False, 1, CDate("01/01/" & glbExercicio), CDate("31/12/" & glbExercicio), False, True, True, True, False, False, False, True, enuAnexosTipoGeracao.eGeracaoXML, False, "", "")

        If parTipoExportacao = "CSV" Then
            ' The CSV uses two containers: parQuadro1 holds the main statement rows and parQuadro2
            ' holds the revenue detail used for record 10 from 2019 on.
            subGeraCSV(getQuadro1Linhas, getQuadro2Linhas, parCaminho)
        ElseIf parTipoExportacao = "XML" Then
            ' The container from getQuadro1Linhas fills all five group slots. subGeraXML calls
            ' MoveFirst on each one, so every group lists those rows, and the line numbers keep
            ' counting across the groups.
            subGeraXML(getQuadro1Linhas, getQuadro1Linhas, getQuadro1Linhas, getQuadro1Linhas, getQuadro1Linhas, parCaminho)
        Else
            supSMsgBox("Tipo de exportação inválido!", vbExclamation)
        End If
    End Sub

    ''' <summary>
    ''' Splits on commas and rewrites each item through Val and CLng: " 12, 0034,abc,7.6" becomes
    ''' "12,34,0,8". An empty string gives "0", because Split returns one empty item, and a value
    ''' outside the Long range makes CLng throw.
    ''' </summary>
    Private Function funListaCodigos(parCodigos As String) As String
        Dim strItens() As String = Split(parCodigos, ",")
        For i As Integer = 0 To UBound(strItens)
            strItens(i) = CStr(CLng(Val(strItens(i))))
        Next
        Return Join(strItens, ",")
    End Function

    ''' <summary>
    ''' Looks up a parQuadro2 row by its dsDescricao text and returns its current-year value as text
    ''' in the form #0.00, so 1234.5 gives "1234.50" and a missing row gives 0 formatted the same
    ''' way. Only vlExercicioAtual is read; the prior-year column is never used here.
    ''' </summary>
    Private Function funRetornaValorContainer(parDados As clsContainer, parDescricaoLinha As String) As String

        Dim decValor As Decimal

        decValor = 0

        ' Locate matches the description exactly as given, so a description that does not match
        ' makes that value 0 rather than raising an error.
        If parDados.Locate("dsDescricao", parDescricaoLinha) Then
            decValor = parDados.Fields("vlExercicioAtual").AsCurrency
        End If

        funRetornaValorContainer = VB6Methods.Format6(decValor, "#0.00", 0, 0)

    End Function

    ''' <summary>
    ''' Writes DFC.CSV as numbered records from 10 to 110, one line per record, plus a second
    ''' prior-year line for most records before 2017. The eight Decimal pairs are reused slots: each
    ''' section's rows fill the first three or four slots in the order they arrive, and the
    ''' section's last row sums and writes them. parQuadro1 must therefore list each section's rows
    ''' in this order, and a missing row leaves its slot holding the previous section's value.
    ''' </summary>
    Private Sub subGeraCSV(parQuadro1 As clsContainer, parQuadro2 As clsContainer, parCaminho As String)
        Dim varLinha As Short
        Dim strLinha As String
        Dim arqNumero As Short
        '++++++ Valores Exercicio Atual
        Dim dblTransferenciasCorrentesRecebidaExercAtual, dblReceitasDerivadasOriginariasExercAtual, dblOutrosIngressosOperacionaisExercAtual, dblTotalIngressosDerivadasExercAtual As Decimal
        Dim dblOutrosDesembolOperacionaisExercAtual, dblTotalDesembolsosOperacionaisExercAtual, dblSaldoCaixaEquivalentesExercAtual As Decimal
        Dim dblSaldoCaixaEExerAtualCaixaOriginaria As Decimal
        '++++++ Valores Exercicio Anterior
        Dim dblTransferenciasCorrentesRecebidaExercAnte, dblReceitasDerivadasOriginariasExercAnte, dblOutrosIngressosOperacionaisExercAnte, dblTotalIngressosDerivadasExercAnte As Decimal
        Dim dblOutrosDesembolOperacionaisExercAnte, dblTotalDesembolsosOperacionaisExercAnte, dblSaldoCaixaEExerAnteCaixaOriginaria, dblSaldoCaixaEquivalentesExercAnte As Decimal
        Dim strExercAtual, strExercAnterior As String


        '1  ******************** Quadro 1 - Fluxo de Caixa ********************
        '*******************************************************************************************************
        'Cria Arquivo texto para a prestação de contas
        arqNumero = 1
        ' Always uses file number 1, opened in parCaminho with the name given as \DFC.CSV; the
        ' file is closed only by sugFechaArquivo after the loop.
        Call sugAbreArquivo("\DFC.CSV", arqNumero, parCaminho, True)
        strLinha = ""

        ' Before 2017 each record carries a column marker, 1 for the current year and 2 for the
        ' previous year, and the prior-year lines are written. From 2017 the marker is a single
        ' space and only current-year lines are written.
        If glbExercicio < 2017 Then
            strExercAtual = "1;"
            strExercAnterior = "2;"
        Else
            strExercAtual = " "
            strExercAnterior = " "
        End If

        varLinha = 0

        parQuadro1.MoveFirst()

        ' A row whose description matches no Case is passed over, so extra rows in the container
        ' do not change the output.
        Do While Not parQuadro1.EOF
            varLinha = varLinha + 1

            Select Case parQuadro1.Fields("dsDescricao").AsString
                Case "ReceitasDerivadasOriginarias"
                    ' SQLCurrency gives a dot-decimal string, and swapping the dot for a comma
                    ' before CDec assumes the current culture uses a comma as its decimal
                    ' separator, so "1234.56" is read as 1234.56. The same conversion repeats in
                    ' every Case below.
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                Case "TransferenciasCorrentesRecebidas"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                Case "OutrosIngressosOperacionais"
                    dblOutrosIngressosOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosIngressosOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                ' Record 10, the operating receipts, is written when the first operating-outflow
                ' row appears, using the three receipt slots filled by the rows before it. For
                ' example, 100 derived revenue plus 50 transfers plus 10 other receipts gives a
                ' total of 160, which also opens the running result used by record 30.
                Case "DesembolsosFluxoCaixaAtividadesOperacionais"
                    dblTotalIngressosDerivadasExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual + dblOutrosIngressosOperacionaisExercAtual
                    ' Record 10 has four layouts by year: before 2017 it has two lines, current
                    ' and prior year, in 2017 and 2018 it has a current line only, in 2019 it uses
                    ' a detail layout, and from 2020 on it uses a second detail layout.
                    If glbExercicio < 2017 Then
                        strLinha = "10;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)

                        dblTotalIngressosDerivadasExercAnte = dblReceitasDerivadasOriginariasExercAnte + dblTransferenciasCorrentesRecebidaExercAnte + dblOutrosIngressosOperacionaisExercAnte

                        strLinha = "10;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    ElseIf glbExercicio < 2019 Then
                        strLinha = "10;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    ElseIf glbExercicio = 2019 Then
                        ' For 2019 the three derived-revenue figures are replaced by the itemised
                        ' revenue rows of parQuadro2, and the total computed from parQuadro1 is
                        ' passed in unchanged.
                        strLinha = funMontaRegistro10Apartir2019(parQuadro2, dblTransferenciasCorrentesRecebidaExercAtual, dblOutrosIngressosOperacionaisExercAtual, dblTotalIngressosDerivadasExercAtual)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    Else
                        strLinha = funMontaRegistro10Apartir2020(parQuadro2, dblTransferenciasCorrentesRecebidaExercAtual, dblOutrosIngressosOperacionaisExercAtual, dblTotalIngressosDerivadasExercAtual)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                ' The operating-outflow rows reuse the three slots just emptied by record 10, in
                ' order: personnel, debt interest, then transfers granted.
                Case "PessoalDemaisDespesas"
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "JurosEncargosDivida"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "TransferenciasConcedidas"
                    dblOutrosIngressosOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosIngressosOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                ' The fourth outflow row closes record 20. For example, 60 + 20 + 30 + 10 gives a
                ' total of 120.
                Case "OutrosDesembolsosOperacionais"
                    dblOutrosDesembolOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosDesembolOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                    dblTotalDesembolsosOperacionaisExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual + dblOutrosIngressosOperacionaisExercAtual + dblOutrosDesembolOperacionaisExercAtual
                    strLinha = "20;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosDesembolOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalDesembolsosOperacionaisExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    If glbExercicio < 2017 Then
                        dblTotalDesembolsosOperacionaisExercAnte = dblReceitasDerivadasOriginariasExercAnte + dblTransferenciasCorrentesRecebidaExercAnte + dblOutrosIngressosOperacionaisExercAnte + dblOutrosDesembolOperacionaisExercAnte
                        strLinha = "20;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosDesembolOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalDesembolsosOperacionaisExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    ' Record 30 is the net operating cash flow, receipts minus outflows. For
                    ' example, 160 - 120 = 40, written as 40.00.
                    dblTotalIngressosDerivadasExercAtual = dblTotalIngressosDerivadasExercAtual - dblTotalDesembolsosOperacionaisExercAtual
                    strLinha = "30;" & strExercAtual & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    If glbExercicio < 2017 Then
                        dblTotalIngressosDerivadasExercAnte = dblTotalIngressosDerivadasExercAnte - dblTotalDesembolsosOperacionaisExercAnte
                        strLinha = "30;" & strExercAnterior & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    ' The operating result is kept apart because the ingressos total is
                    ' overwritten by the next sections, and record 100 needs this value later.
                    dblSaldoCaixaEExerAtualCaixaOriginaria = dblTotalIngressosDerivadasExercAtual
                    dblSaldoCaixaEExerAnteCaixaOriginaria = dblTotalIngressosDerivadasExercAnte

                ' The investing-inflow rows fill the first three slots in order: asset sales, loan
                ' repayments received, other investing inflows.
                Case "AlienacaoBens"
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "AmortizacaoEmprestimos"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "OutrosIngressosInvestimentos"
                    dblOutrosIngressosOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosIngressosOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                    ' The record 40 total restarts the running result, so the operating result
                    ' survives only through the value saved above.
                    dblTotalIngressosDerivadasExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual + dblOutrosIngressosOperacionaisExercAtual
                    strLinha = "40;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)

                    If glbExercicio < 2017 Then
                        dblTotalIngressosDerivadasExercAnte = dblReceitasDerivadasOriginariasExercAnte + dblTransferenciasCorrentesRecebidaExercAnte + dblOutrosIngressosOperacionaisExercAnte
                        strLinha = "40;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If


                ' The investing-outflow rows reuse the same three slots in order: current-asset
                ' purchases, loans granted, other investing outflows.
                Case "AquisicaoAtivoCirculante"
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "ConcessaoEmprestimos"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "OutrosDesembolsosInvestimentos"
                    dblOutrosIngressosOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosIngressosOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                    dblTotalDesembolsosOperacionaisExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual + dblOutrosIngressosOperacionaisExercAtual
                    strLinha = "50;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalDesembolsosOperacionaisExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)

                    If glbExercicio < 2017 Then
                        dblTotalDesembolsosOperacionaisExercAnte = dblReceitasDerivadasOriginariasExercAnte + dblTransferenciasCorrentesRecebidaExercAnte + dblOutrosIngressosOperacionaisExercAnte
                        strLinha = "50;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalDesembolsosOperacionaisExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    ' Record 60 is record 40 minus record 50. For example, 25 - 40 = -15, and this
                    ' net investing result is saved for record 100.
                    dblTotalIngressosDerivadasExercAtual = dblTotalIngressosDerivadasExercAtual - dblTotalDesembolsosOperacionaisExercAtual
                    strLinha = "60;" & strExercAtual & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)

                    If glbExercicio < 2017 Then
                        dblTotalIngressosDerivadasExercAnte = dblTotalIngressosDerivadasExercAnte - dblTotalDesembolsosOperacionaisExercAnte
                        strLinha = "60;" & strExercAnterior & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    dblSaldoCaixaEquivalentesExercAtual = dblTotalIngressosDerivadasExercAtual
                    dblSaldoCaixaEquivalentesExercAnte = dblTotalIngressosDerivadasExercAnte

                ' The financing-inflow rows fill all four slots: credit operations, capital paid
                ' in, capital transfers received, other financing inflows.
                Case "OperacoesCredito"
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                Case "IntegralizacaoCapitalSocial"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                Case "TransferenciasCapitalRecebidas"
                    dblOutrosIngressosOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosIngressosOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                Case "OutrosIngressosFinanciamentos"
                    dblOutrosDesembolOperacionaisExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblOutrosDesembolOperacionaisExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                    ' Up to 2019, record 70 lists the four inflows and their sum. From 2020 on,
                    ' the capital transfers are left out of both the line and the total, and the
                    ' line has no marker column: with 10, 20, 5 and 3 the older layout totals 38,
                    ' and the newer one writes "70;10.00;20.00;3.00;33.00".
                    If glbExercicio < 2020 Then
                        dblTotalIngressosDerivadasExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual + dblOutrosIngressosOperacionaisExercAtual + dblOutrosDesembolOperacionaisExercAtual
                        strLinha = "70;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosDesembolOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    Else
                        dblTotalIngressosDerivadasExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual + dblOutrosDesembolOperacionaisExercAtual
                        strLinha = "70;" & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosDesembolOperacionaisExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    If glbExercicio < 2017 Then
                        dblTotalIngressosDerivadasExercAnte = dblReceitasDerivadasOriginariasExercAnte + dblTransferenciasCorrentesRecebidaExercAnte + dblOutrosIngressosOperacionaisExercAnte + dblOutrosDesembolOperacionaisExercAnte
                        strLinha = "70;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosIngressosOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblOutrosDesembolOperacionaisExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                ' The financing-outflow rows fill two slots: amortisation or refinancing, then
                ' other financing outflows.
                Case "AmortizacaoRefinanciamento"
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                Case "OutrosDesembolsosFinanciamentos"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                    ' Record 80 totals only the two financing outflows; the stale third and fourth
                    ' slots are not part of this sum.
                    dblTotalDesembolsosOperacionaisExercAtual = dblReceitasDerivadasOriginariasExercAtual + dblTransferenciasCorrentesRecebidaExercAtual
                    strLinha = "80;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalDesembolsosOperacionaisExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    If glbExercicio < 2017 Then
                        dblTotalDesembolsosOperacionaisExercAnte = dblReceitasDerivadasOriginariasExercAnte + dblTransferenciasCorrentesRecebidaExercAnte
                        strLinha = "80;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTotalDesembolsosOperacionaisExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    ' Record 90 is the net financing result, record 70 total minus record 80
                    ' total.
                    dblTotalIngressosDerivadasExercAtual = dblTotalIngressosDerivadasExercAtual - dblTotalDesembolsosOperacionaisExercAtual
                    strLinha = "90;" & strExercAtual & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)

                    If glbExercicio < 2017 Then
                        dblTotalIngressosDerivadasExercAnte = dblTotalIngressosDerivadasExercAnte - dblTotalDesembolsosOperacionaisExercAnte
                        strLinha = "90;" & strExercAnterior & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                    ' Record 100 is the net change in cash, the sum of the three section results.
                    ' With operating 40, investing -15 and financing 8 it gives 33.
                    dblTotalIngressosDerivadasExercAtual = dblTotalIngressosDerivadasExercAtual + (dblSaldoCaixaEExerAtualCaixaOriginaria + dblSaldoCaixaEquivalentesExercAtual)
                    strLinha = "100;" & strExercAtual & VB6Methods.Format6(dblTotalIngressosDerivadasExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)

                    If glbExercicio < 2017 Then
                        dblTotalIngressosDerivadasExercAnte = dblTotalIngressosDerivadasExercAnte + (dblSaldoCaixaEExerAnteCaixaOriginaria + dblSaldoCaixaEquivalentesExercAnte)
                        strLinha = "100;" & strExercAnterior & VB6Methods.Format6(dblTotalIngressosDerivadasExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

                ' The opening-cash row only loads a slot; record 110 is written on the
                ' closing-cash row, so the opening row must come first.
                Case "CaixaEquivalenteCaixainicial"
                    dblReceitasDerivadasOriginariasExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblReceitasDerivadasOriginariasExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))
                Case "CaixaEquivalenteCaixaFinal"
                    dblTransferenciasCorrentesRecebidaExercAtual = CDec(Replace(parQuadro1.Fields("vlExercicioAtual").SQLCurrency, ".", ","))
                    dblTransferenciasCorrentesRecebidaExercAnte = CDec(Replace(parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, ".", ","))

                    ' Record 110 holds two values, opening and closing cash, and no computed
                    ' total.
                    strLinha = "110;" & strExercAtual & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAtual, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAtual, "#0.00", 0, 0)
                    Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    If glbExercicio < 2017 Then
                        strLinha = "110;" & strExercAnterior & VB6Methods.Format6(dblReceitasDerivadasOriginariasExercAnte, "#0.00", 0, 0) & ";" & VB6Methods.Format6(dblTransferenciasCorrentesRecebidaExercAnte, "#0.00", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(arqNumero, strLinha)
                    End If

            End Select

            parQuadro1.MoveNext()
        Loop

        ' Closes file number 1, which finishes DFC.CSV once every row has been read.
        Call sugFechaArquivo(arqNumero)

    End Sub

    ''' <summary>
    ''' Builds one anexo element with five grupo children numbered 1 to 5, one for each container.
    ''' Each row becomes a linha with a running numero, its description, and the current-year and
    ''' prior-year values as SQLCurrency text. The result is saved as Anexo17.xml in parCaminho.
    ''' </summary>
    Private Sub subGeraXML(parQuadro1 As clsContainer, parQuadro2 As clsContainer, parQuadro3 As clsContainer, parQuadro4 As clsContainer, parQuadro5 As clsContainer, parCaminho As String)
        Dim objXML As New clsXML
        Dim objAnexo, objGrupo, objLinha As Object
        Dim shtLinha As Short

        objAnexo = Nothing
        objGrupo = Nothing
        objLinha = Nothing

        ' shtLinha is not reset between groups, so if group 1 has 12 rows, group 2 starts at 13.
        shtLinha = 0

        ' The document must exist before CriaElemento can attach the root element, so this call
        ' comes first.
        Call objXML.CriaDocumento

        ' Passing Nothing as the parent makes anexo the top element; every later element hangs
        ' from it or from the grupo and linha elements it holds.
        objAnexo = objXML.CriaElemento("anexo", Nothing, Nothing)
        Call objXML.CriaElemento("numero", "17", objAnexo)
        Call objXML.CriaElemento("descricao", "Anexo 17 - BG", objAnexo)
        Call objXML.CriaElemento("tipo", "3", objAnexo)
        objGrupo = objXML.CriaElemento("grupo", Nothing, objAnexo)
        Call objXML.CriaElemento("numero", "1", objGrupo)
        Call objXML.CriaElemento("descricao", "Grupo 1", objGrupo)
        parQuadro1.MoveFirst()

        While Not parQuadro1.EOF
            shtLinha = shtLinha + 1
            objLinha = objXML.CriaElemento("linha", Nothing, objGrupo)
            Call objXML.CriaElemento("numero", CStr(shtLinha), objLinha)
            Call objXML.CriaElemento("descricao", parQuadro1.Fields("dsDescricao").AsString, objLinha)
            ' The first colunaDado is the current year and the second is the previous year, and a
            ' reader tells them apart only by their order.
            Call objXML.CriaElemento("colunaDado", parQuadro1.Fields("vlExercicioAtual").SQLCurrency, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro1.Fields("vlExercicioAnterior").SQLCurrency, objLinha)
            parQuadro1.MoveNext()
        End While

        objGrupo = objXML.CriaElemento("grupo", Nothing, objAnexo)
        Call objXML.CriaElemento("numero", "2", objGrupo)
        Call objXML.CriaElemento("descricao", "Grupo 2", objGrupo)
        parQuadro2.MoveFirst()
        While Not parQuadro2.EOF
            shtLinha = shtLinha + 1
            objLinha = objXML.CriaElemento("linha", Nothing, objGrupo)
            Call objXML.CriaElemento("numero", CStr(shtLinha), objLinha)
            Call objXML.CriaElemento("descricao", parQuadro2.Fields("dsDescricao").AsString, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro2.Fields("vlExercicioAtual").SQLCurrency, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro2.Fields("vlExercicioAnterior").SQLCurrency, objLinha)
            parQuadro2.MoveNext()
        End While

        objGrupo = objXML.CriaElemento("grupo", Nothing, objAnexo)
        Call objXML.CriaElemento("numero", "3", objGrupo)
        Call objXML.CriaElemento("descricao", "Grupo 3", objGrupo)
        parQuadro3.MoveFirst()
        While Not parQuadro3.EOF
            shtLinha = shtLinha + 1
            objLinha = objXML.CriaElemento("linha", Nothing, objGrupo)
            Call objXML.CriaElemento("numero", CStr(shtLinha), objLinha)
            Call objXML.CriaElemento("descricao", parQuadro3.Fields("dsDescricao").AsString, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro3.Fields("vlExercicioAtual").SQLCurrency, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro3.Fields("vlExercicioAnterior").SQLCurrency, objLinha)
            parQuadro3.MoveNext()
        End While

        objGrupo = objXML.CriaElemento("grupo", Nothing, objAnexo)
        Call objXML.CriaElemento("numero", "4", objGrupo)
        Call objXML.CriaElemento("descricao", "Grupo 4", objGrupo)
        parQuadro4.MoveFirst()
        While Not parQuadro4.EOF
            shtLinha = shtLinha + 1
            objLinha = objXML.CriaElemento("linha", Nothing, objGrupo)
            Call objXML.CriaElemento("numero", CStr(shtLinha), objLinha)
            Call objXML.CriaElemento("descricao", parQuadro4.Fields("dsDescricao").AsString, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro4.Fields("vlExercicioAtual").SQLCurrency, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro4.Fields("vlExercicioAnterior").SQLCurrency, objLinha)
            parQuadro4.MoveNext()
        End While

        objGrupo = objXML.CriaElemento("grupo", Nothing, objAnexo)
        Call objXML.CriaElemento("numero", "5", objGrupo)
        Call objXML.CriaElemento("descricao", "Grupo 5", objGrupo)
        parQuadro5.MoveFirst()
        While Not parQuadro5.EOF
            shtLinha = shtLinha + 1
            objLinha = objXML.CriaElemento("linha", Nothing, objGrupo)
            Call objXML.CriaElemento("numero", CStr(shtLinha), objLinha)
            Call objXML.CriaElemento("descricao", parQuadro5.Fields("dsDescricao").AsString, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro5.Fields("vlExercicioAtual").SQLCurrency, objLinha)
            Call objXML.CriaElemento("colunaDado", parQuadro5.Fields("vlExercicioAnterior").SQLCurrency, objLinha)
            parQuadro5.MoveNext()
        End While


        ' The explanatory note is added after all five groups, so it comes last inside anexo.
        Call objXML.CriaElemento("notaExplicativa", "Nota Explicativa", objAnexo)

        Call objXML.SalvaDocumento(parCaminho & "\Anexo17.xml")
    End Sub

    ''' <summary>
    ''' Builds the 2019 layout of record 10: seven itemised revenues from parDados, then one column
    ''' that adds the other operating receipts to OutrasReceitasDerivadasOriginarias, then the
    ''' transfers and the total. The line ends with a trailing semicolon and has no marker column.
    ''' </summary>
    Private Function funMontaRegistro10Apartir2019(parDados As clsContainer, parTransferenciasCorrentesRecebidas As Decimal, parOutrosIngressosOperacionais As Decimal, parTotalIngressos As Decimal) As String

        Dim ret As String

        ' The sum column formats the lookup as text and converts it back with CDec, so the format
        ' and the parse must use the same decimal separator. For example, 10 other receipts plus
        ' "5.00" gives 15.00.
        ret = "10;" & _
            funRetornaValorContainer(parDados, "ReceitaTributaria") & ";" &
            funRetornaValorContainer(parDados, "ReceitaContribuicoes") & ";" &
            funRetornaValorContainer(parDados, "ReceitaPatrimonial") & ";" &
            funRetornaValorContainer(parDados, "ReceitaAgropecuaria") & ";" &
            funRetornaValorContainer(parDados, "ReceitaIndustrial") & ";" &
            funRetornaValorContainer(parDados, "ReceitaServicos") & ";" &
            funRetornaValorContainer(parDados, "RemuneracaoDisponibilidades") & ";" &
            VB6Methods.Format6((parOutrosIngressosOperacionais + CDec(funRetornaValorContainer(parDados, "OutrasReceitasDerivadasOriginarias"))), "#0.00", 0, 0) & ";" &
            VB6Methods.Format6(parTransferenciasCorrentesRecebidas, "#0.00", 0, 0) & ";" &
            VB6Methods.Format6(parTotalIngressos, "#0.00", 0, 0) & ";"

        funMontaRegistro10Apartir2019 = ret

    End Function

    ''' <summary>
    ''' Builds the 2020 layout: the same seven revenues, then OutrasReceitasDerivadasOriginarias on
    ''' its own, then transfers, other operating receipts and the total. This makes one column more
    ''' than the 2019 layout, with the transfers placed before the other receipts.
    ''' </summary>
    Private Function funMontaRegistro10Apartir2020(parDados As clsContainer, parTransferenciasCorrentesRecebidas As Decimal, parOutrosIngressosOperacionais As Decimal, parTotalIngressos As Decimal) As String

        Dim ret As String

        ' Each lookup reads only the current-year value, so the prior-year columns of parQuadro2
        ' never reach this record.
        ret = "10;" & _
            funRetornaValorContainer(parDados, "ReceitaTributaria") & ";" &
            funRetornaValorContainer(parDados, "ReceitaContribuicoes") & ";" &
            funRetornaValorContainer(parDados, "ReceitaPatrimonial") & ";" &
            funRetornaValorContainer(parDados, "ReceitaAgropecuaria") & ";" &
            funRetornaValorContainer(parDados, "ReceitaIndustrial") & ";" &
            funRetornaValorContainer(parDados, "ReceitaServicos") & ";" &
            funRetornaValorContainer(parDados, "RemuneracaoDisponibilidades") & ";" &
            funRetornaValorContainer(parDados, "OutrasReceitasDerivadasOriginarias") & ";" &
            VB6Methods.Format6(parTransferenciasCorrentesRecebidas, "#0.00", 0, 0) & ";" &
            VB6Methods.Format6(parOutrosIngressosOperacionais, "#0.00", 0, 0) & ";" &
            VB6Methods.Format6(parTotalIngressos, "#0.00", 0, 0) & ";"

        funMontaRegistro10Apartir2020 = ret

    End Function

    ''' <summary>
    ''' parParametros must contain the fields unidadeGestora, dsUnidadeGestora, caminhoGeracaoPDF,
    ''' dataInicial, dataFinal and diretorioExecutavel. The prior-year flag is not taken from it but
    ''' from glfExercAnterior, so InitDatabase must have run on this instance first.
    ''' </summary>
    Public Sub GerarRelatorioDemonstrativoFluxoCaixaPdf2021(ByVal parParametros As clsContainer)

        ' Sets the shared glbSistema before the report is created, so the report runs with this
        ' system value.
        glbSistema = enumSistema.TORRAVO_IA

        modAnexo18.GerarRelatorioDemonstrativoFluxoCaixaPdf2021(New RelAnexo18MGDto() With {
            .UnidadeGestora = parParametros.FieldByName("unidadeGestora").AsString,
             .DescUnidadeGestora = parParametros.FieldByName("dsUnidadeGestora").AsString,
             .CaminhoGeracaoPDF = parParametros.FieldByName("caminhoGeracaoPDF").AsString,
             .DataInicial = parParametros.FieldByName("dataInicial").AsDate,
             .DataFinal = parParametros.FieldByName("dataFinal").AsDate,
             .ExercicioAnterior = glfExercAnterior,
             .DiretorioExecutavel = parParametros.FieldByName("diretorioExecutavel").AsString
            })

    End Sub

End Class
