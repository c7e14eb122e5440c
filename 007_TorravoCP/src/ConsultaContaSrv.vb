' Gives a thin service over ContaContabilDAO for looking up accounting accounts: by id, by level
' code, the analytic variant, all accounts, split-off accounts and several filtered lists written
' into a caller's clsContainer. Inicializar has to run first because every DAO-backed method uses
' the DAO it creates. The single-argument overloads pass False for parTodaSituacao. Two helpers do
' a linear search of a Collection the caller already holds and do not touch the DAO.
Imports SULibrary

Public Class ConsultaContaSrv
    ''' <summary>
    ''' Stays Nothing until Inicializar runs, so any DAO-backed call made before that throws a
    ''' NullReferenceException.
    ''' </summary>
    Private glfContaContabilDAO As ContaContabilDAO
    Public Function Inicializar() As Boolean
        glfContaContabilDAO = New ContaContabilDAO()
        Inicializar = True
    End Function

    Public Function ObterTodas() As Collection
        ObterTodas = glfContaContabilDAO.ObterTodas
    End Function

    Public Function ObterContaContabilPorNivelContabil(parNivelContabil As String, parTodaSituacao As Boolean) As ContaContabil
        ObterContaContabilPorNivelContabil = glfContaContabilDAO.ObterPorNivelContabil(parNivelContabil, parTodaSituacao)
    End Function
    Public Function ObterContaContabilPorNivelContabilAnalitico(parNivelContabil As String, parTodaSituacao As Boolean) As ContaContabil
        Return glfContaContabilDAO.ObterPorNivelContabilAnalitico(parNivelContabil, parTodaSituacao)
    End Function
    ''' <summary>
    ''' Same lookup as the two-argument overload with parTodaSituacao fixed to False.
    ''' </summary>
    Public Function ObterContaContabilPorNivelContabil(parNivelContabil As String) As ContaContabil
        ObterContaContabilPorNivelContabil = glfContaContabilDAO.ObterPorNivelContabil(parNivelContabil, False)
    End Function

    Public Function ObterContaContabilPorId(parIdContaContabil As Integer, parTodaSituacao As Boolean) As ContaContabil
        ObterContaContabilPorId = glfContaContabilDAO.ObterPorId(parIdContaContabil, parTodaSituacao)
    End Function

    ''' <summary>
    ''' Same lookup as the two-argument overload with parTodaSituacao fixed to False.
    ''' </summary>
    Public Function ObterContaContabilPorId(parIdContaContabil As Integer) As ContaContabil
        ObterContaContabilPorId = glfContaContabilDAO.ObterPorId(parIdContaContabil, False)
    End Function

    ''' <summary>
    ''' Scans the list in order and returns the first account whose ContaContabilId equals the given
    ''' value. If nothing matches, or the list is empty, the function result is never assigned and
    ''' so stays Nothing. The id arrives as a String and is compared against the Integer id.
    ''' </summary>
    Public Function ObterObjetoContaContabil(parListaContasContabeis As Collection, parContaContabilId As String) As ContaContabil
        Dim objConta As ContaContabil

        For Each objObjeto In parListaContasContabeis
            objConta = objObjeto
            If objConta.ContaContabilId = parContaContabilId Then
                ObterObjetoContaContabil = objConta
                Exit Function
            End If
        Next
    End Function

    Public Function ContaTemMovimentacao(parConta As ContaContabil) As Boolean
    End Function

    ''' <summary>
    ''' Same first-match scan as ObterObjetoContaContabil, but it matches on NivelContabil as an
    ''' exact string. It returns Nothing when no account matches.
    ''' </summary>
    Public Function ObterObjetoContaContabilPorNivel(parListaContasContabeis As Collection, parConta As String) As ContaContabil
        Dim objConta As ContaContabil

        For Each objObjeto In parListaContasContabeis
            objConta = objObjeto
            If objConta.NivelContabil = parConta Then
                ObterObjetoContaContabilPorNivel = objConta
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' The DAO receives the standard account first and the candidate split account second, so
    ''' swapping the arguments asks the reverse question.
    ''' </summary>
    Public Function ContaContabilEhDesdobradaDe(parContaPadrao As String, parContaDesdobrada As String) As Boolean
        ContaContabilEhDesdobradaDe = glfContaContabilDAO.ContaEhDesdobramento(parContaPadrao, parContaDesdobrada)
    End Function

    Public Function ObterDesdobramentos(parContaPadrao As Integer) As Collection
        Return glfContaContabilDAO.ObterDesdobramentos(parContaPadrao)
    End Function

    ''' <summary>
    ''' This and the following list methods pass the caller's container straight to the DAO method
    ''' of the same name and return its Boolean result unchanged.
    ''' </summary>
    Public Function ObterContasNivel5AtivasAnaliticas(parDados As clsContainer) As Boolean
        Return glfContaContabilDAO.ObterContasNivel5AtivasAnaliticas(parDados)
    End Function

    Public Function ObterContasUltimoNivelTCETCMSintetica(parDados As clsContainer) As Boolean
        Return glfContaContabilDAO.ObterContasUltimoNivelTCETCMSintetica(parDados)
    End Function

    Public Function ObterContasNivel23XPatrLiquidoSuperavitMistaHibrida(parDados As clsContainer) As Boolean
        Return glfContaContabilDAO.ObterContasNivel23XPatrLiquidoSuperavitMistaHibrida(parDados)
    End Function

    Public Function ObterTodasContasContabeisNaoCadastradasTCETCMNivel5QuandoClassePatrimonial(parDados As clsContainer) As Boolean
        Return glfContaContabilDAO.ObterTodasContasContabeisNaoCadastradasTCETCMNivel5QuandoClassePatrimonial(parDados)
    End Function

    Public Function ObterTodasContasContabeisTCETCMComCadastroNivel5QuandoClassePatrimonial(parDados As clsContainer) As Boolean
        Return glfContaContabilDAO.ObterTodasContasContabeisTCETCMComCadastroNivel5QuandoClassePatrimonial(parDados)
    End Function
End Class
