' Holds one set of revenue balance figures for a revenue item and date range: forecasts,
' re-estimates, collections, deductions, reversals and amounts left to collect. It also offers
' thin pass-throughs to clsSaldoReceitaDAO. CarregarSaldosPorReceita and its BcteFinanceiro
' variant fill a local clsContainer through the DAO, then copy its first row into the fields via
' funCarregarSaldos. The two balance-to-collect fields are computed there rather than read. The
' managing-unit loaders instead hand the filled container back through a ByRef argument and leave
' the fields untouched. Every public method creates its own DAO instance per call.
Imports SULibrary

Public Class clsSaldoReceita

#Region "Constantes e Variaveis Globais"

    Private glfPrevisaoInicialBruta As Decimal 'Variável responsável por armazenar PrevisaoInicialBruta
    Private glfPrevisaoInicialDeducoes As Decimal 'Variável responsável por armazenar PrevisaoInicialDeducoes
    Private glfPrevisaoInicialLiquida As Decimal 'Variável responsável por armazenar PrevisaoInicialLiquida
    Private glfReestimativaReceitaLiquida As Decimal 'Variável responsável por armazenar ReestiamtivaReceitaLiquida
    Private glfPrevisaoAtualizadaReceita As Decimal 'Variável responsável por armazenar PrevisaoAtualizadaReceita
    Private glfDeducaoReceitaAno As Decimal 'Variável responsável por armazenar DeducaoReceitaAno
    Private glfArrecadacaoLiquidaAno As Decimal 'Variável responsável por armazenar ArrecadacaoLiquidaAno
    Private glfArrecadacaoLiquidaPeriodo As Decimal 'Variável responsável por armazenar ArrecadacaoLiquidaPeriodo
    ''' <summary>
    ''' Not read from the data source; funCarregarSaldos computes it as the updated forecast minus
    ''' the annual net collection.
    ''' </summary>
    Private glfSaldoArrecadarAno As Decimal 'Variável responsável por armazenar SaldoArrecadarAno
    ''' <summary>
    ''' Also computed, as the updated forecast minus the period net collection.
    ''' </summary>
    Private glfSaldoArrecadarPeriodo As Decimal 'Variável responsável por armazenar SaldoArrecadarPeriodo
    Private glfArrecadacaoBrutaPeriodo As Decimal 'Variável responsável por armazenar ArrecadacaoBrutaPeriodo
    Private glfEstornoArrecadacaoPeriodo As Decimal 'Variável responsável por armazenar EstornoArrecadacaoPeriodo
    Private glfDeducaoReceitaPeriodo As Decimal 'Variável responsável por armazenar DeducaoReceitaPeriodo
    Private glfEstornoDeducaoPeriodo As Decimal 'Variável responsável por armazenar EstornoDeducaoPeriodo
    Private glfArrecadacaoBrutaAno As Decimal 'Variável responsável por armazenar ArrecadacaoBrutaAno
    Private glfReestimativaReceitaBruta As Decimal 'Variável responsável por armazenar ReestimativaReceitaBruta
    Private glfReestimativaDeducao As Decimal 'Variável responsável por armazenar ReestimativaDeducao
    Private glfEstornoArrecadacaoAno As Decimal 'Variável responsável por armazenar EstornoArrecadacaoAno
    ''' <summary>
    ''' Unlike the other fields, funCarregarSaldos assigns this through the EstornoDeducaoAno
    ''' property rather than directly, with the same effect.
    ''' </summary>
    Private _EstornoDeducaoAno As Decimal 'Variável responsável por armazenar EstornoDeducaoAno
#End Region

#Region "Propriedades Públicas"

    Public Property PrevisaoInicialBruta As Decimal
        Get
            Return glfPrevisaoInicialBruta
        End Get
        Set(value As Decimal)
            glfPrevisaoInicialBruta = value
        End Set
    End Property

    Public Property PrevisaoInicialDeducoes As Decimal
        Get
            Return glfPrevisaoInicialDeducoes
        End Get
        Set(value As Decimal)
            glfPrevisaoInicialDeducoes = value
        End Set
    End Property

    Public Property PrevisaoInicialLiquida As Decimal
        Get
            Return glfPrevisaoInicialLiquida
        End Get
        Set(value As Decimal)
            glfPrevisaoInicialLiquida = value
        End Set
    End Property

    Public Property ReestimativaReceitaLiquida As Decimal
        Get
            Return glfReestimativaReceitaLiquida
        End Get
        Set(value As Decimal)
            glfReestimativaReceitaLiquida = value
        End Set
    End Property

    Public Property PrevisaoAtualizadaReceita As Decimal
        Get
            Return glfPrevisaoAtualizadaReceita
        End Get
        Set(value As Decimal)
            glfPrevisaoAtualizadaReceita = value
        End Set
    End Property

    Public Property ArrecadacaoBrutaAno As Decimal
        Get
            Return glfArrecadacaoBrutaAno
        End Get
        Set(value As Decimal)
            glfArrecadacaoBrutaAno = value
        End Set
    End Property


    Public Property DeducaoReceitaAno As Decimal
        Get
            Return glfDeducaoReceitaAno
        End Get
        Set(value As Decimal)
            glfDeducaoReceitaAno = value
        End Set
    End Property

    Public Property EstornoDeducaoAno As Decimal
        Get
            Return _EstornoDeducaoAno
        End Get
        Set(value As Decimal)
            _EstornoDeducaoAno = value
        End Set
    End Property

    Public Property ArrecadacaoLiquidaAno As Decimal
        Get
            Return glfArrecadacaoLiquidaAno
        End Get
        Set(value As Decimal)
            glfArrecadacaoLiquidaAno = value
        End Set
    End Property


    ''' <summary>
    ''' The setter can overwrite the computed balance, and the next load recomputes it.
    ''' </summary>
    Public Property SaldoArrecadarAno As Decimal
        Get
            Return glfSaldoArrecadarAno
        End Get
        Set(value As Decimal)
            glfSaldoArrecadarAno = value
        End Set
    End Property

    Public Property SaldoArrecadarPeriodo As Decimal
        Get
            Return glfSaldoArrecadarPeriodo
        End Get
        Set(value As Decimal)
            glfSaldoArrecadarPeriodo = value
        End Set
    End Property

    Public Property ArrecadacaoBrutaPeriodo As Decimal
        Get
            Return glfArrecadacaoBrutaPeriodo
        End Get
        Set(value As Decimal)
            glfArrecadacaoBrutaPeriodo = value
        End Set
    End Property

    Public Property EstornoArrecadacaoPeriodo As Decimal
        Get
            Return glfEstornoArrecadacaoPeriodo
        End Get
        Set(value As Decimal)
            glfEstornoArrecadacaoPeriodo = value
        End Set
    End Property

    Public Property DeducaoReceitaPeriodo As Decimal
        Get
            Return glfDeducaoReceitaPeriodo
        End Get
        Set(value As Decimal)
            glfDeducaoReceitaPeriodo = value
        End Set
    End Property

    Public Property EstornoDeducaoPeriodo As Decimal
        Get
            Return glfEstornoDeducaoPeriodo
        End Get
        Set(value As Decimal)
            glfEstornoDeducaoPeriodo = value
        End Set
    End Property

    Public Property ArrecadacaoLiquidaPeriodo As Decimal
        Get
            Return glfArrecadacaoLiquidaPeriodo
        End Get
        Set(value As Decimal)
            glfArrecadacaoLiquidaPeriodo = value
        End Set
    End Property

    Public Property ReestimativaReceitaBruta As Decimal
        Get
            Return glfReestimativaReceitaBruta
        End Get
        Set(value As Decimal)
            glfReestimativaReceitaBruta = value
        End Set
    End Property

    Public Property ReestimativaDeducao As Decimal
        Get
            Return glfReestimativaDeducao
        End Get
        Set(value As Decimal)
            glfReestimativaDeducao = value
        End Set
    End Property

    Public Property EstornoArrecadacaoAno As Decimal
        Get
            Return glfEstornoArrecadacaoAno
        End Get
        Set(value As Decimal)
            glfEstornoArrecadacaoAno = value
        End Set
    End Property

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Uses the fixed ftNormal filter. Returns True only when the DAO query succeeds and the fields
    ''' are loaded. A DAO failure or any runtime error (On Error jumps to L0) ends with the default
    ''' False. If the query returns no rows, the fields keep their earlier values and True is still
    ''' returned.
    ''' </summary>
    Public Function CarregarSaldosPorReceita(ByVal parReceita As clsReceita, ByVal parDataInicio As Date, ByVal parDataFim As Date) As Boolean
        On Error GoTo L0

        Dim locContainerSaldosReceita As clsContainer
        locContainerSaldosReceita = New clsContainer()
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        If locSaldoReceitaDAO.ObterSaldoPorReceita(locContainerSaldosReceita, parReceita, parDataInicio, parDataFim, _
                                                   enuFiltroTipoRegistro.ftNormal) Then
            ' funCarregarSaldos always returns True, so in practice the result here depends only
            ' on the DAO call.
            If funCarregarSaldos(locContainerSaldosReceita) Then
                Return True
            End If
        End If
L0:
        ' Reached only on a failed query or an error, because success returns earlier. The
        ' function then ends with its default value, False.
        locContainerSaldosReceita = Nothing
    End Function

    ''' <summary>
    ''' The caller's container is always replaced by a new instance before the query, so any
    ''' container passed in is discarded even when the call fails. On error the function returns
    ''' False, and the container may hold whatever the DAO had added before the error.
    ''' </summary>
    Public Function CarregarSaldoPorUnidadeGestora(ByRef locContainerSaldosReceita As clsContainer, ByVal parListaUGs As String, ByVal parDataInicio As Date, ByVal parDataFim As Date) As Boolean
        On Error GoTo L0

        locContainerSaldosReceita = New clsContainer()
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        If locSaldoReceitaDAO.ObterSaldoPorUnidadeGestora(locContainerSaldosReceita, parListaUGs, parDataInicio, parDataFim, _
                                                  enuFiltroTipoRegistro.ftNormal) Then
            Return True
        End If
L0:
    End Function

    ''' <summary>
    ''' Follows the same pattern as CarregarSaldoPorUnidadeGestora but calls the DAO's
    ''' ObterSaldoPorUnidadeGestoraENivelTCE. Failure and error leave a fresh container and return
    ''' False.
    ''' </summary>
    Public Function CarregarSaldoPorUnidadeGestoraENivelTCE(ByRef locContainerSaldosReceita As clsContainer, ByVal parListaUGs As String, ByVal parDataInicio As Date, ByVal parDataFim As Date) As Boolean
        On Error GoTo L0

        locContainerSaldosReceita = New clsContainer()
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        If locSaldoReceitaDAO.ObterSaldoPorUnidadeGestoraENivelTCE(locContainerSaldosReceita, parListaUGs, parDataInicio, parDataFim,
                                                  enuFiltroTipoRegistro.ftNormal) Then
            Return True
        End If
L0:
    End Function

    ''' <summary>
    ''' Identical to CarregarSaldosPorReceita except that the caller chooses the record-type filter
    ''' instead of ftNormal.
    ''' </summary>
    Public Function CarregarSaldosPorReceitaBcteFinanceiro(ByVal parReceita As clsReceita, ByVal parDataInicio As Date, ByVal parDataFim As Date, ByVal parFiltroTipoEncerramento As enuFiltroTipoRegistro) As Boolean
        On Error GoTo L0

        Dim locContainerSaldosReceita As clsContainer
        locContainerSaldosReceita = New clsContainer
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        If locSaldoReceitaDAO.ObterSaldoPorReceita(locContainerSaldosReceita, parReceita, parDataInicio, parDataFim,
                                                   parFiltroTipoEncerramento) Then
            If funCarregarSaldos(locContainerSaldosReceita) Then
                Return True
            End If
        End If
L0:
        locContainerSaldosReceita = Nothing

    End Function

    ''' <summary>
    ''' Reads only the first row. MoveFirst rewinds the container, so any earlier cursor position
    ''' doesn't matter, and extra rows are ignored. AsCurrency values are stored as Decimal. On an
    ''' empty container nothing is assigned, yet True is returned.
    ''' </summary>
    Private Function funCarregarSaldos(ByVal parContainerSaldos As clsContainer) As Boolean

        parContainerSaldos.MoveFirst()
        If Not parContainerSaldos.EOF Then
            glfPrevisaoInicialBruta = parContainerSaldos.FieldByName("vlPrevisaoInicialReceitaBruta").AsCurrency
            glfPrevisaoInicialDeducoes = parContainerSaldos.FieldByName("vlPrevisaoInicialDeducoes").AsCurrency
            glfPrevisaoInicialLiquida = parContainerSaldos.FieldByName("vlPrevisaoInicialReceitaLiquida").AsCurrency
            glfReestimativaReceitaLiquida = parContainerSaldos.FieldByName("vlReestimativaReceitaLiquida").AsCurrency
            glfPrevisaoAtualizadaReceita = parContainerSaldos.FieldByName("vlPrevisaoAtualizadaReceita").AsCurrency
            glfArrecadacaoBrutaAno = parContainerSaldos.FieldByName("vlArrecadacaoReceitaBrutaAno").AsCurrency
            glfDeducaoReceitaAno = parContainerSaldos.FieldByName("vlDeducaoReceitaAno").AsCurrency
            ' Assigned through the property instead of the backing field, which gives the same
            ' result.
            EstornoDeducaoAno = parContainerSaldos.FieldByName("vlEstornoDeducaoReceitaAno").AsCurrency
            glfArrecadacaoLiquidaAno = parContainerSaldos.FieldByName("vlArrecadacaoReceitaLiquidaAno").AsCurrency
            ' Must run after the updated forecast and annual net collection are loaded above, or
            ' it would use values left from a previous load. Example: forecast 1000, annual net
            ' collection 650, giving 350 still to collect for the year.
            glfSaldoArrecadarAno = glfPrevisaoAtualizadaReceita - glfArrecadacaoLiquidaAno
            glfArrecadacaoBrutaPeriodo = parContainerSaldos.FieldByName("vlArrecadacaoReceitaBruta").AsCurrency
            glfEstornoArrecadacaoPeriodo = parContainerSaldos.FieldByName("vlEstornoArrecadacao").AsCurrency
            glfDeducaoReceitaPeriodo = parContainerSaldos.FieldByName("vlDeducaoReceita").AsCurrency
            glfEstornoDeducaoPeriodo = parContainerSaldos.FieldByName("vlEstornoDeducao").AsCurrency
            glfArrecadacaoLiquidaPeriodo = parContainerSaldos.FieldByName("vlArrecadacaoReceitaLiquida").AsCurrency
            ' Subtracts the period collection from the same annual updated forecast. Example:
            ' forecast 1000 and period net collection 200 give 800. It depends on the period value
            ' assigned on the line just above.
            glfSaldoArrecadarPeriodo = glfPrevisaoAtualizadaReceita - glfArrecadacaoLiquidaPeriodo
            glfReestimativaReceitaBruta = parContainerSaldos.FieldByName("vlReestimativaReceitaBruta").AsCurrency
            glfReestimativaDeducao = parContainerSaldos.FieldByName("vlReestimativaDeducao").AsCurrency
            glfEstornoArrecadacaoAno = parContainerSaldos.FieldByName("vlEstornoArrecadacaoAno").AsCurrency
        End If

        Return True
    End Function

    ''' <summary>
    ''' Creates a new DAO and returns its container for the given managing unit up to parMesFinal
    ''' unchanged, with no error handling here.
    ''' </summary>
    Public Function obterContainerBalancoOrcamentarioReceitaTCU(ByVal parUnidadeGestora As Integer, ByVal parMesFinal As Short) As clsContainer
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        Return locSaldoReceitaDAO.SQLBalancoOrcamentarioReceitaTCU(parUnidadeGestora, parMesFinal)
    End Function

    ''' <summary>
    ''' Same as the method above but calls the DAO's intra-budget variant.
    ''' </summary>
    Public Function obterContainerBalancoOrcamentarioReceitaIntraTCU(ByVal parUnidadeGestora As Integer, ByVal parMesFinal As Short) As clsContainer
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        Return locSaldoReceitaDAO.SQLBalancoOrcamentarioReceitaIntraTCU(parUnidadeGestora, parMesFinal)
    End Function

    ''' <summary>
    ''' Passes the four previously obtained containers (revenue, intra revenue, expense, intra
    ''' expense) to the DAO and returns the combined container it builds.
    ''' </summary>
    Public Function obterContainerBalancoOrcamentarioReceitaTCUTotal(ByVal parSaldoReceita As clsContainer, ByVal parSaldoReceitaIntra As clsContainer,
                                                                     ByVal parSaldoDespesa As clsContainer, ByVal parSaldoDespesaIntra As clsContainer) As clsContainer
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        Return locSaldoReceitaDAO.SQLBalancoOrcamentarioReceitaTCUTotal(parSaldoReceita, parSaldoReceitaIntra, parSaldoDespesa, parSaldoDespesaIntra)
    End Function

    ''' <summary>
    ''' Passes the intra revenue container to the DAO and returns its totals container as is.
    ''' </summary>
    Public Function obterContainerBalancoOrcamentarioReceitaIntraTCUTotal(ByVal parSaldoReceitaIntra As clsContainer) As clsContainer
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        Return locSaldoReceitaDAO.SQLBalancoOrcamentarioReceitaIntraTCUTotal(parSaldoReceitaIntra)
    End Function

    ''' <summary>
    ''' Both ByRef amounts are filled by the DAO for the given managing unit, and its Boolean result
    ''' is returned unchanged.
    ''' </summary>
    Public Function ObterSaldoReceita(ByVal parcdUnidadeGestora As Short, ByRef parValorReceitaPrevista As Decimal,
                                      ByRef parValorReceitaArrecadada As Decimal) As Boolean
        Dim locSaldoReceitaDAO As clsSaldoReceitaDAO
        locSaldoReceitaDAO = New clsSaldoReceitaDAO

        Return locSaldoReceitaDAO.ObterSaldoReceita(parcdUnidadeGestora, parValorReceitaPrevista, parValorReceitaArrecadada)
    End Function

#End Region


End Class
