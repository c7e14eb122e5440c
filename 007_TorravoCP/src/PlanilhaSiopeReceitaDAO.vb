Option Strict Off
Option Explicit On
Friend Class PlanilhaSiopeReceitaDAO
    Private glfDataVigencia As Date
    Private glfTipoRelacionamento As Torravo.CP.enuTipoRelacionamento
    ''' <summary>
    ''' Inicializar o objeto DAO relatório SIOPE
    ''' </summary>
    ''' <param name="parDataVigencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Inicializar(ByVal parDataVigencia As Date) As Boolean

        glfDataVigencia = parDataVigencia


        ' The license check picks the relationship type passed to the revenue nature DAO when
        ' saving.
        If fugLicencaUsoCliente() = True Then
            glfTipoRelacionamento = enuTipoRelacionamento.Usuario
        Else
            glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem
        End If


        Return True
    End Function


    ''' <summary>
    ''' Gravar planilha SIOPE
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Gravar(ByVal parPlanilha As PlanilhaSiopeReceita) As Boolean
        Dim objRelatorio As NaturezaReceitaSiopeDAO


        objRelatorio = New NaturezaReceitaSiopeDAO

        'Inicializar
        If Not objRelatorio.Inicializar(glfDataVigencia, glfTipoRelacionamento) Then Exit Function

        ' Set after initialization, so an initialization failure returns False without opening a
        ' transaction.
        On Error GoTo Bye
        'Iniciar transação
        sugBeginTrans()

        'Gravar dados
        If Not objRelatorio.GravarListaNaturezaReceitaSiope(parPlanilha.PlanilhaSiope.Naturezas) Then
            ' A False from the list write is handled the same as a runtime error: rollback, then
            ' re-raise.
            GoTo Bye
        End If

        'Finalizar transação
        sugCommitTrans()

        Return True

Byebye:
        'Terminar objeto
        objRelatorio = Nothing
        Exit Function

Bye:
        'Roolback
        sugRollback()

        'Executar o erro
        Err.Raise(Err.Number, Err.Source, Err.Description)

        GoTo Byebye
    End Function
End Class
