' Adapts a data-access object for SIOPS-versus-MSC revenue natures to the INaturezaNegocioServico
' and IConsultaHelper interfaces. Inicializar must run first, because it creates the DAO, the
' vigencia holder and NaturezaServico, and it stores the validity date in fields. Nearly every
' other member forwards to that shared DAO and returns True only when the DAO reports success.
' Mask members build a clsNaturezaVigenciaSRV for each call and refill the shared
' glfNaturezaVigencia with the mask in force at the stored date. The tree-view SQL wraps the DAO's
' unordered nature query and can filter it by parent.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports SULibrary

Partial Public Class NaturezaReceitaSiopsMscSRV
    Implements INaturezaNegocioServico, IConsultaHelper

    ''' <summary>
    ''' Created and initialized in Inicializar with the stored date and the Siops_MSC origin.
    ''' </summary>
    Private glfNaurezaServico As NaturezaServico
    ''' <summary>
    ''' Set by Inicializar and passed to the DAOs and to every mask lookup; DataVigencia exposes it.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Filled by ObterMascaraVigente on each mask lookup, so its Mascara reflects the most recent
    ''' call from either mask member.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    ''' <summary>
    ''' Shared DAO, initialized with the stored date and relationship type; only
    ''' ObterTodasNaturezasBaseOrigem uses a separate instance.
    ''' </summary>
    Private glfNaturezaReceitaSiopsMscDAO As Torravo.CP.NaturezaReceitaSiopsMscDAO
    ''' <summary>
    ''' Set to Siops_MSC by Inicializar and read by ObterNaturezaMascara.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Relationship type from the caller, handed to the shared DAO when it is initialized.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento
    '
    Private Function IConsultaHelper_ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        '
        Dim vSQL As String
        '
        vSQL = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        ' The DAO query is embedded as derived table A and requested without ordering, so the
        ' outer ORDER BY CODIGO sets the only order; CODIGO is also selected as NIVEL, and every
        ' row has 'N' as SELECIONADO.
        vSQL = vSQL & " FROM ("
        vSQL = vSQL & SQLObterTodasNaturezas(False)
        vSQL = vSQL & "      ) A"
        '
        If parId > 0 Then
            ' A positive parId keeps only direct children of that parent through
            ' NATUREZA_HIERARQUIA, so parId 15 appends "ID_NATUREZA_PAI = 15"; zero or a negative
            ' id returns every nature.
            vSQL = vSQL & String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If
        '
        vSQL = vSQL & " ORDER BY CODIGO"
        '
        Return vSQL
        '
    End Function
    '
    Private ReadOnly Property IConsultaHelper_Mascara As String Implements IConsultaHelper.Mascara
        Get
            ' Looks up the mask at the stored date on each read and raises an error when none is
            ' in force.
            IConsultaHelper_Mascara = ObterNaturezaMascara()
        End Get
    End Property
    '
    Private ReadOnly Property IConsultaHelper_Titulo As String Implements IConsultaHelper.Titulo
        Get
            '
            IConsultaHelper_Titulo = "Naturezas de Receitas do SIOPS X MSC"
            '
        End Get
    End Property
    '
    Private ReadOnly Property IConsultaHelper_CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            IConsultaHelper_CampoDescricao = "DESCRICAO"
        End Get
    End Property
    '
    Public ReadOnly Property DataVigencia() As Date
        Get
            ' Holds the date given to Inicializar, or the Date default if Inicializar has not run
            ' yet.
            DataVigencia = glfDataVigencia
        End Get
    End Property
    '
    Private Function INaturezaNegocioServico_ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        ' Always raises error 911, so callers get an exception instead of a False return.
        Err.Raise(911, "NaturezaReceitaSiopsMscServico", "Método não implementado.")
    End Function
    '
    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        '
        '

        INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema =
                     glfNaturezaReceitaSiopsMscDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, parNaturezaSistema)
        '

    End Function

    '
    Public Function Inicializar(ByVal parDataVigencia As Date,
                                ByVal parOrigemNatureza As enuOrigemNatureza,
                                ByVal parTipoRelacionamento As enuTipoRelacionamento,
                                Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar

        glfDataVigencia = parDataVigencia
        ' The origin is stored as Siops_MSC whatever parOrigemNatureza holds.
        glfOrigemNatureza = Torravo.CP.enuOrigemNatureza.Siops_MSC


        glfNaurezaServico = New NaturezaServico
        glfNaurezaServico.Inicializar(parDataVigencia, Torravo.CP.enuOrigemNatureza.Siops_MSC)
        glfTipoRelacionamento = parTipoRelacionamento

        ' Must exist before any mask lookup, because ObterMascaraVigente writes into it.
        glfNaturezaVigencia = New clsNaturezaVigencia

        glfNaturezaReceitaSiopsMscDAO = New NaturezaReceitaSiopsMscDAO

        ' If the DAO fails to initialize, the function exits with the default False, and the
        ' fields assigned above stay set.
        If Not glfNaturezaReceitaSiopsMscDAO.Inicializar(glfDataVigencia, glfTipoRelacionamento) Then
            Exit Function
        End If

        Inicializar = True

    End Function

    ''' <summary>
    ''' Strips the mask, right-pads with zeros to the mask's digit count, then reapplies the mask.
    ''' For example, with a mask of "9.9.99" (4 digits) and a stripped value of "12", the value
    ''' becomes "1200" before supEditaMascara formats it.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada

        '
        Dim vclsNaturezaVigenciaSRV As clsNaturezaVigenciaSRV

        vclsNaturezaVigenciaSRV = New clsNaturezaVigenciaSRV

        vclsNaturezaVigenciaSRV.Inicializar(glfDataVigencia, enuOrigemNatureza.Siops_MSC)
        vclsNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita)

        INaturezaNegocioServico_ObterNaturezaFormatada = supTiraMascara(parNatureza)

        ' Only pads; a value longer than the mask's digit count is passed on as it is.
        Do While Len(INaturezaNegocioServico_ObterNaturezaFormatada) < Len(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            INaturezaNegocioServico_ObterNaturezaFormatada = INaturezaNegocioServico_ObterNaturezaFormatada & "0"
        Loop

        INaturezaNegocioServico_ObterNaturezaFormatada = supEditaMascara(INaturezaNegocioServico_ObterNaturezaFormatada, glfNaturezaVigencia.Mascara)

    End Function


    ''' <summary>
    ''' Passes 1 as the second argument; the public related and unrelated lookups pass 2 and 3,
    ''' matching the first argument used by the related and unrelated listings.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean _
          Implements INaturezaNegocioServico.ObterNaturezaPorCodigo

        '
        INaturezaNegocioServico_ObterNaturezaPorCodigo =
            glfNaturezaReceitaSiopsMscDAO.ObterNaturezaPorCodigo(parCodigoNatureza, 1, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)
        '

    End Function

    ''' <summary>
    ''' The DAO fills the caller's collection; the result is True only when the DAO reports success.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        '
        If Not glfNaturezaReceitaSiopsMscDAO.ObterNaturezas(1, 1, parNaturezasReceita) Then
            Exit Function

        End If

        INaturezaNegocioServico_ObterTodasNaturezas = True
        '
    End Function

    ''' <summary>
    ''' Uses its own DAO initialized with the BaseOrigem type, so the shared DAO keeps the
    ''' relationship type given to Inicializar; it uses the same (1, 1) arguments as
    ''' ObterTodasNaturezas.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim objNaturezaReceitaSiopsMscDAO As NaturezaReceitaSiopsMscDAO

        objNaturezaReceitaSiopsMscDAO = New NaturezaReceitaSiopsMscDAO

        If Not objNaturezaReceitaSiopsMscDAO.Inicializar(
                            glfDataVigencia,
                            Torravo.CP.enuTipoRelacionamento.BaseOrigem) Then
            Exit Function
        End If

        '
        If Not objNaturezaReceitaSiopsMscDAO.ObterNaturezas(1, 1, parNaturezasReceita) Then
            Exit Function

        End If

        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = True


    End Function

    ''' <summary>
    ''' Same first argument as ObterTodasNaturezas, but passes 2 instead of 1 as the second;
    ''' parMensagemErro is left as the caller passed it.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezasReceita As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas

        '
        If Not glfNaturezaReceitaSiopsMscDAO.ObterNaturezas(1, 2, parNaturezasReceita) Then
            Exit Function

        End If

        INaturezaNegocioServico_ObterTodasNaturezasAnaliticas = True

    End Function



    ''' <summary>
    ''' Arguments (2, 2), so it differs from the analytic listing only in the first argument.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas

        '
        If Not glfNaturezaReceitaSiopsMscDAO.ObterNaturezas(2, 2, parNaturezasReceita) Then
            Exit Function

        End If

        INaturezaNegocioServico_ObterNaturezasRelacionadas = True

    End Function

    ''' <summary>
    ''' Arguments (3, 2); 3 is also the value that ObterNaturezaNaoRelacionadaPorCodigo passes.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        '
        If Not glfNaturezaReceitaSiopsMscDAO.ObterNaturezas(3, 2, parNaturezasReceita) Then
            Exit Function

        End If

        INaturezaNegocioServico_ObterNaturezasNaoRelacionadas = True

    End Function
    '
    Public Function SQLObterTodasNaturezas(Optional ByVal ordenarConsulta As Boolean = True) As String
        '
        SQLObterTodasNaturezas = glfNaturezaReceitaSiopsMscDAO.SQLObterTodasNaturezas(ordenarConsulta)

    End Function
    '
    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSiops, parMensagemErro As String) As Boolean
        '
        ObterNaturezaRelacionadaPorCodigo = glfNaturezaReceitaSiopsMscDAO.ObterNaturezaPorCodigo(parCodigoNatureza, 2, parNatureza, parMensagemErro)
        '
    End Function
    '
    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSiops, parMensagemErro As String) As Boolean
        '
        ObterNaturezaNaoRelacionadaPorCodigo = glfNaturezaReceitaSiopsMscDAO.ObterNaturezaPorCodigo(parCodigoNatureza, 3, parNatureza, parMensagemErro)
        '
    End Function

    '
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean
        '
        On Error GoTo trata_erro
        '
        If Not glfNaturezaReceitaSiopsMscDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() Then
            ' A False from the DAO returns False; runtime errors go to trata_erro.
            Exit Function

        End If
        '

        RemoverTodosRelacionamentosTodasVigencias = True
        '
        Exit Function
        '
trata_erro:
        ' Re-raises with the original number, source and description, so the caller sees the DAO's
        ' error and not a False result.
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function
    '
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(ByVal parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, ByVal parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        '
        On Error GoTo trata_erro
        '
        If Not GerarRelacionamentoDesdobramentoBaseOrigem() Then
            ' Splitting by base origin runs first; if it fails, the DAO's base-origin linking
            ' below is skipped.
            Exit Function

        End If

        'Vincula as naturezas de ajustes origem
        If Not glfNaturezaReceitaSiopsMscDAO.GerarRelacionamentoPelaBaseOrigem() Then
            Exit Function

        End If

        ' True only when both steps succeeded, in that order.
        INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = True
        '
        Exit Function
        '
trata_erro:
        ' Re-raises the original error details to the caller.
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Calls the DAO's plain delete, which is separate from the base-origin delete below and from
    ''' the all-vigencias delete in RemoverTodosRelacionamentosTodasVigencias.
    ''' </summary>
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        '
        On Error GoTo trata_erro
        '
        If Not glfNaturezaReceitaSiopsMscDAO.ExcluirRelacionamentoComNaturezaSistema() Then
            Exit Function

        End If
        '

        INaturezaNegocioServico_RemoverTodosRelacionamentos = True
        '
        Exit Function
        '
trata_erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Forwards to the DAO's base-origin delete; errors are re-raised unchanged through trata_erro.
    ''' </summary>
    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        '
        On Error GoTo trata_erro
        '
        If Not glfNaturezaReceitaSiopsMscDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
            Exit Function

        End If
        '

        INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True
        '
        Exit Function
        '
trata_erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        '
        INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas = glfNaturezaReceitaSiopsMscDAO.SQLObterTodasNaturezasAnaliticas()

    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        ' Always raises error 911.
        Err.Raise(911, "NaturezaReceitaSiopsMscServico", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        ' Returns the DAO's answer directly.
        INaturezaNegocioServico_ExisteNaturezaRelacionada = glfNaturezaReceitaSiopsMscDAO.ExisteNaturezaRelacionada()
    End Function

    ''' <summary>
    ''' Builds a new vigencia service from the stored date and origin and fills the shared
    ''' glfNaturezaVigencia; a failed lookup raises an error instead of returning an empty string.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String
        '
        Dim vclsNaturezaVigenciaSRV As clsNaturezaVigenciaSRV
        '
        vclsNaturezaVigenciaSRV = New clsNaturezaVigenciaSRV
        vclsNaturezaVigenciaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)
        '
        If vclsNaturezaVigenciaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita) Then
            ' Read from the shared object that ObterMascaraVigente has just filled.
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
            '
        Else
            Err.Raise(Err.Number, "NaturezaReceitaSiopsMscServico.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de receita do SIOPS X MSC.")
            '
        End If
        '
    End Function

    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada

        ' Returns the DAO's answer directly.
        ExisteOcorrenciaCadastrada = glfNaturezaReceitaSiopsMscDAO.existeOcorrenciaCadastrada()

    End Function
End Class
