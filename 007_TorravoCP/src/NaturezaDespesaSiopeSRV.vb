' Serves SIOPE expense natures for one validity period. Inicializar records the date, derives the
' bimester end date and builds the NaturezaDespesaSiopeDAO that most members forward to. Public
' wrappers cast Me to INaturezaNegocioServico and call the private explicit implementations, which
' choose the DAO search type (all, related, not related) and level (all or analytic). Automatic
' linking loads system natures through NaturezaDespesaSistemaSRV, matches them to analytic SIOPE
' natures by code prefix, and writes each pair through the DAO. For IConsultaHelper it supplies a
' title, a description column, the vigent mask and tree-view SQL built on the DAO query.
Imports SULibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Classe de implementação do serviço relacionado à natureza de despesa do SIOPE
''' </summary>
''' <remarks></remarks>
Public Class NaturezaDespesaSiopeSRV
    Implements INaturezaNegocioServico
    Implements IConsultaHelper

    'Definição dos atributos das propriedades
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Filled by clsNaturezaVigenciaSRV.ObterMascaraVigente each time a code is formatted or the
    ''' Mascara property is read, so its Mascara holds the result of the latest call.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    ''' <summary>
    ''' Created only in Inicializar; the forwarding methods dereference it, so calling them before
    ''' Inicializar fails with a null reference.
    ''' </summary>
    Private glfNaturezaDespesaSiopeDAO As NaturezaDespesaSiopeDAO
    ''' <summary>
    ''' Inicializar sets this to Siope whatever origin the caller passes; it feeds
    ''' clsNaturezaVigenciaSRV and NaturezaDespesaSistemaSRV.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' End of the date window handed to every DAO this class creates.
    ''' </summary>
    Private glfDataVigenciaFim As Date
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    ''' <summary>
    ''' Relationship type given to the main DAO and to the system-nature service during automatic
    ''' linking.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento

    Public ReadOnly Property DataVigencia As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    Public Function ObterTodasNaturezas(parNaturezasDespesa As Collection) As Boolean
        ' The explicit interface implementations in this class are Private, so each public wrapper
        ' reaches them by casting Me to INaturezaNegocioServico.
        ObterTodasNaturezas = DirectCast(Me, INaturezaNegocioServico).ObterTodasNaturezas(parNaturezasDespesa)
    End Function


    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Public Function ObterTodasNaturezasBaseOrigem(parNaturezasDespesa As Collection) As Boolean
        ' The implementation uses a separate DAO set to the base-origin relationship type, leaving
        ' the main DAO and glfTipoRelacionamento untouched.
        ObterTodasNaturezasBaseOrigem = DirectCast(Me, INaturezaNegocioServico).ObterTodasNaturezasBaseOrigem(parNaturezasDespesa)
    End Function

    Public Function ObterTodasNaturezasAnaliticas(parNaturezasDespesa As Collection, Optional ByRef parMensagemErro As String = "") As Boolean
        ' The message is passed by reference along the chain down to the DAO call.
        ObterTodasNaturezasAnaliticas = DirectCast(Me, INaturezaNegocioServico).ObterTodasNaturezasAnaliticas(parNaturezasDespesa, parMensagemErro)
    End Function

    Public Function ObterNaturezasRelacionadas(parNaturezasDespesa As Collection) As Boolean
        ObterNaturezasRelacionadas = DirectCast(Me, INaturezaNegocioServico).ObterNaturezasRelacionadas(parNaturezasDespesa)
    End Function

    Public Function ObterNaturezasNaoRelacionadas(parNaturezasDespesa As Collection) As Boolean
        ObterNaturezasNaoRelacionadas = DirectCast(Me, INaturezaNegocioServico).ObterNaturezasNaoRelacionadas(parNaturezasDespesa)
    End Function


    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String
        ' Returns the DAO's query text; ObterConsultaSQLTreeView passes False because it orders
        ' the outer query itself.
        Return glfNaturezaDespesaSiopeDAO.SQLObterTodasNaturezas(ordenarConsulta)
    End Function

    Public Function SQLObterTodasNaturezasAnaliticas() As String
        SQLObterTodasNaturezasAnaliticas = DirectCast(Me, INaturezaNegocioServico).SQLObterTodasNaturezasAnaliticas()
    End Function


    Public Function GravarRelacionamentoComNaturezaSistema(parNaturezaDespesaSiope As NaturezaDespesaSiope, parNaturezaDespesaSistema As NaturezaDespesaSistema) As Boolean
        GravarRelacionamentoComNaturezaSistema = DirectCast(Me, INaturezaNegocioServico).GravarRelacionamentoComNaturezaSistema(parNaturezaDespesaSiope, parNaturezaDespesaSistema)
    End Function

    ''' <summary>
    ''' Deletes links for all validity periods, unlike RemoverTodosRelacionamentos, which calls
    ''' ExcluirRelacionamentoComNaturezaSistema instead.
    ''' </summary>
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean

        Try
            If Not glfNaturezaDespesaSiopeDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() Then
                Exit Function
            End If

            RemoverTodosRelacionamentosTodasVigencias = True
        Catch ex As Exception
            ' Inside a Catch, VB fills the Err object from the exception, so this raises a new
            ' error with its number, source and description; the original exception object and
            ' stack trace are not carried along.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function


    Public Function RemoverTodosRelacionamentos() As Boolean
        RemoverTodosRelacionamentos = DirectCast(Me, INaturezaNegocioServico).RemoverTodosRelacionamentos()
    End Function

    Public Function RelacionarAutomaticamenteDespesaSiopeESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean
        RelacionarAutomaticamenteDespesaSiopeESistema = DirectCast(Me, INaturezaNegocioServico).RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto, parAtualizaProgresso, parReplicaExercicioAnterior)
    End Function


    ''' <summary>
    ''' parMensagemErro is taken by value, so text the lookup writes into it does not return to the
    ''' caller; parNatureza is ByRef, so a nature assigned by the lookup replaces the caller's
    ''' variable.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As NaturezaDespesaSiope, parMensagemErro As String) As Boolean
        ObterNaturezaPorCodigo = DirectCast(Me, INaturezaNegocioServico).ObterNaturezaPorCodigo(parCodigoNatureza, parNatureza, parMensagemErro)
    End Function

    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSiope, parMensagemErro As String) As Boolean
        ' Restricts the lookup to SIOPE natures that already have links and always asks for their
        ' related natures.
        ObterNaturezaRelacionadaPorCodigo = glfNaturezaDespesaSiopeDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionada, parNatureza, parMensagemErro, True)
    End Function

    Private Function ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, ByRef parListaNatureza As List(Of INaturezaNegocio), ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaEFilhasPorCodigo
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaDespesaSiope, parMensagemErro As String) As Boolean
        ' Same lookup restricted to natures without links.
        ObterNaturezaNaoRelacionadaPorCodigo = glfNaturezaDespesaSiopeDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionada, parNatureza, parMensagemErro, True)
    End Function

    Public Function ObterNaturezaFormatada(parNatureza As String) As String
        ObterNaturezaFormatada = DirectCast(Me, INaturezaNegocioServico).ObterNaturezaFormatada(parNatureza)
    End Function

    Private Function ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Private Function ObterNaturezasAlteradasPeloUsuario(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function


    'Métodos relacionados à interface INaturezaNegocioServico

    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema
        ' DirectCast requires a NaturezaDespesaSiope and a NaturezaDespesaSistema; any other
        ' INaturezaNegocio implementation throws InvalidCastException before the DAO is reached.
        INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema = glfNaturezaDespesaSiopeDAO.GravarRelacionamentoComNaturezaSistema(DirectCast(parNaturezaNegocio, NaturezaDespesaSiope), DirectCast(parNaturezaSistema, NaturezaDespesaSistema))
    End Function

    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar

        Try
            glfDataVigencia = parDataVigencia
            glfOrigemNatureza = enuOrigemNatureza.Siope
            ' The window ends on the day ObterUltimoDiaBimestreAno gives for the bimester
            ' ObterBimestreMes assigns to the start month, in the start year.
            glfDataVigenciaFim = ObterUltimoDiaBimestreAno(ObterBimestreMes(glfDataVigencia.Month), CShort(glfDataVigencia.Year))
            glfTipoRelacionamento = parTipoRelacionamento

            ' New objects on every call, so initialising again discards the previous DAO and mask
            ' state.
            glfNaturezaVigencia = New clsNaturezaVigencia
            glfNaturezaDespesaSiopeDAO = New NaturezaDespesaSiopeDAO

            ' A failed DAO initialisation leaves the result False without raising.
            If Not glfNaturezaDespesaSiopeDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, glfTipoRelacionamento, False) Then
                Exit Function
            End If

            Inicializar = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Builds a complete masked code from a partial one: loads the vigent mask, strips the input's
    ''' mask, right-pads with zeros to the mask's non-dot length and applies the mask again.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim lsvRetorno As String
        Dim lclNaturezaSRV As New clsNaturezaVigenciaSRV
        Dim lintReferencia As Short

        ' A new clsNaturezaVigenciaSRV per call refills glfNaturezaVigencia, so the mask follows
        ' the current date and origin.
        Call lclNaturezaSRV.Inicializar(glfDataVigencia, glfOrigemNatureza)

        Call lclNaturezaSRV.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa)

        lsvRetorno = supTiraMascara(parNatureza, lintReferencia)

        ' Pads to the count of mask characters that are not dots; with four such characters a
        ' stripped "31" becomes "3100". Input already that long or longer is left as it is, not
        ' cut.
        While Len6(lsvRetorno) < Len6(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            lsvRetorno = lsvRetorno & "0"
        End While

        lsvRetorno = supEditaMascara(lsvRetorno, glfNaturezaVigencia.Mascara)

        INaturezaNegocioServico_ObterNaturezaFormatada = lsvRetorno
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        ' Searches regardless of link status; parBuscaNaturezasRelacionadas defaults to True, so
        ' related natures are requested unless the caller says otherwise.
        INaturezaNegocioServico_ObterNaturezaPorCodigo = glfNaturezaDespesaSiopeDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        ' Only analytic natures with no link to a system nature.
        INaturezaNegocioServico_ObterNaturezasNaoRelacionadas = glfNaturezaDespesaSiopeDAO.ObterNaturezas(enuTipoBusca.NaoRelacionada, enuNivelNatureza.Analitica, parNaturezas, "")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        ' Only analytic natures that already have a link.
        INaturezaNegocioServico_ObterNaturezasRelacionadas = glfNaturezaDespesaSiopeDAO.ObterNaturezas(enuTipoBusca.Relacionada, enuNivelNatureza.Analitica, parNaturezas, "")
    End Function

    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        ' Every level and every link status; the result mirrors the DAO's Boolean.
        If Not glfNaturezaDespesaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todas, parNaturezas, "") Then
            INaturezaNegocioServico_ObterTodasNaturezas = False
        Else
            INaturezaNegocioServico_ObterTodasNaturezas = True
        End If
    End Function

    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim lsiDAO As NaturezaDespesaSiopeDAO
        ' A local DAO for the base-origin relationship type that shares this service's date
        ' window.
        lsiDAO = New NaturezaDespesaSiopeDAO
        If Not lsiDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem, False) Then
            INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = False
        Else
            If Not lsiDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Todas, parNaturezas, "") Then
                INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = False
            Else
                INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = True
            End If
        End If
    End Function

    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezas As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        ' Stays False when the DAO reports failure; parMensagemErro carries whatever the DAO set.
        If glfNaturezaDespesaSiopeDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analitica, parNaturezas, parMensagemErro) Then
            INaturezaNegocioServico_ObterTodasNaturezasAnaliticas = True
        End If
    End Function

    ''' <summary>
    ''' Links each analytic SIOPE nature to every system nature whose unmasked code starts with the
    ''' SIOPE code minus its first character, writing each pair and adding it to the SIOPE object's
    ''' NaturezasRelacionadas. Existing links are not removed first. Any runtime error jumps to
    ''' TRAVA_ERRO and is raised again.
    ''' </summary>
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Dim lintSlash As Short
        Dim lsvLike As String = ""
        Dim loiNatSistema As NaturezaDespesaSistema
        Dim loiNatSiope As NaturezaDespesaSiope
        Dim locNaturezasDespesaSiope As New Collection
        Dim locNaturezasDespesaSistema As New Collection

        On Error GoTo TRAVA_ERRO

        Dim lclNatureza As New NaturezaDespesaSistemaSRV
        ' The system service gets the same date, origin and relationship type; if it fails to
        ' initialise, the function returns False without raising.
        If Not lclNatureza.Inicializar(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento, False) Then
            Exit Function
        End If

        If Not lclNatureza.ObterTodasNaturezas(locNaturezasDespesaSistema) Then

            GoTo TRAVA_ERRO

        Else

            If Not ObterTodasNaturezasAnaliticas(locNaturezasDespesaSiope) Then

                GoTo TRAVA_ERRO

            Else

                ' Starts at 1 so the last outer item reports 100 percent.
                Dim lintContador As Integer = 1
                'Propriedade de normalização de progresso
                Dim lintProgressoNormalizado As Short

                ' Progress is counter / count * 100 stored in a Short, so it rounds: with three
                ' SIOPE natures the steps are 33, 67 and 100. An empty collection skips the loop
                ' and the division, and the function returns True.
                For Each loiNatSiope In locNaturezasDespesaSiope

                    'Calcula o progresso
                    lintProgressoNormalizado = lintContador / locNaturezasDespesaSiope.Count * 100

                    For Each loiNatSistema In locNaturezasDespesaSistema

                        ' Pattern is the SIOPE code without right-hand zeros, unmasked, with its
                        ' first character dropped, plus the Like wildcard; an unmasked "3319"
                        ' gives "319*".
                        lsvLike = Mid(supTiraMascara(loiNatSiope.Natureza.CodigoNaturezaSemZerosNaDireita, lintSlash), 2) & "*"

                        ' Like with a trailing * is a prefix test, so the system code "31901100"
                        ' matches "319*"; one system nature can match several SIOPE natures, and
                        ' each pair is written.
                        If supTiraMascara(loiNatSistema.Natureza.CodigoNatureza, lintSlash) Like lsvLike Then
                            If Not GravarRelacionamentoComNaturezaSistema(loiNatSiope, loiNatSistema) Then
                                GoTo TRAVA_ERRO
                            End If

                            'Altera o objeto com as naturezas relacionadas
                            loiNatSiope.NaturezasRelacionadas.Add(loiNatSistema)

                        End If

                        ' Reports after every inner comparison with the outer item's percentage,
                        ' so parAtualizaProgresso must not be Nothing.
                        Call parAtualizaProgresso.AtualizarProgresso("", lintProgressoNormalizado)
                    Next

                    Call parAtualizaProgresso.AtualizarProgresso("", lintProgressoNormalizado)
                    lintContador = lintContador + 1
                Next

                ' Reached only when every pair was processed without a jump to TRAVA_ERRO.
                INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = True
            End If
        End If

        Exit Function

TRAVA_ERRO:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos

        Try
            ' Uses the DAO's delete without the all-periods variant that
            ' RemoverTodosRelacionamentosTodasVigencias calls.
            If Not glfNaturezaDespesaSiopeDAO.ExcluirRelacionamentoComNaturezaSistema() Then
                Exit Function
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentos = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem

        Try
            ' Uses the main DAO, initialised with glfTipoRelacionamento, not the base-origin type
            ' that ObterTodasNaturezasBaseOrigem sets up.
            If Not glfNaturezaDespesaSiopeDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
                Exit Function
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas = glfNaturezaDespesaSiopeDAO.SQLObterTodasNaturezasAnaliticas()
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function


    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function


    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        ExisteOcorrenciaCadastrada = glfNaturezaDespesaSiopeDAO.existeOcorrenciaCadastrada()
    End Function

    ''' <summary>
    ''' Returns the vigent mask, refilling glfNaturezaVigencia; raises an error with its own source
    ''' and message when the mask cannot be obtained.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String

        Dim lclNatureza As New clsNaturezaVigenciaSRV

        Call lclNatureza.Inicializar(glfDataVigencia, glfOrigemNatureza)
        If Not lclNatureza.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Despesa) Then
            Err.Raise(Err.Number, _
                  "NaturezaDespesaSiopeSRV.ObterNaturezaMascara", _
                  "Não foi possível obter a máscara da natureza de despesa do SIOPE.")
        Else
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
        End If

    End Function


    'Métodos relacionados à interface IConsultaHelper

    Private ReadOnly Property CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            ' Must name a column returned by ObterConsultaSQLTreeView, which selects DESCRICAO.
            CampoDescricao = "DESCRICAO"
        End Get
    End Property


    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            ' Each read queries the mask again through ObterNaturezaMascara.
            Mascara = ObterNaturezaMascara()
        End Get
    End Property

    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior
        FinalizaVigenciaExercicioAnterior = glfNaturezaDespesaSiopeDAO.FinalizaVigenciaExercicioAnterior()
    End Function

    ''' <summary>
    ''' Wraps the unordered DAO query as subquery A and adds the columns the tree view reads: CODIGO
    ''' twice, once as NIVEL, and a constant 'N' as SELECIONADO.
    ''' </summary>
    Private Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        Dim lsvSQL As String

        lsvSQL = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        lsvSQL = lsvSQL + " FROM ("
        lsvSQL = lsvSQL + SQLObterTodasNaturezas(False)
        lsvSQL = lsvSQL + "      ) A"

        ' With a positive parId only natures linked as children of that id through
        ' NATUREZA_HIERARQUIA come back; 15 adds "... AND B.ID_NATUREZA_PAI = 15". Zero or a
        ' negative id returns all natures.
        If parId > 0 Then
            lsvSQL = lsvSQL + String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If

        lsvSQL = lsvSQL + " ORDER BY CODIGO"

        ObterConsultaSQLTreeView = lsvSQL
    End Function


    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Titulo = "Naturezas de Despesas do SIOPE"
        End Get
    End Property

    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaNegocioServico.RemoverTodasNaturezas
        Err.Raise(911, "NaturezaDespesaSiopeSRV", "Método não implementado.")
    End Function
End Class
