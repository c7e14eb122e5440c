' Checks whether accounting integration movements already exist for a month, and emits type 12
' records from the ICMovimento_ES summary rows. GeraRegistro12 first runs GeraRegistro12_Relatorio
' for glfdtCompetencia and rolls back if it fails. It then loads the type 12 rows for the current
' competence and movement dates. Each row with a positive total goes one of two ways, chosen by
' glfTipoIntegracao: it is written as an "@"-separated line to the open file glfNrArquivo, or its
' values are passed to funIntGestaoPessoal. glbSQL and locContainerIC are shared between these
' steps, and the glf fields must be set before GeraRegistro12 is called.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.DAO

Partial Public Class clsTriggerTCEES_GPCP

    Implements clsTriggerTCE_GPCP

    'variaveis para o berç de parametros enviado por outro assembly;
    '


    Public Function ExisteIntegracaoContabil(ByVal parCompetencia As String) As Boolean

        Dim locSQL As String
        Dim locRsA As DAORecordset

        ' Only one row is requested because only whether any row exists matters.
        locSQL = "Select top 1 dtLancamento "

        ' The result starts as False, so it stays False when the recordset cannot be opened or no
        ' row matches.
        ExisteIntegracaoContabil = False

        locSQL += " From ICMovimento "

        ' Only the year and month of parCompetencia are compared, so any day within a month
        ' selects the whole month. parCompetencia must be accepted by CDate, otherwise the
        ' conversion throws before any query runs.
        locSQL += " Where year(dtLancamento) = " & VB.Year(CDate(parCompetencia)) & " and MONTH(dtlancamento) = " & VB.Month(CDate(parCompetencia))

        ' The block runs when the negated result of supCreateRecordset equals zero. That happens
        ' when the call returns True (or -1), meaning the read-only static recordset opened.
        If (Not supCreateRecordset(locSQL, enuOpenStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enuReadOnly, glbPlataforma, locRsA)) = 0 Then

            ' Any matching row is enough to report that integration already exists for the month.
            If (locRsA.EOF = False) Then ExisteIntegracaoContabil = True

            ' The recordset is closed only when it was opened, inside this branch.
            locRsA.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns False only when the report grouping step fails. It returns True otherwise, even when
    ''' no rows are written.
    ''' </summary>
    Public Function GeraRegistro12() As Boolean Implements clsTriggerTCE_GPCP.GeraRegistro12

        Dim locLinha As String

        locLinha = ""

        GeraRegistro12 = False

        '>> gera os agrupamentos de rubrica
        If GeraRegistro12_Relatorio(glfdtCompetencia, False) = False Then

            ' The report step failed, so the pending work is rolled back and the method exits with
            ' the False set above.
            Call supRollback()

            Exit Function

        End If

        locContainerIC = Nothing

        locContainerIC = New clsContainer

        '------------------------------------------------------------------------------------------------
        '>> Busca os resumos concomitantes
        '------------------------------------------------------------------------------------------------
        glbSQL = " SELECT "

        ' The aliases VLCOMPLEMENTO, TOTALBC and TOTAL are the names that the FieldByName calls
        ' below depend on. Renaming them here requires changing those calls too.
        glbSQL = glbSQL & " cdContaContabil, cdDespesa,  CDFORNECEDOR , " &
                " vlPercContribuicao as VLCOMPLEMENTO," &
                " vlBaseCalculo as TOTALBC, VlMovimento as TOTAL," &
                "  cdUnidadeGestora, CDFORNECEDORRetencao, " &
                "cdCentroCusto , cdFonteRecurso, cdContaExercicioAPagar," &
                " cdUnidadeFinanceira, cdObjetoDespesa, cdBancoCaixa, cdRegimePrevidenciario" &
                              "                             ,  CDCONVENIO" &
                              "                             ,  idEducacao" &
                              "                             ,  nrContrato" &
                              "                             , CdAplicacao" &
                              "                             , cdTCE"

        glbSQL = glbSQL & " FROM ICMovimento_ES  "

        glbSQL = glbSQL & " WHERE "

        glbSQL = glbSQL & " cdTipoIntegracao = 1 "

        ' Dates are written as #MM/DD/YYYY# literals, so the filter matches exact days for both
        ' the competence date and the movement date.
        glbSQL = glbSQL & " AND dtLancamento = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "# "

        glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(glfdtMovimento, "MM/DD/YYYY", 0, 0) & "# "

        glbSQL = glbSQL & " AND cdTipoRegistro = 12 "

        ' Negative movements are excluded here. Zero totals pass this filter but are skipped by
        ' the TOTAL > 0 check inside the loop.
        glbSQL = glbSQL & " AND vlMovimento >= 0 "

        locContainerIC = New clsContainer

        ' The query runs against the ODBC company database. Rows are processed only when the load
        ' reports True.
        If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = True Then

            locContainerIC.MoveFirst()

            Do While locContainerIC.EOF = False

                '--------------------------------------------------------------------------------------------------------------
                If locContainerIC.FieldByName("TOTAL").AsCurrency > 0 Then

                    ' "A" writes the record to the text file. Any other value sends the same data
                    ' to funIntGestaoPessoal instead.
                    If (glfTipoIntegracao = "A") Then

                        ' Each line begins with the movement date, followed by fixed-position
                        ' fields separated by "@". The position of each field carries its meaning,
                        ' so the order of the appends below must not change.
                        locLinha = glfdtMovimento

                        ' CdTipoRegistro
                        locLinha = locLinha & "@" & "12"

                        ' tipo de operacao
                        locLinha = locLinha & "@" & "1"

                        ' Conta contabil : OBRIGATÓRIO
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdContaContabil").AsInteger

                        ' despesa : OBRIGATÓRIO
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdDespesa").AsInteger

                        ' cod fornecedor  : OBRIGATÓRIO exceto para agrupadores de órgão
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("CDFORNECEDOR").AsInteger

                        ' cod unidade financeira : OBRIGATÓRIO exceto para agrupadores de órgão
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdUnidadeFinanceira").AsInteger

                        ' objeto de despesa  : OBRIGATÓRIO exceto para agrupadores de órgão
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdObjetoDespesa").AsInteger

                        ' COD CONTA EXERCICIO A PAGAR  : OBRIGATÓRIO exceto para agrupadores de órgão
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdContaExercicioAPagar").AsInteger

                        ' cod banco caixa
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdBancoCaixa").AsInteger

                        ' valor total do agrupamento
                        locLinha = locLinha & "@" & funFormataValor(locContainerIC.FieldByName("TOTAL").AsCurrency, 2)

                        ' cod fonte recurso
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdFonteRecurso").AsInteger

                        ' < OBSOLETO >
                        ' Previsão Inicial
                        locLinha = locLinha & "@" & "0"

                        ' Cod centro de custo
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdCentroCusto").AsInteger

                        ' código do fornecedor de retenção
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("CDFORNECEDORRetencao").AsInteger

                        ' cdUnidadeGestora
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdUnidadeGestora").AsInteger

                        ' cdConvenio
                        locLinha = locLinha & "@" & Space(1)

                        ' idEducacao (nulo)
                        locLinha = locLinha & "@" & "0"

                        ' nrContrato (nulo)
                        locLinha = locLinha & "@" & Space(1)

                        ' CdAplicacao
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("CdAplicacao").AsString

                        ' cdTCE (nulo)
                        locLinha = locLinha & "@" & "0"

                        ' Regime previdenciario
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("cdRegimePrevidenciario").AsInteger

                        'Valor do Complemento (vlComplemento)
                        locLinha = locLinha & "@" & locContainerIC.FieldByName("VLCOMPLEMENTO").AsCurrency

                        'Total da Base de Cálculo 
                        locLinha = locLinha & "@" & funFormataValor(locContainerIC.FieldByName("TOTALBC").AsCurrency, 2)

                        ' The line ends with a trailing "@". A row therefore produces the movement
                        ' date, then "12", then "1", then the account code, and so on, finishing
                        ' with the formatted calculation base and a final separator.
                        locLinha = locLinha & "@"

                        ' One output line is written per qualifying row, to the file number
                        ' already opened in glfNrArquivo.
                        VB6FileMethods.FilePrintLine6(glfNrArquivo, locLinha)

                    Else

                        ' Passes register type 12 and operation 1 along with the row values.
                        ' Convênio and contract go as a single space, and education and TCE go as
                        ' "0". In this call the calculation base comes before the complement, and
                        ' both are converted to Double.
                        Call funIntGestaoPessoal(VB6Methods.CDate6(glfdtMovimento),
                                                 12,
                                                 1,
                                                 locContainerIC.FieldByName("cdContaContabil").AsString,
                                                 locContainerIC.FieldByName("cdDespesa").AsString,
                                                 locContainerIC.FieldByName("CDFORNECEDOR").AsString,
                                                 locContainerIC.FieldByName("cdUnidadeFinanceira").AsInteger,
                                                 locContainerIC.FieldByName("cdObjetoDespesa").AsInteger,
                                                 locContainerIC.FieldByName("cdContaExercicioAPagar").AsString,
                                                 locContainerIC.FieldByName("cdBancoCaixa").AsString,
                                                 locContainerIC.FieldByName("TOTAL").AsCurrency,
                                                 locContainerIC.FieldByName("cdFonteRecurso").AsInteger,
                                                 0,
                                                 locContainerIC.FieldByName("cdCentroCusto").AsString,
                                                 locContainerIC.FieldByName("CDFORNECEDORRetencao").AsString,
                                                 locContainerIC.FieldByName("cdUnidadeGestora").AsString,
                                                 Space(1),
                                                 "0",
                                                 Space(1),
                                                 locContainerIC.FieldByName("CdAplicacao").AsString,
                                                 "0",
                                                 locContainerIC.FieldByName("cdRegimePrevidenciario").AsInteger,
                                                 CDbl(locContainerIC.FieldByName("TOTALBC").AsCurrency),
                                                 CDbl(locContainerIC.FieldByName("VLCOMPLEMENTO").AsCurrency),
                                                 glfUFEmpresa)

                    End If

                End If

                '---------------------------------------------------------------------------

                locContainerIC.MoveNext()

            Loop

            ' The container is released once every row has been visited.
            locContainerIC = Nothing

            GeraRegistro12 = True

        Else

            ' When the query does not load, the method still returns True, so callers continue as
            ' if there were no rows.
            locContainerIC = Nothing

            GeraRegistro12 = True

        End If

    End Function

End Class
