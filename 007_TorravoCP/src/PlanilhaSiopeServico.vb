Public Class PlanilhaSiopeServico
    Private glfDataVigencia As Date
    Private glfDataVigenciaFim As Date
    Private glfPlanilhaSiopeReceitaDAO As PlanilhaSiopeReceitaDAO
    Private glfPlanilhaSiopeDespesaDAO As PlanilhaSiopeDespesaDAO
    Private glfNaturezaServico As NaturezaServico
    Private glfOrigemNatureza As Torravo.CP.enuOrigemNatureza

    Public Function Inicializar(ByVal parDataVigencia As Date) As Boolean
        glfDataVigencia = parDataVigencia
        ' The end date is the last day of the bimestre containing the start month, in the same
        ' year.
        glfDataVigenciaFim = ObterUltimoDiaBimestreAno(ObterBimestreMes(glfDataVigencia.Month), Convert.ToInt16(glfDataVigencia.Year))
        glfOrigemNatureza = enuOrigemNatureza.Siope

        glfPlanilhaSiopeReceitaDAO = New PlanilhaSiopeReceitaDAO
        glfPlanilhaSiopeDespesaDAO = New PlanilhaSiopeDespesaDAO
        glfNaturezaServico = New NaturezaServico()

        ' The three objects are initialized in order. The first failure returns False and leaves
        ' the later ones uninitialized.
        If Not glfPlanilhaSiopeReceitaDAO.Inicializar(glfDataVigencia) Then
            Return False
        End If

        If Not glfPlanilhaSiopeDespesaDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim) Then
            Return False
        End If

        If Not glfNaturezaServico.Inicializar(glfDataVigencia, glfOrigemNatureza) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Grava uma planilha Siope
    ''' </summary>
    ''' <param name="parPlanilha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Public Function GravarPlanilhaSiopeReceita(ByVal parPlanilha As PlanilhaSiopeReceita) As Boolean
        'Atribui o ID natureza nivel em cada uma das naturezas da lista de parâmetro
        If Not glfNaturezaServico.AtribuirIdNaturezaNivelEmListaDeNaturezasReceitaSiope(parPlanilha.PlanilhaSiope.Naturezas) Then
            ' Natures receive their level ID before any write. A failure here returns False with
            ' nothing saved.
            Return False
        End If

        If Not glfPlanilhaSiopeReceitaDAO.Gravar(parPlanilha) Then
            ' A failed save becomes an exception with no message rather than a False.
            Throw New Exception()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Grava uma planilha Siope
    ''' </summary>
    ''' <param name="parPlanilha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GravarPlanilhaSiopeDespesa(ByVal parPlanilha As PlanilhaSiopeDespesa) As Boolean
        'Atribui o ID natureza nivel em cada uma das naturezas da lista de parâmetro
        If Not glfNaturezaServico.AtribuirIdNaturezaNivelEmListaDeNaturezasDespesaSiope(parPlanilha.PlanilhaSiope.Naturezas) Then
            Return False
        End If

        If Not glfPlanilhaSiopeDespesaDAO.Gravar(parPlanilha) Then
            ' The DAO has already rolled back its own transaction before this is reached.
            Throw New Exception()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Grava uma subfuncao Siope
    ''' </summary>
    ''' <param name="parSubFuncaoSiope"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GravarSubFuncaoSiope(ByVal parSubFuncaoSiope As SubfuncaoSiope) As Boolean
        Dim objDAO As SubFuncaoSiopeDAO

        objDAO = New SubFuncaoSiopeDAO

        If Not objDAO.GravarSubFuncao(parSubFuncaoSiope) Then
            ' No transaction is started in this method, so the rollback affects one opened by the
            ' caller.
            sugRollback()
            Return False
        End If
        Return True

    End Function


    ''' <summary>
    ''' Grava uma TipoEnsinoSiope Siope
    ''' </summary>
    ''' <param name="parTipoEnsinoSiope"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GravarTipoEnsinoSiope(ByVal parTipoEnsinoSiope As TipoEnsinoSiope) As Boolean
        Dim objDAO As TipoEnsinoSiopeDAO

        objDAO = New TipoEnsinoSiopeDAO

        If Not objDAO.GravarTipoEnsinoSiope(parTipoEnsinoSiope) Then
            ' No transaction is started in this method, so the rollback affects one opened by the
            ' caller.
            sugRollback()
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Obter uma Collection com todas as Planilhas que possuem regras de despesa
    ''' </summary>
    ''' <param name="parMensagemErro"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterPlanilhasComRegras(Optional ByRef parMensagemErro As String = "") As Collection

        ' Requires Inicializar, which sets the period dates used by the DAO.
        Return Me.glfPlanilhaSiopeDespesaDAO.ObterPlanilhasComRegras(parMensagemErro)

    End Function

End Class
