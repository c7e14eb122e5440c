' Serves the SIOPS revenue natures for one vigência date. Most interface members forward to a
' NaturezaReceitaSiopsDAO that Inicializar builds, and the IConsultaHelper members give a lookup
' screen its title, description field, mask and tree-view SQL. Inicializar must run before
' anything else, because the shared DAO, the date, the origin and the helper NaturezaServico are
' all set there and the other members read them. The heaviest path is
' GerarRelacionamentoDesdobramentoBaseOrigem. It maps system-nature ids to base-origin SIOPS
' natures, then links each unrelated, non-TCE system nature to the SIOPS nature of its nearest
' TCE-standard ancestor.
Partial Public Class NaturezaReceitaSiopsSRV
    Implements INaturezaNegocioServico
    Implements IConsultaHelper
    ''' <summary>
    ''' Helper service set up in Inicializar with the same date and the Siops origin.
    ''' GerarRelacionamentoDesdobramentoBaseOrigem uses it to fill in parent links on the system
    ''' natures.
    ''' </summary>
    Private glfNaurezaServico As NaturezaServico
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Filled in place by clsNaturezaVigenciaSRV.ObterMascaraVigente; its Mascara is read right
    ''' after each such call.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    Private glfNaturezaReceitaSiopsDAO As NaturezaReceitaSiopsDAO
    Private glfOrigemNatureza As enuOrigemNatureza
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Maps a system-nature id to the base-origin SIOPS nature related to it. It is Nothing until
    ''' subCriaDicionarioIdNaturezaSistema builds it, and funObterNaturezaBaseOrigem reads it with
    ''' no check.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)

    Private ReadOnly Property CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            ' Worked out again on every read through ObterNaturezaMascara, which raises an error
            ' instead of returning when no mask is in force.
            Mascara = ObterNaturezaMascara()
        End Get
    End Property

    Private Function ConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        Dim sqlComando As String = ""
        ' CODIGO is selected twice, the second time under the alias NIVEL, and SELECIONADO is the
        ' constant 'N' on every row.
        sqlComando = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        sqlComando = sqlComando & " FROM ("
        ' The inner query is asked for unordered because the outer ORDER BY CODIGO sorts the final
        ' result anyway.
        sqlComando = sqlComando & SQLObterTodasNaturezas(False)
        sqlComando = sqlComando & "      ) A"
        ' With parId > 0 the rows are limited to those whose NATUREZA_HIERARQUIA entry names parId
        ' as parent. For example, parId = 15 adds "AND B.ID_NATUREZA_PAI = 15". A value of 0 or
        ' less returns every nature.
        If parId > 0 Then
            sqlComando = sqlComando & String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If
        sqlComando = sqlComando & " ORDER BY CODIGO"
        Return sqlComando
    End Function

    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Naturezas de Receitas do SIOPS"
        End Get
    End Property

    Public ReadOnly Property DataVigencia As Date

        Get
            Return Me.glfDataVigencia
        End Get
    End Property

    Private Function ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        Err.Raise(911, "NaturezaReceitaSiopsServico", "Método não implementado.")
    End Function

    Private Function GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        GravarRelacionamentoComNaturezaSistema = glfNaturezaReceitaSiopsDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, parNaturezaSistema)
    End Function

    ''' <summary>
    ''' The result stays at its default False unless the DAO's own Inicializar succeeds. The origin
    ''' stored is always Siops, whatever origin argument is passed.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar
        Me.glfDataVigencia = parDataVigencia
        Me.glfOrigemNatureza = enuOrigemNatureza.Siops

        glfNaurezaServico = New NaturezaServico
        glfNaurezaServico.Inicializar(parDataVigencia, enuOrigemNatureza.Siops)

        Me.glfTipoRelacionamento = parTipoRelacionamento
        ' A blank vigência object; the mask lookups in ObterNaturezaFormatada and
        ' ObterNaturezaMascara fill it in.
        Me.glfNaturezaVigencia = New clsNaturezaVigencia
        ' This DAO keeps the caller's relationship type, and the forwarding members below act
        ' through it.
        Me.glfNaturezaReceitaSiopsDAO = New NaturezaReceitaSiopsDAO
        If glfNaturezaReceitaSiopsDAO.Inicializar(Me.glfDataVigencia, Me.glfTipoRelacionamento) Then
            Inicializar = True
        End If
    End Function

    ''' <summary>
    ''' Builds a fresh vigência service on each call, loads the mask in force into
    ''' glfNaturezaVigencia, and pads the value from supTiraMascara with zeros on the right. It then
    ''' applies the mask again.
    ''' </summary>
    Private Function ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim glfNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
        Dim wfsNatureza As String

        Call glfNaturezaVigenciaSRV.Inicializar(Me.glfDataVigencia, Me.glfOrigemNatureza)
        Call glfNaturezaVigenciaSRV.ObterMascaraVigente(Me.glfNaturezaVigencia, Torravo.enuTipoNatureza.Receita)
        wfsNatureza = SULibrary.modSULIB.supTiraMascara(parNatureza)
        ' Pads to the number of non-dot characters in the mask. For example, "12" under a mask
        ' with four such characters becomes "1200". Input that is already that long is left as it
        ' is, not cut.
        While Len(wfsNatureza) < Len(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            wfsNatureza = wfsNatureza & "0"
        End While
        wfsNatureza = SULibrary.modSULIB.supEditaMascara(wfsNatureza, glfNaturezaVigencia.Mascara)
        ObterNaturezaFormatada = wfsNatureza
    End Function

    ''' <summary>
    ''' Searches across all natures (enuTipoBusca.Todas). The last flag tells the DAO whether to
    ''' load the related natures too.
    ''' </summary>
    Private Function ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        ObterNaturezaPorCodigo = glfNaturezaReceitaSiopsDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro,
                                                                                   parBuscaNaturezasRelacionadas)
    End Function

    ''' <summary>
    ''' The DAO fills the caller's collection. The function returns the DAO's success flag, using
    ''' level Nivel1, while the analytic variant below uses Nivel2.
    ''' </summary>
    Private Function ObterTodasNaturezas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        If Not glfNaturezaReceitaSiopsDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Nivel1, parNaturezasReceita) Then
            ObterTodasNaturezas = False
        Else
            ObterTodasNaturezas = True
        End If
    End Function

    ''' <summary>
    ''' Uses its own DAO set to BaseOrigem with the same date, so the shared DAO keeps its
    ''' relationship type.
    ''' </summary>
    Private Function ObterTodasNaturezasBaseOrigem(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim wflNaturezaReceitaSiopsDAO As New NaturezaReceitaSiopsDAO
        If Not wflNaturezaReceitaSiopsDAO.Inicializar(Me.glfDataVigencia, enuTipoRelacionamento.BaseOrigem) Then
            ObterTodasNaturezasBaseOrigem = False
        Else
            If Not wflNaturezaReceitaSiopsDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Nivel1, parNaturezasReceita) Then
                ObterTodasNaturezasBaseOrigem = False
            Else
                ObterTodasNaturezasBaseOrigem = True
            End If
        End If
    End Function
    Private Function ObterTodasNaturezasAnaliticas(parNaturezasReceita As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        If Not glfNaturezaReceitaSiopsDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Nivel2, parNaturezasReceita) Then
            ObterTodasNaturezasAnaliticas = False
        Else
            ObterTodasNaturezasAnaliticas = True
        End If
    End Function

    ''' <summary>
    ''' Related and unrelated lookups both query at level Nivel2 and differ only in the search type
    ''' sent to the DAO.
    ''' </summary>
    Private Function ObterNaturezasRelacionadas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        If Not glfNaturezaReceitaSiopsDAO.ObterNaturezas(enuTipoBusca.Relacionada, enuNivelNatureza.Nivel2, parNaturezasReceita) Then
            ObterNaturezasRelacionadas = False
        Else
            ObterNaturezasRelacionadas = True
        End If
    End Function

    Private Function ObterNaturezasNaoRelacionadas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        If Not glfNaturezaReceitaSiopsDAO.ObterNaturezas(enuTipoBusca.NaoRelacionada, enuNivelNatureza.Nivel2, parNaturezasReceita) Then
            ObterNaturezasNaoRelacionadas = False
        Else
            ObterNaturezasNaoRelacionadas = True
        End If
    End Function

    ''' <summary>
    ''' Public so other code can get the SQL. ConsultaSQLTreeView wraps it with ordering off.
    ''' </summary>
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String
        Return glfNaturezaReceitaSiopsDAO.SQLObterTodasNaturezas(ordenarConsulta)
    End Function
    ''' <summary>
    ''' Like ObterNaturezaPorCodigo, but limited to related natures and always loading their
    ''' relationships.
    ''' </summary>
    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSiops, parMensagemErro As String) As Boolean
        ObterNaturezaRelacionadaPorCodigo = glfNaturezaReceitaSiopsDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionada, parNatureza, parMensagemErro,
                                                                                              True)
    End Function

    ''' <summary>
    ''' The unrelated counterpart of ObterNaturezaRelacionadaPorCodigo, also always loading
    ''' relationships.
    ''' </summary>
    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSiops, parMensagemErro As String) As Boolean
        ObterNaturezaNaoRelacionadaPorCodigo = glfNaturezaReceitaSiopsDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionada, parNatureza, parMensagemErro,
                                                                                                 True)
    End Function
    ''' <summary>
    ''' Returns True only when the DAO delete across all vigências succeeds. A False from the DAO
    ''' leaves the default False, and an exception is raised again through Err.
    ''' </summary>
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean
        Try
            If Not Me.glfNaturezaReceitaSiopsDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias Then
                Exit Function
            End If
            RemoverTodosRelacionamentosTodasVigencias = True
        Catch excecao As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSiopsServico", "Método não implementado.")
    End Function

    Private Function ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Err.Raise(911, "NaturezaReceitaSiopsServico", "Método não implementado.")
    End Function

    Private Function ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSiopsServico", "Método não implementado.")
    End Function

    Private Function ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSiopsServico", "Método não implementado.")
    End Function

    ''' <summary>
    ''' Two steps in a fixed order. First the desdobramento links are built from the base origin,
    ''' then the shared DAO generates relationships from the base origin. The second runs only if
    ''' the first returns True.
    ''' </summary>
    Private Function RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean,
                                                              ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Try
            If Not GerarRelacionamentoDesdobramentoBaseOrigem() Then
                RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If
            If Not glfNaturezaReceitaSiopsDAO.GerarRelacionamentoPelaBaseOrigem() Then
                RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If
            RelacionarAutomaticamenteNegocioESistema = True
        Catch excecao As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Deletes through the shared DAO, which carries the relationship type given to Inicializar. It
    ''' returns True only if that delete succeeds.
    ''' </summary>
    Private Function RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Try
            If Not Me.glfNaturezaReceitaSiopsDAO.ExcluirRelacionamentoComNaturezaSistema Then
                Exit Function
            End If
            RemoverTodosRelacionamentos = True
        Catch excecao As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function


    ''' <summary>
    ''' Same pattern as RemoverTodosRelacionamentos, but calls the DAO's base-origin delete.
    ''' </summary>
    Private Function RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Try
            If Not Me.glfNaturezaReceitaSiopsDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem Then
                Exit Function
            End If
            RemoverTodosRelacionamentosBaseOrigem = True
        Catch excecao As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        Return Me.glfNaturezaReceitaSiopsDAO.SQLObterTodasNaturezasAnaliticas
    End Function

    Private Function SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        Err.Raise(911, "NaturezaReceitaSiopsServico", "Método não implementado.")
    End Function
    Private Function ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        ExisteNaturezaRelacionada = Me.glfNaturezaReceitaSiopsDAO.ExisteNaturezaRelacionada()
    End Function
    ''' <summary>
    ''' Every call builds a new vigência service and queries the mask again. When
    ''' ObterMascaraVigente returns False, an error naming this method is raised.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String
        Dim wflNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV

        Call wflNaturezaVigenciaSRV.Inicializar(Me.glfDataVigencia, Me.glfOrigemNatureza)
        If wflNaturezaVigenciaSRV.ObterMascaraVigente(Me.glfNaturezaVigencia, Torravo.enuTipoNatureza.Receita) Then
            ObterNaturezaMascara = Me.glfNaturezaVigencia.Mascara
        Else
            Err.Raise(Err.Number, "NaturezaReceitaSiopsServico.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de receita do SIOPS.")
        End If
    End Function
    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        Return Me.glfNaturezaReceitaSiopsDAO.existeOcorrenciaCadastrada()
    End Function
    ''' <summary>
    ''' Rebuilds the shared dictionary from scratch. Each system nature related to a base-origin
    ''' SIOPS nature becomes a key. When two SIOPS natures relate to the same system id, the earlier
    ''' one in the collection is kept. For example, if A and B both list system id 40, then 40 maps
    ''' to A.
    ''' </summary>
    Private Sub subCriaDicionarioIdNaturezaSistema(parNaturezaNegocioCollection As Collection)
        Dim wflNaturezaNegocio As INaturezaNegocio
        Dim wflNaturezaSistema As INaturezaNegocio

        glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)

        For Each wflNaturezaNegocio In parNaturezaNegocioCollection
            For Each wflNaturezaSistema In wflNaturezaNegocio.NaturezasRelacionadas
                ' Trim turns the id into a string, which is converted back to the Integer key, so
                ' the check still matches on the numeric id.
                If Not glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(wflNaturezaSistema.Natureza.idNatureza)) Then
                    glfRelacionamentoBaseOrigemPorIdSistema.Add(wflNaturezaSistema.Natureza.idNatureza, wflNaturezaNegocio)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns Nothing when the id has no entry. The caller treats that as "nothing to link".
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(parIdNaturezaSistema As Integer) As INaturezaNegocio
        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(parIdNaturezaSistema)) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema(Trim(parIdNaturezaSistema))
        End If
    End Function

    ''' <summary>
    ''' Links unrelated system natures to base-origin SIOPS natures through the TCE-standard
    ''' hierarchy. It returns False as soon as any setup, load or write fails, and True after every
    ''' unrelated nature has been handled.
    ''' </summary>
    Public Function GerarRelacionamentoDesdobramentoBaseOrigem() As Boolean

        Dim wflNaturezasNegocio As New Collection
        Dim wflNaturezaNegocioCollection As New Collection
        Dim wflNaturezaSistemasNaoRelacionadas As New Collection
        Dim wflNaturezaReceitaSistemaSrv As New NaturezaReceitaSistemaSrv
        Dim wflNaturezaReceitaSiops As NaturezaReceitaSiops
        Dim wflNaturezaDAO As New NaturezaReceitaSiopsDAO

        ' This separate DAO, set to BaseOrigem, does the writes, so the shared DAO's relationship
        ' type is not touched.
        If Not wflNaturezaDAO.Inicializar(Me.glfDataVigencia, enuTipoRelacionamento.BaseOrigem) Then
            GerarRelacionamentoDesdobramentoBaseOrigem = False
            Exit Function
        End If

        If Not wflNaturezaReceitaSistemaSrv.Inicializar(Me.glfDataVigencia, enuOrigemNatureza.Siops,
                                                        enuTipoRelacionamento.BaseOrigem, False) Then
            GerarRelacionamentoDesdobramentoBaseOrigem = False
            Exit Function
        End If

        ' Obtem todas as naturezas não relacionadas do sistema
        If Not wflNaturezaReceitaSistemaSrv.ObterNaturezasNaoRelacionadas(wflNaturezaSistemasNaoRelacionadas) Then
            GerarRelacionamentoDesdobramentoBaseOrigem = False
            Exit Function
        End If
        If Not wflNaturezaReceitaSistemaSrv.ObterTodasNaturezas(wflNaturezasNegocio) Then
            GerarRelacionamentoDesdobramentoBaseOrigem = False
            Exit Function
        End If
        ' The natures are passed through the hierarchy update so that the NaturezaPai walk in the
        ' loop has parents to follow.
        wflNaturezasNegocio = Me.glfNaurezaServico.AtualizarHierarquiaNatureza(wflNaturezasNegocio)
        ' The base-origin SIOPS natures, with their related system natures, feed the id dictionary
        ' built next.
        If Not ObterTodasNaturezasBaseOrigem(wflNaturezaNegocioCollection) = True Then
            GerarRelacionamentoDesdobramentoBaseOrigem = False
            Exit Function
        End If

        'Cria dicionário idnaturezapai-idnaturezasistema-cnaturezanegocio relacao entre idNaturezaSistema e naturezanegocio
        Call subCriaDicionarioIdNaturezaSistema(wflNaturezaNegocioCollection)

        'Este laço gera relacionamento de desdobramentos entre Nat_Sist_Siops Nat_Neg_Siops.
        'Inicializa laço FOR EACH, percorrendo cada um dos itens da coleção naturezasSIAFI
        For Each wflNaturezaCorrente As NaturezaReceitaSistema In wflNaturezaSistemasNaoRelacionadas

            ' A system nature that is already TCE-standard gets no desdobramento link and is
            ' skipped.
            If wflNaturezaCorrente.Natureza.NaturezaPadraoTCE Then
                GoTo proximaSistema
            End If

            'Inicializa laço para encontrar a Natureza Padrão TCE dentre os pais
            Dim wflNatureza As Natureza = DirectCast(wflNaturezasNegocio(Trim(wflNaturezaCorrente.Natureza.idNatureza)), NaturezaReceitaSistema).Natureza.NaturezaPai
            ' Walks up the parents until the first TCE-standard ancestor is found or the root is
            ' passed.
            Do While wflNatureza IsNot Nothing

                ' A non-TCE ancestor is skipped and the walk moves on to its parent.
                If Not wflNatureza.NaturezaPadraoTCE Then
                    GoTo proximaNegocio
                End If

                'Insere relacionamento entre a SIAFI e o primeiro pai TCE encontrado
                wflNaturezaReceitaSiops = Me.funObterNaturezaBaseOrigem(wflNatureza.idNatureza)
                If wflNaturezaReceitaSiops Is Nothing OrElse wflNaturezaDAO.GravarRelacionamentoComNaturezaSistema(wflNaturezaReceitaSiops, wflNaturezaCorrente) Then
                    Exit Do
                Else
                    GerarRelacionamentoDesdobramentoBaseOrigem = False
                    Exit Function

                End If
proximaNegocio:
                wflNatureza = wflNatureza.NaturezaPai
            Loop
proximaSistema:
        Next wflNaturezaCorrente

        ' Reached only when no write failed.
        GerarRelacionamentoDesdobramentoBaseOrigem = True
    End Function

    ''' <summary>
    ''' Builds the SQL for moved-but-unrelated natures with a DAO set to the start date and the
    ''' Usuario type. It loads the result from the movement database into a container and throws
    ''' with Err.Description if the load fails.
    ''' </summary>
    Public Function RetornaListaNaturezasNaoRelacionada(parDataInicio As Date, parDataFinal As Date, parCdUg As Short) As SULibrary.clsContainer
        Dim wflNaturezaReceitaSiopsDAO As New NaturezaReceitaSiopsDAO
        Dim wflContainer = New SULibrary.clsContainer
        Dim wflComandoSQL As String

        Call wflNaturezaReceitaSiopsDAO.Inicializar(parDataInicio, enuTipoRelacionamento.Usuario)
        wflComandoSQL = wflNaturezaReceitaSiopsDAO.obterSQLNaturezaMovimentadaNaoRelacionada(parDataInicio, parDataFinal, parCdUg)
        If Not wflContainer.LoadFromSQL(wflComandoSQL, modConstantesGerais.glbDatabaseMvtoODBC, 128, False) Then
            Throw New Exception(Err.Description)
        End If
        Return wflContainer
    End Function

    ''' <summary>
    ''' Works on January 1 of the vigência year. When the nature type is "S" or the nature is
    ''' inactive, it deletes the Usuario relationship and closes the last base-origin vigência.
    ''' Otherwise it reopens that vigência.
    ''' </summary>
    Public Sub TrataRelacionamento(parIdNatureza As Integer, parIdNaturezaPai As Integer, parTipoNatureza As String, parAtivo As Boolean)

        Dim wflNaturezaReceitaSiopsDAO As New NaturezaReceitaSiopsDAO
        Dim wflNatureza As New Natureza

        If parTipoNatureza = "S" Or parAtivo = False Then
            Call wflNaturezaReceitaSiopsDAO.Inicializar(New Date(Year(Me.glfDataVigencia), 1, 1), enuTipoRelacionamento.Usuario)
            Call wflNaturezaReceitaSiopsDAO.ExcluirRelacionamentoComNaturezaSistema(parIdNatureza)
            ' Calling Inicializar again on the same DAO switches it from Usuario to BaseOrigem
            ' before the vigência is closed.
            Call wflNaturezaReceitaSiopsDAO.Inicializar(New Date(Year(Me.glfDataVigencia), 1, 1), enuTipoRelacionamento.BaseOrigem)
            Call wflNaturezaReceitaSiopsDAO.FechaUltimaVigenciaRelacionamento(parIdNatureza, parIdNaturezaPai)
        Else
            Call wflNaturezaReceitaSiopsDAO.Inicializar(New Date(Year(Me.glfDataVigencia), 1, 1), enuTipoRelacionamento.BaseOrigem)
            Call wflNaturezaReceitaSiopsDAO.AbreUltimaVigenciaRelacionamento(parIdNatureza, parIdNaturezaPai)
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the shared DAO, which works with the date and relationship type given to
    ''' Inicializar.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        Return Me.glfNaturezaReceitaSiopsDAO.FinalizaVigenciaExercicioAnterior()
    End Function

End Class
