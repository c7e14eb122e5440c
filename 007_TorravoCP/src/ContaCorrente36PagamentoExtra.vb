' Builds the rows of the account-36 container for a payment of an extra document, one row per
' retention line, and hands them back through IContaCorrente36. The constructor keeps the
' accounting entry and creates a new output container from the fields of the one passed in.
' Processar must run before ObterDadosProcessados returns anything new. Processar reads the
' retention rows behind the payment and has two paths. For regime 5 it adds rows through
' AdicionaMultiplo_36. Otherwise it splits the payment across the retention rows of each origin,
' or adjusts them by earlier contributions, and appends each group to the output.
Imports SULibrary
Imports VBLibrary
Imports GarmeTix.Financeira.CP.Dominio.Entidades

Public Class ContaCorrente36PagamentoExtra
    Implements IContaCorrente36

#Region "Atributos"

    ''' <summary>
    ''' Accounting entry being processed; its unit, year, number, sequence, date, value,
    ''' functionality and expense nature key every query and value below.
    ''' </summary>
    Private _dadosLancamentoContabil As clsContainer
    ''' <summary>
    ''' Output container: rows are appended by Processar and AdicionaMultiplo_36 and returned as-is
    ''' by ObterDadosProcessados.
    ''' </summary>
    Private _dadosContaCorrente36 As clsContainer
    Private _codigoTipoMovimentoOrigem As Short

#End Region

    Public Sub New(ByVal dadosLancamentoContabil As clsContainer, ByVal dadosContaCorrente36 As clsContainer)
        _dadosLancamentoContabil = dadosLancamentoContabil

        ' A new container is used so rows added during processing go into this object and not into
        ' the container the caller passed.
        _dadosContaCorrente36 = New clsContainer
        _dadosContaCorrente36.LoadFieldsFromContainer(dadosContaCorrente36)
    End Sub

    ''' <summary>
    ''' Returns the same instance held by the class; before Processar runs it holds no rows added
    ''' here.
    ''' </summary>
    Private Function ObterDadosProcessados() As clsContainer Implements IContaCorrente36.ObterDadosProcessados
        Return _dadosContaCorrente36
    End Function

    ''' <summary>
    ''' Returns False when a query fails or a row misses competence, percent or base. Throws
    ''' ArgumentException when no origin retention is found or its regime is 0.
    ''' </summary>
    Private Function Processar() As Boolean Implements IContaCorrente36.Processar
        Dim strSQL As String

        Dim db As DAORecordset

        Dim tipoRegimePrevidenciario As enuTipoRegimePrevidenciario_CC36

        strSQL = ""

        Dim vlMovimentoProporcional As Decimal
        Dim vlMovimentoDocPgto As Decimal = 0

        Dim cls As New clsDetContribuicoesPrev

        Dim pcContribuicao As Decimal

        Dim valorContribIPRPF As Decimal = 0

        Dim dadosComblocoAPagar As New clsContainer()
        Dim dadosDentroMes As New clsContainer()
        Dim dadosGrouped As New clsContainer()

        Dim ehDocumentoExtraTipoCR2 As Boolean = False
        ' Placeholder due date; each regime-5 row overwrites it before use.
        Dim dtVencimento As Date = #12/30/1899#

        ' Must be initialized with the exercise, state and creating unit before
        ' funRetornaTipoContribuicao is called in the row loop.
        cls.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)

        dadosDentroMes.DeleteAll()

        ' First source: the retention-at-source rows of this payment (unit, year, number and
        ' system sequence of the entry). They are joined to their control retention, the retention
        ' view for the unit returned by the PPA function, and the detail rows. COALESCE turns a
        ' missing competence or regime into 0, which the checks below rely on.
        strSQL = "SELECT A.cdUnidadeGestoraOrigem "
        strSQL = strSQL & "     ,A.nrEmpenhoOrigem    "
        strSQL = strSQL & "     ,A.dtAnoEmissaoOrigem "
        strSQL = strSQL & "     ,CR.idEmpenho         "
        strSQL = strSQL & "     ,CR.cdUnidadeGestora AS cdUGDevedora "
        strSQL = strSQL & "     ,COALESCE(B.dtMesCompetencia,0) AS dtMesCompetencia"
        strSQL = strSQL & "     ,COALESCE(B.dtAnoCompetencia,0) AS dtAnoCompetencia"
        strSQL = strSQL & "     ,vlPercentualContribuicao AS pcContribuicao "
        strSQL = strSQL & "     ,vlBasedeCalculo AS vlBaseCalculoContribuicao "
        strSQL = strSQL & "     ,CR.vlRetencao "
        strSQL = strSQL & "     ,B.vlMovimento "
        strSQL = strSQL & "     ,R.idTipo "
        strSQL = strSQL & "     ,COALESCE(R.idTipoPlanoPrevidenciario,0) AS cdTipoRegimePrevidenciario  "
        strSQL = strSQL & "     ,A.vlMovimento AS vlMovimentoOrigem "
        strSQL = strSQL & "     ,R.cdRetencao "
        strSQL = strSQL & "     ,R.dsRetencao "
        strSQL = strSQL & "     ,CR.dtPrevisaoVencimento AS dtVencimento"
        strSQL = strSQL & "     ,CR.idTipo idTipoCR"
        strSQL = strSQL & " FROM RetencaoFonteDocExtra A"
        strSQL = strSQL & " LEFT JOIN ControleRetencao CR ON A.cdUnidadeGestoraorigem = CR.cdUnidadeGestora "
        strSQL = strSQL & "                              AND A.nrEmpenhoOrigem = CR.nrEmpenho "
        strSQL = strSQL & "                              AND A.nrSequenciaControleRetencao = CR.nrLancamento "
        strSQL = strSQL & " JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO R ON R.cdRetencao = CR.cdRetencao"
        strSQL = strSQL & "                                          AND R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & "," & glbExercicio & ") "
        strSQL = strSQL & " LEFT JOIN DetalhamentoRetencao B ON B.cdUnidadeGestora = CR.cdUnidadeGestora"
        strSQL = strSQL & "                                 AND B.nrSequenciaControleRetencao = CR.nrLancamento "
        strSQL = strSQL & " WHERE A.cdUnidadeGestora = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
        strSQL = strSQL & "   AND A.dtAnoEmissao = " & _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
        strSQL = strSQL & "   AND A.nrEmpenho = " & funSQLAjustaString(_dadosLancamentoContabil.FieldByName("nrEmpenho").AsString)
        strSQL = strSQL & "   AND A.nrSequencia = " & _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
        ' Sorting by origin key and then regime keeps the rows of one origin together.
        strSQL = strSQL & " ORDER BY A.cdUnidadeGestoraOrigem "
        strSQL = strSQL & "         ,A.nrEmpenhoOrigem"
        strSQL = strSQL & "         ,A.dtAnoEmissaoOrigem"
        strSQL = strSQL & "         ,CR.idEmpenho"
        strSQL = strSQL & "         ,COALESCE(R.idTipoPlanoPrevidenciario,0)"

        ' Returning here happens before the Try, so the Finally that closes db is not involved.
        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, db) Then
            Processar = False
            Exit Function
        End If

        Try
            ' No retention-at-source rows: the document itself is looked up as the owner of type-2
            ' control retentions. In this query vlMovimentoOrigem comes from the detail row, and
            ' the sequence of the entry is not part of the filter.
            If db.EOF Then
                strSQL = ""
                strSQL = strSQL & " SELECT"
                strSQL = strSQL & "     CR.cdUnidadeGestoraDoctoExtra AS cdUnidadeGestoraOrigem"
                strSQL = strSQL & "    ,CR.nrDocumentoExtra AS nrEmpenhoOrigem"
                strSQL = strSQL & "    ,CR.dtAnoEmissaoDoctoExtra AS dtAnoEmissaoOrigem"
                strSQL = strSQL & "    ,CR.idEmpenho"
                strSQL = strSQL & "    ,CR.cdUnidadeGestora AS cdUGDevedora"
                strSQL = strSQL & "    ,COALESCE(B.dtMesCompetencia,0) AS dtMesCompetencia"
                strSQL = strSQL & "    ,COALESCE(B.dtAnoCompetencia,0) AS dtAnoCompetencia"
                strSQL = strSQL & "    ,vlPercentualContribuicao AS pcContribuicao"
                strSQL = strSQL & "    ,vlBasedeCalculo AS vlBaseCalculoContribuicao"
                strSQL = strSQL & "    ,CR.vlRetencao"
                strSQL = strSQL & "    ,B.vlMovimento"
                strSQL = strSQL & "    ,R.idTipo"
                strSQL = strSQL & "    ,COALESCE(R.idTipoPlanoPrevidenciario, 0) AS cdTipoRegimePrevidenciario"
                strSQL = strSQL & "    ,B.vlMovimento AS vlMovimentoOrigem"
                strSQL = strSQL & "    ,R.cdRetencao"
                strSQL = strSQL & "    ,R.dsRetencao"
                strSQL = strSQL & "    ,CR.dtPrevisaoVencimento AS dtVencimento"
                strSQL = strSQL & "    ,CR.idTipo idTipoCR"
                strSQL = strSQL & " FROM ControleRetencao CR"
                strSQL = strSQL & " INNER JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO R ON R.cdRetencao = CR.cdRetencao"
                strSQL = strSQL & "                                                AND R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & "," & glbExercicio & ") "
                strSQL = strSQL & " LEFT JOIN DetalhamentoRetencao B ON B.cdUnidadeGestora = CR.cdUnidadeGestora"
                strSQL = strSQL & "                                 AND B.nrSequenciaControleRetencao = CR.nrLancamento"
                strSQL = strSQL & " WHERE cdUnidadeGestoraDoctoExtra = " & _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                strSQL = strSQL & "   AND dtAnoEmissaoDoctoExtra = " & _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                strSQL = strSQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(_dadosLancamentoContabil.FieldByName("nrEmpenho").AsString)
                strSQL = strSQL & "   AND CR.idTipo = " & 2

                If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, db) Then
                    Processar = False
                    Exit Function
                End If

                ' The flag changes the base value used in the proportional split: the whole entry
                ' value instead of each row's origin value.
                If Not db.EOF Then
                    ' Execução da retenção de DOCUMENTO EXTRA do tipo CR2
                    ehDocumentoExtraTipoCR2 = True
                Else
                    ' Thrown inside the Try, so db is still closed by the Finally.
                    Throw New ArgumentException("Não foram localizadas as informações da Retenção de Origem.")
                End If
            End If

            If Not db.EOF Then

                ' Only the first row is checked. A 0 here is the COALESCE of a missing plan type,
                ' and the retention code is put in the message.
                If CInt(db("cdTipoRegimePrevidenciario").Value) = 0 Then
                    Throw New ArgumentException("Campo Regime Previdenciário da Retenção não informado. (Retenção: " & CShort(db("cdRetencao").Value) & ")")
                End If

                ' The path is chosen by the first row. With regime 5, every row of the recordset
                ' is added as a regime-5 row, even if later rows carry another regime.
                If CInt(db("cdTipoRegimePrevidenciario").Value) = 5 Then
                    Do While Not db.EOF
                        ' Default due date is January 1 of the exercise year; both day and month
                        ' are 01, so the date order of the string does not matter.
                        dtVencimento = CDate("01/01/" & glbExercicio)

                        If Not IsNull6(db("dtVencimento").Value) Then
                            dtVencimento = CDate(db("dtVencimento").Value)
                        End If

                        ' Row value is the origin movement, replaced by the retention value when
                        ' the control row is of type 2.
                        vlMovimentoDocPgto = CDec(db("vlMovimentoOrigem").Value)

                        If CShort(db("idTipoCR").Value) = 2 Then
                            vlMovimentoDocPgto = CDec(db("vlRetencao").Value)
                        End If

                        ' A competence of 0 from COALESCE makes AdicionaMultiplo_36 use the month
                        ' and year of the entry's movement date.
                        Call AdicionaMultiplo_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                 _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                 vlMovimentoDocPgto,
                                                 CShort(db("dtMesCompetencia").Value),
                                                 CShort(db("dtanoCompetencia").Value),
                                                 dtVencimento)
                        db.MoveNext()
                    Loop

                    ' Skips the proportional path; SAIR is inside the Try, so the recordset is
                    ' still closed.
                    GoTo SAIR
                End If

                ' The working container gets the output fields, then the recordset fields, then
                ' its rows. So later copies into the output carry both sets of columns.
                dadosComblocoAPagar.LoadFieldsFromContainer(_dadosContaCorrente36)
                dadosComblocoAPagar.LoadFieldsFromRecordset(db)
                dadosComblocoAPagar.LoadFromRecordset(db, False)

                ' A single row with an empty competence, percent or base aborts the run with False
                ' before any row is appended to the output.
                If Not funValidarElementosComunsCC_36(dadosComblocoAPagar) Then
                    Processar = False
                    Exit Function
                End If
                ' The flag computed just below is True only for functionality 15 when
                ' funEhUltimoPagamento finds no balance left. It decides, per row, between the
                ' proportional split and the adjustment by earlier contribution totals.
                Dim vlMovimentoIPRFunasaDS As Decimal = 0

                ' A contribuição do IPR referente à Pessoa Física é Paga no último pagamento do Documento Extra
                Dim IPRPFDeveSerDescontada As Boolean = (_dadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 15) AndAlso
                                                        funEhUltimoPagamento(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort, _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsShort, _dadosLancamentoContabil.FieldByName("nrEmpenho").AsString, _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate)

                ' Grouping a copy by origin key gives one row per origin; the loop then filters
                ' the full rows of each origin from the working container.
                dadosGrouped.LoadFromContainer(dadosComblocoAPagar, "", False)

                If (dadosGrouped.Count > 0) Then
                    dadosGrouped.GroupBy("cdUnidadeGestoraOrigem,nrEmpenhoOrigem,dtAnoEmissaoOrigem,idEmpenho", False)
                End If

                dadosGrouped.MoveFirst()
                While Not dadosGrouped.EOF

                    ' The running sum covers one origin only, so each group's shares add up to its
                    ' own payment value.
                    vlMovimentoProporcional = 0

                    dadosComblocoAPagar.MoveFirst()

                    ' The filter is written like a SQL condition, with funSQLAjustaString quoting
                    ' the document number, and selects the rows of the current origin.
                    dadosDentroMes.LoadFromContainer(dadosComblocoAPagar, " cdUnidadeGestoraOrigem = " & dadosGrouped.FieldByName("cdUnidadeGestoraOrigem").AsInteger &
                                                                           " AND nrEmpenhoOrigem = " & funSQLAjustaString(dadosGrouped.FieldByName("nrEmpenhoOrigem").AsString) &
                                                                           " AND dtAnoEmissaoOrigem = " & dadosGrouped.FieldByName("dtAnoEmissaoOrigem").AsInteger &
                                                                           " AND idEmpenho = " & dadosGrouped.FieldByName("idEmpenho").AsInteger, False)
                    ' Coloquei essa ordenação para no final pegar o maior vlMovimento pois caso tenham 2 valores na mesma competencia, vai ser descontado o valor da diferença restante
                    dadosDentroMes.OrderBy("vlMovimento")

                    dadosDentroMes.MoveFirst()

                    Do While Not dadosDentroMes.EOF

                        ' Rows of regime 5 inside a mixed group keep their origin value and get
                        ' zero type, base and percent. They do not add to the running sum.
                        If dadosDentroMes.FieldByName("cdTipoRegimePrevidenciario").AsInteger <> 5 Then

                            If Not IPRPFDeveSerDescontada Then
                                ' Base value to split: the whole entry value in the type-2
                                ' fallback, otherwise the origin movement of this row.
                                vlMovimentoDocPgto = If(ehDocumentoExtraTipoCR2,
                                                            _dadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency,
                                                            dadosDentroMes.FieldByName("vlMovimentoOrigem").AsCurrency)


                                ' Share of the retention held by this row, in percent. For
                                ' example, a detail value of 30 on a retention of 120 gives 25. A
                                ' retention of 0 makes this Decimal division raise
                                ' DivideByZeroException.
                                pcContribuicao = (dadosDentroMes.FieldByName("vlMovimento").AsCurrency * 100) / dadosDentroMes.FieldByName("vlRetencao").AsCurrency

                                ' The last row gets the remainder instead of its rounded share, so
                                ' the group sums exactly to the base value. With a value of 100
                                ' and three shares of one third, the rows get 33.33, 33.33 and
                                ' then 100 - 66.66 = 33.34. This applies only when the last row is
                                ' not regime 5.
                                If dadosDentroMes.Index = dadosDentroMes.Count Then
                                    dadosDentroMes.FieldByName("vlMovimento").AsCurrency = Round6((vlMovimentoDocPgto - vlMovimentoProporcional), 2)
                                Else
                                    dadosDentroMes.FieldByName("vlMovimento").AsCurrency = Round6((vlMovimentoDocPgto * (pcContribuicao / 100)), 2)
                                    ' Accumulates the rounded amount actually written, so the
                                    ' remainder makes up for rounding on the earlier rows.
                                    vlMovimentoProporcional = vlMovimentoProporcional + Round6(dadosDentroMes.FieldByName("vlMovimento").AsCurrency, 2)
                                End If

                            Else
                                ' Nas contribuições com alíquota > 11% por pessoa tem que separar a contribuição (Funasa / DS)
                                ' Contribuição com alíquota > 11%
                                ' Contribuição do Servidor
                                ' Destaque da Contribuição Patronal (FUNASA / DS)
                                valorContribIPRPF = funRetornaValorTotalContribuicoesCC_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                                                   _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger,
                                                                                   _dadosLancamentoContabil.FieldByName("nrEmpenho").AsString,
                                                                                   _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                                                                   _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                   453,
                                                                                   dadosDentroMes.FieldByName("pcContribuicao").AsCurrency,
                                                                                   dadosDentroMes.FieldByName("vlBaseCalculoContribuicao").AsCurrency)


                                ' The row value is reduced by the account-36 total already
                                ' recorded with movement type 453 for this percent and base. At
                                ' 257 it is raised by the type-454 total. For example, 500 - 120 +
                                ' 80 gives 460.
                                dadosDentroMes.FieldByName("vlMovimento").AsCurrency = dadosDentroMes.FieldByName("vlMovimento").AsCurrency - valorContribIPRPF

                                ' destaque da patronal (Funasa/DS)
                                valorContribIPRPF = funRetornaValorTotalContribuicoesCC_36(_dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort,
                                                                                   _dadosLancamentoContabil.FieldByName("dtAnoEmissao").AsShort,
                                                                                   _dadosLancamentoContabil.FieldByName("nrEmpenho").AsString,
                                                                                   _dadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                                                                   _dadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                   454,
                                                                                   dadosDentroMes.FieldByName("pcContribuicao").AsCurrency,
                                                                                   dadosDentroMes.FieldByName("vlBaseCalculoContribuicao").AsCurrency)

                                dadosDentroMes.FieldByName("vlMovimento").AsCurrency = dadosDentroMes.FieldByName("vlMovimento").AsCurrency + valorContribIPRPF

                            End If

                            ' começamos a partir de 2018 colocando a tabela TipoContribuicaoPrevidenciaria 
                            If glbExercicio >= 2018 Then

                                ' From 2018 the contribution type comes from the helper, based on
                                ' the expense nature, retention code and unit.
                                dadosDentroMes.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = cls.funRetornaTipoContribuicao(_dadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString, tipoRegimePrevidenciario, dadosDentroMes.FieldByName("cdRetencao").AsInteger, _dadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsShort, 0)

                            Else
                                ' Before 2018 the type comes from the retention's idTipo: 1 gives
                                ' 5 and 2 gives 3. Any other idTipo leaves the field as it was
                                ' loaded.
                                Select Case dadosDentroMes.FieldByName("idTipo").AsInteger
                                    Case 1
                                        dadosDentroMes.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 5
                                    Case 2
                                        dadosDentroMes.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 3
                                End Select
                            End If


                        Else

                            ' Regime-5 rows are carried at their origin value with no contribution
                            ' type, percent or base.
                            dadosDentroMes.FieldByName("vlMovimento").AsCurrency = dadosDentroMes.FieldByName("vlMovimentoOrigem").AsCurrency
                            dadosDentroMes.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
                            dadosDentroMes.FieldByName("vlBaseCalculoContribuicao").AsCurrency = 0
                            dadosDentroMes.FieldByName("pcContribuicao").AsCurrency = 0
                        End If

                        dadosDentroMes.MoveNext()
                    Loop

                    ' Appends this origin's rows to the output; the output accumulates across all
                    ' groups.
                    _dadosContaCorrente36.LoadFromContainer(dadosDentroMes, "", True)

                    dadosGrouped.MoveNext()
                End While
            End If

' Jump target for the regime-5 path; it leads straight to the Finally.
SAIR:

        Finally
            ' Runs on every exit inside the Try, including the early False return after validation
            ' and the thrown exceptions.
            db.Close()
        End Try

    End Function

    ''' <summary>
    ''' Appends one regime-5 row with zero contribution type, percent and base. A competence of 0 or
    ''' less falls back to the movement date: month 0 with a date in March gives 3. Processar always
    ''' passes a due date, so the optional default is not used there.
    ''' </summary>
    Private Sub AdicionaMultiplo_36(ByVal parCdUnidadeGestora As Short,
                                    ByVal pardtMovimento As Date,
                                    ByVal parvlMovimento As Decimal,
                                    Optional ByVal parDtMesCompetencia As Short = 0,
                                    Optional ByVal parDtAnoCompetencia As Short = 0,
                                    Optional ByVal parDtVencimento As Date = #1/1/2018#)
        ' The year and month fall back independently, so a row can take its year from the
        ' retention and its month from the movement date.
        Dim dtAnoCompetencia As Short = If(parDtAnoCompetencia > 0, parDtAnoCompetencia, Year(pardtMovimento))
        Dim dtMesCompetencia As Short = If(parDtMesCompetencia > 0, parDtMesCompetencia, Month(pardtMovimento))

        _dadosContaCorrente36.Insert()
        _dadosContaCorrente36.FieldByName("cdUGDevedora").AsInteger = parCdUnidadeGestora
        _dadosContaCorrente36.FieldByName("dtAnoCompetencia").AsInteger = dtAnoCompetencia
        _dadosContaCorrente36.FieldByName("dtMesCompetencia").AsInteger = dtMesCompetencia
        _dadosContaCorrente36.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        _dadosContaCorrente36.FieldByName("cdTipoRegimePrevidenciario").AsInteger = 5
        _dadosContaCorrente36.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
        _dadosContaCorrente36.FieldByName("pcContribuicao").AsCurrency = 0
        _dadosContaCorrente36.FieldByName("vlBaseCalculoContribuicao").AsCurrency = 0
        _dadosContaCorrente36.FieldByName("dtVencimento").AsDate = parDtVencimento
    End Sub

    ''' <summary>
    ''' Walks every row from the first and fails on the first one where any of the four fields is
    ''' empty. On success the cursor is left past the last row, so callers must move back to the
    ''' first row before reading, as Processar does.
    ''' </summary>
    Private Shared Function funValidarElementosComunsCC_36(ByVal parDados As clsContainer) As Boolean
        parDados.MoveFirst()
        While Not parDados.EOF
            If IsEmpty6(parDados.FieldByName("dtMesCompetencia").Value) OrElse
                IsEmpty6(parDados.FieldByName("dtAnoCompetencia").Value) OrElse
                IsEmpty6(parDados.FieldByName("pcContribuicao").Value) OrElse
                IsEmpty6(parDados.FieldByName("vlBaseCalculoContribuicao").Value) Then
                Return False
            End If
            parDados.MoveNext()
        End While

        Return True
    End Function

    ''' <summary>
    ''' Sums the account-36 movement values whose percent and base equal the given ones exactly. The
    ''' sum is limited to movements of extra-document payments with the given movement type and
    ''' document key, up to and including this payment. No match yields 0 through COALESCE and the
    ''' default of supValorSQL.
    ''' </summary>
    Private Shared Function funRetornaValorTotalContribuicoesCC_36(ByVal parCdUnidadeGestora As Short,
                                                        ByVal parDtAnoEmissao As Short,
                                                        ByVal parnrEmpenho As String,
                                                        ByVal parNrSequencia As Integer,
                                                        ByVal pardtMovimento As Date,
                                                        ByVal parCdTipoMovimento As Short,
                                                        ByVal parpcContribuicao As Decimal,
                                                        ByVal parvlBaseCalculo As Decimal) As Decimal
        Dim strSQL As String

        strSQL = "SELECT COALESCE(SUM(vlMovimento),0) AS vlTotal"
        strSQL = strSQL & " FROM MOVIMENTOCC_TCE"
        strSQL = strSQL & " WHERE pcContribuicao = " & funSQLAjustaNumericoDecimal(parpcContribuicao)
        strSQL = strSQL & "   AND vlBaseCalculoContribuicao = " & funSQLAjustaNumericoDecimal(parvlBaseCalculo)
        strSQL = strSQL & "   AND cdContaCorrenteTCE = 36 "
        strSQL = strSQL & "   AND nrSequencia IN ("
        strSQL = strSQL & "       SELECT nrSequencia"
        strSQL = strSQL & "       FROM Movimento"
        strSQL = strSQL & "       WHERE nrsequenciasistema IN ("
        strSQL = strSQL & "             SELECT nrSequencia"
        strSQL = strSQL & "             FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 DocExtra"
        strSQL = strSQL & "             Where idEmpenho = 2"
        strSQL = strSQL & "                AND cdTipoMovimento = " & Val(parCdTipoMovimento)
        strSQL = strSQL & "                AND cdUnidadeGestora = " & Val(parCdUnidadeGestora)
        strSQL = strSQL & "                AND dtAnoEmissao = " & Val(parDtAnoEmissao)
        strSQL = strSQL & "                AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        ' "Up to this payment" means the same date with a sequence not above the current one, or
        ' any earlier date.
        strSQL = strSQL & "                AND ((nrSequencia <= " & Val(parNrSequencia) & " AND dtMovimento = " & funSQLAjustaData(pardtMovimento) & ") OR "
        strSQL = strSQL & "                     (dtMovimento < " & funSQLAjustaData(pardtMovimento) & "))"
        strSQL = strSQL & "             )"
        strSQL = strSQL & "       )"

        funRetornaValorTotalContribuicoesCC_36 = CDec(supValorSQL(strSQL, 0, glbDatabaseMvtoODBC, "vlTotal", 0))
    End Function

    ''' <summary>
    ''' Decides whether this payment settles the extra document. It compares the committed value,
    ''' less annulments, with the net amount paid up to and including this payment. A failed query
    ''' answers False.
    ''' </summary>
    Private Shared Function funEhUltimoPagamento(ByVal parCdUnidadeGestora As Short,
                                                 ByVal parDtAnoEmissao As Short,
                                                 ByVal parnrEmpenho As String,
                                                 ByVal parNrSequencia As Integer,
                                                 ByVal pardtMovimento As Date) As Boolean

        Dim strSQL As String

        Dim db As DAORecordset = Nothing

        Try

            ' The outer query adds up the two inner rows. Committed and still-to-pay come from the
            ' value table, paid comes from the payment view, and the balance is committed minus
            ' paid.
            strSQL = "SELECT COALESCE(SUM(DocExtra.vlEmpenhado), 0)                       AS vlEmpenhado"
            strSQL = strSQL & "       ,COALESCE(SUM(DocExtra.vlAPagar), 0)                          AS vlAPagar"
            strSQL = strSQL & "       ,COALESCE(SUM(DocExtra.vlPago), 0)                            AS vlPago"
            strSQL = strSQL & "       ,COALESCE(SUM(DocExtra.vlEmpenhado) - SUM(DocExtra.vlPago),0) AS vlSaldo"
            strSQL = strSQL & " FROM ("
            strSQL = strSQL & "    SELECT SUM(VE.vlEmpenhado - VE.vlAnulado)             AS vlEmpenhado"
            strSQL = strSQL & "          ,SUM(VE.vlEmpenhado - VE.vlAnulado - VE.vlPago) AS vlAPagar"
            strSQL = strSQL & "          ,0                                              AS vlPago"
            strSQL = strSQL & "    FROM ValoresEmpenhoExtra VE"
            strSQL = strSQL & "    WHERE VE.cdUnidadeGestora = " & Val(parCdUnidadeGestora)
            strSQL = strSQL & "       AND VE.dtAnoEmissao = " & Val(parDtAnoEmissao)
            strSQL = strSQL & "       AND VE.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            strSQL = strSQL & "    UNION "
            strSQL = strSQL & "    SELECT 0                  AS vlEmpenhado"
            strSQL = strSQL & "          ,0                  AS vlAPagar"
            strSQL = strSQL & "          ,SUM(vlPagoLiquido) AS vlPago"
            strSQL = strSQL & "    FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 DocExtra"
            strSQL = strSQL & "    WHERE idEmpenho = 2"
            strSQL = strSQL & "      AND cdUnidadeGestora = " & Val(parCdUnidadeGestora)
            strSQL = strSQL & "      AND dtAnoEmissao = " & Val(parDtAnoEmissao)
            strSQL = strSQL & "      AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            ' Counted payments are the current sequence, or any earlier sequence dated on or
            ' before this movement.
            strSQL = strSQL & "      AND (nrSequencia = " & Val(parNrSequencia)
            strSQL = strSQL & "       OR (nrSequencia <= " & Val(parNrSequencia) & " AND dtMovimento <= " & funSQLAjustaData(pardtMovimento) & "))"
            strSQL = strSQL & "    ) DocExtra"

            If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, db) Then
                funEhUltimoPagamento = False
                Exit Function
            End If

            ' Both the balance and the value table's still-to-pay must be zero. For example, 1000
            ' committed with 600 paid earlier and 400 now gives a balance of 0.
            Return (CDec(db("vlSaldo").Value) = 0 AndAlso CDec(db("vlAPagar").Value) = 0)

        Finally
            ' Closes the recordset on every path, including the early False return.
            db.Close()
        End Try

    End Function

End Class
