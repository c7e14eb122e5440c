' Serves expense natures for a validity period by handing each query to a
' NaturezaDespesaSistemaDAO built from the state stored in Inicializar. Inicializar must run
' first, because it stores the date, origin, relationship type and restos-a-pagar flag, derives
' the period end date and creates the shared DAO. Most lookups confirm initialization through
' funConstrutorFoiChamado. They then pass a fixed enuTipoBusca (Todas, Relacionadas,
' NaoRelacionadas or AlteradoPeloUsuario) to the DAO and return False when the DAO reports
' failure. The BaseOrigem lookups and the two single-expense checks instead build a fresh DAO on
' each call from the same stored fields. Public wrappers expose the privately implemented
' INaturezaNegocioServico members with concrete parameter types.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class NaturezaDespesaSistemaSRV
    Implements INaturezaNegocioServico

    ''' <summary>
    ''' Start of the validity period. It keeps DateTime's default (year 1) until Inicializar runs,
    ''' and funConstrutorFoiChamado relies on that as its not-initialized signal.
    ''' </summary>
    Private glfDataVigencia As DateTime
    ''' <summary>
    ''' Last day of the bimester that contains glfDataVigencia. Inicializar computes it, and every
    ''' DAO this class creates receives it.
    ''' </summary>
    Private glfDataVigenciaFim As DateTime
    ''' <summary>
    ''' DAO shared by the initialization-checked methods and by the SQL helpers. It stays Nothing
    ''' until Inicializar reaches its constructor.
    ''' </summary>
    Private glfNaturezaDespSistemaDAO As NaturezaDespesaSistemaDAO
    Private glfOrigemNatureza As enuOrigemNatureza
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Only the shared DAO receives this flag; the per-call DAOs use the four-argument constructor
    ''' and never see it.
    ''' </summary>
    Private glfOrigemRestosPagar As Boolean = False

    ''' <summary>
    ''' Returns False without touching the DAO when Inicializar has not run; otherwise the DAO's
    ''' result is returned as is.
    ''' </summary>
    Private Function INaturezaNegocioServico_ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ExcluirRelacionamento = False
            Exit Function
        End If

        INaturezaNegocioServico_ExcluirRelacionamento = glfNaturezaDespSistemaDAO.ExcluirRelacionamento(parNaturezas)
    End Function

    ''' <summary>
    ''' Must be called before any other member. Order matters: glfDataVigenciaFim is derived from
    ''' the already stored glfDataVigencia, and the DAO is constructed last from all stored values.
    ''' Any exception is forwarded to TratamentoExcecoes and reported as False instead of
    ''' propagating to the caller.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As DateTime, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar
        Try
            glfDataVigencia = parDataVigencia
            glfOrigemNatureza = parOrigemNatureza
            glfTipoRelacionamento = parTipoRelacionamento
            glfOrigemRestosPagar = parOrigemRestosPagar
            ' The month is mapped to its bimester, and that bimester's last day in the same year
            ' becomes the end date, so the DAO receives both the given date and the close of its
            ' bimester.
            glfDataVigenciaFim = ObterUltimoDiaBimestreAno(ObterBimestreMes(glfDataVigencia.Month), CShort(glfDataVigencia.Year))
            glfNaturezaDespSistemaDAO = New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento, glfOrigemRestosPagar)

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Brings a code to the full expense mask. The text returned by supTiraMascara is right-padded
    ''' with "0" until its Len6 equals the count of non-dot characters in glbMascaraDespesa, and
    ''' supEditaMascara then applies the mask. For example, with eight non-dot mask characters and a
    ''' four-character value, four zeros are appended before masking. A value already that long gets
    ''' no padding. No initialization check is made here.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim lvTamanhoMascara As Short
        Dim lvNaturezaFormatada As String = supTiraMascara(parNatureza, lvTamanhoMascara)

        While Len6(lvNaturezaFormatada) < Len6(Replace(glbMascaraDespesa, ".", ""))
            lvNaturezaFormatada = lvNaturezaFormatada & "0"
        End While

        lvNaturezaFormatada = supEditaMascara(lvNaturezaFormatada, glbMascaraDespesa)

        Return lvNaturezaFormatada
    End Function

    ''' <summary>
    ''' Looks up one nature by code through the shared DAO, always with enuTipoBusca.Todas. The
    ''' found object comes back through the ByRef parNatureza.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezaPorCodigo = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza) Then
            INaturezaNegocioServico_ObterNaturezaPorCodigo = False
            Exit Function
        End If
        INaturezaNegocioServico_ObterNaturezaPorCodigo = True

    End Function

    ''' <summary>
    ''' Fills the caller's collection with every child of the given parent (enuTipoBusca.Todas)
    ''' through the shared DAO.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.Todas, parNaturezasFilhas) Then
            INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai = True
    End Function

    ''' <summary>
    ''' Queries children through a new DAO built with enuTipoRelacionamento.BaseOrigem instead of
    ''' the stored relationship type. Nothing here calls funConstrutorFoiChamado, so the result
    ''' depends on Inicializar having already set the date and origin fields.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Dim lvNaturezaDespesaBaseOrigemDAO As New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem)

        If Not lvNaturezaDespesaBaseOrigemDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.Todas, parNaturezasFilhas) Then
            INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem = True
    End Function

    ''' <summary>
    ''' All natures for the stored relationship type, with no filter beyond enuTipoBusca.Todas.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterTodasNaturezas = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, parNaturezas) Then
            INaturezaNegocioServico_ObterTodasNaturezas = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterTodasNaturezas = True
    End Function


    ''' <summary>
    ''' Builds an id-keyed dictionary from the BaseOrigem list, not from the shared DAO. Entries
    ''' already in parNaturezas are kept and the dictionary is not cleared, so the first item seen
    ''' for an id wins and later duplicates are skipped. If the BaseOrigem query fails, the
    ''' dictionary is left unchanged and False is returned.
    ''' </summary>
    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        Dim lvColecaoNaturezas As New Collection
        Dim lvNatureza As Object

        If Not INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(lvColecaoNaturezas) Then
            ObterDicionarioTodasNaturezas = False
            Exit Function
        End If

        ' Items are typed Object, so Natureza.idNatureza is resolved by late binding at run time.
        ' An item lacking that member raises an exception at this point.
        For Each lvNatureza In lvColecaoNaturezas
            If Not parNaturezas.ContainsKey(lvNatureza.Natureza.idNatureza) Then
                parNaturezas.Add(lvNatureza.Natureza.idNatureza, lvNatureza)
            End If
        Next

        ObterDicionarioTodasNaturezas = True
    End Function

    ''' <summary>
    ''' Same BaseOrigem DAO construction as the children lookup, asking for every nature.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem
        Dim lvNaturezaDespesaBaseOrigemDAO As New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem)

        If Not lvNaturezaDespesaBaseOrigemDAO.ObterNaturezas(enuTipoBusca.Todas, parNaturezas) Then
            INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem = True
    End Function

    ''' <summary>
    ''' Children of the parent restricted to enuTipoBusca.Relacionadas.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.Relacionadas, parNaturezasFilhas) Then
            INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai = True
    End Function

    ''' <summary>
    ''' All natures restricted to enuTipoBusca.Relacionadas.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasRelacionadas = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezas(enuTipoBusca.Relacionadas, parNaturezas) Then
            INaturezaNegocioServico_ObterNaturezasRelacionadas = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasRelacionadas = True
    End Function

    ''' <summary>
    ''' Natures selected by the DAO under enuTipoBusca.AlteradoPeloUsuario.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezas(enuTipoBusca.AlteradoPeloUsuario, parNaturezas) Then
            INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario = True
    End Function

    ''' <summary>
    ''' Children of the parent selected under enuTipoBusca.AlteradoPeloUsuario.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.AlteradoPeloUsuario, parNaturezasFilhas) Then
            INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai = True
    End Function

    ''' <summary>
    ''' Children of the parent restricted to enuTipoBusca.NaoRelacionadas.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, enuTipoBusca.NaoRelacionadas, parNaturezasFilhas) Then
            INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai = True
    End Function

    ''' <summary>
    ''' All natures restricted to enuTipoBusca.NaoRelacionadas.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        If Not funConstrutorFoiChamado() Then
            INaturezaNegocioServico_ObterNaturezasNaoRelacionadas = False
            Exit Function
        End If

        If Not glfNaturezaDespSistemaDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, parNaturezas) Then
            INaturezaNegocioServico_ObterNaturezasNaoRelacionadas = False
            Exit Function
        End If

        INaturezaNegocioServico_ObterNaturezasNaoRelacionadas = True
    End Function

    ''' <summary>
    ''' Returns the DAO's SQL text without running it. The DAO is used directly without
    ''' funConstrutorFoiChamado, so Inicializar must already have run.
    ''' </summary>
    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        Return glfNaturezaDespSistemaDAO.SQLObterNaturezasVinculadas(enuTipoBusca.Todas)
    End Function

    ''' <summary>
    ''' Same SQL as the unordered version, with a fixed ORDER BY on cdNaturezaDespesa appended.
    ''' </summary>
    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        Return glfNaturezaDespSistemaDAO.SQLObterNaturezasVinculadas(enuTipoBusca.Todas) & " ORDER BY cdNaturezaDespesa "
    End Function

    ''' <summary>
    ''' Answer comes straight from the shared DAO, again without an initialization check.
    ''' </summary>
    Private Function INaturezaNegocioServico_existeNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        Return glfNaturezaDespSistemaDAO.existeNaturezaRelacionada()
    End Function

    ''' <summary>
    ''' The public wrappers below forward to the private interface implementations, so callers
    ''' holding the concrete type get the same checks and results.
    ''' </summary>
    Public Function ObterNaturezasNaoRelacionadas(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezasDespesa)
    End Function

    Public Function ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    Public Function ObterNaturezasRelacionadas(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezasDespesa)
    End Function

    Public Function ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    Public Function ObterTodasNaturezas(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasDespesa)
    End Function

    Public Function ObterTodasNaturezasBaseOrigem(parNaturezasDespesa As Collection) As Boolean
        Return INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasDespesa)
    End Function

    Public Function ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    Public Function ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, parNaturezasFilhas As Collection) As Boolean
        Return INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai, parNaturezasFilhas)
    End Function

    ''' <summary>
    ''' Treats any glfDataVigencia on or before 1 Jan 1900 as uninitialized. Err.Raise throws inside
    ''' the Try, so error 9989 is caught locally, forwarded to TratamentoExcecoes and turned into
    ''' False. Callers then return False (or Nothing) themselves.
    ''' </summary>
    Private Function funConstrutorFoiChamado() As Boolean
        Try
            If glfDataVigencia <= #1/1/1900# Then
                Err.Raise(9989, "NaturezaReceitaSistemaServico", "O método Inicializar() não foi chamado")
            End If

            funConstrutorFoiChamado = True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funConstrutorFoiChamado = False

        End Try
    End Function

    ''' <summary>
    ''' The NaturezaDespesaSistema variable is passed to a ByRef INaturezaNegocio parameter, so VB
    ''' copies the found object back, converting it to NaturezaDespesaSistema when the call returns.
    ''' The error-message argument is a local that is discarded.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByRef parNaturezaDespesa As NaturezaDespesaSistema) As Boolean
        Dim lvMensagemErroRelacionadas As String = ""
        Return INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza, parNaturezaDespesa, lvMensagemErroRelacionadas)
    End Function

    Public Function ExcluirRelacionamento(parNaturezasDespesa As NaturezaDespesaSistema) As Boolean
        Return INaturezaNegocioServico_ExcluirRelacionamento(parNaturezasDespesa)
    End Function

    Public Function ObterNaturezaFormatada(parNatureza As String) As String
        Return INaturezaNegocioServico_ObterNaturezaFormatada(parNatureza)
    End Function

    ''' <summary>
    ''' Returns Nothing when Inicializar has not run. Otherwise each value of the DAO's
    ''' VB6Dictionary is copied into a Collection in the dictionary's enumeration order, and that
    ''' Collection is converted to a typed list. Exceptions are re-raised with the current Err
    ''' number, source and description.
    ''' </summary>
    Public Function ObterNaturezasRelacionadasComSiopePorHierarquia() As List(Of NaturezaDespesaSistema)
        Try
            If Not funConstrutorFoiChamado() Then
                ObterNaturezasRelacionadasComSiopePorHierarquia = Nothing

                Exit Function
            End If

            Dim lvColecao As New Collection
            Dim lvDicionario As VB6Dictionary

            lvDicionario = glfNaturezaDespSistemaDAO.ObterNaturezasRelacionadasComSiopePorHierarquia()
            ' Each enumerated element serves as the key used to fetch its stored value.
            For Each lvChave In lvDicionario
                lvColecao.Add(lvDicionario.Item(lvChave))
            Next
            ObterNaturezasRelacionadasComSiopePorHierarquia = lvColecao.ToList(Of NaturezaDespesaSistema)()
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Adds ORDER BY only for a non-empty argument, inserting the field text exactly as given. An
    ''' empty argument returns the unsorted SQL.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas(Optional parCampoOrdenacao As String = "") As String
        Dim lvSQLNaturezas As String

        lvSQLNaturezas = glfNaturezaDespSistemaDAO.SQLObterNaturezasVinculadas(enuTipoBusca.Todas)

        If parCampoOrdenacao <> "" Then
            lvSQLNaturezas = lvSQLNaturezas & " ORDER BY " & parCampoOrdenacao
        End If

        SQLObterTodasNaturezasAnaliticas = lvSQLNaturezas
    End Function

    ''' <summary>
    ''' Passes the DAO's WHERE fragment text through unchanged.
    ''' </summary>
    Public Function ObterWhereSomenteNaturezasVinculadasCadastro() As String
        Return glfNaturezaDespSistemaDAO.ObterWhereSomenteNaturezasVinculadasCadastro
    End Function

    Public Function existeNaturezaRelacionada() As Boolean
        Return INaturezaNegocioServico_existeNaturezaRelacionada()
    End Function

    ''' <summary>
    ''' Builds a fresh DAO from the stored fields with the stored relationship type, skips the
    ''' initialization check and returns the DAO's answer directly.
    ''' </summary>
    Public Function ultimaDespesaVinculada(parCdDespesa As Integer, parIDNaturezaDespesa As Integer) As Boolean
        Dim lvNaturezaDespSistemaDAO As New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento)
        Return lvNaturezaDespSistemaDAO.ultimaDespesaVinculada(parCdDespesa, parIDNaturezaDespesa)
    End Function

    ''' <summary>
    ''' Same per-call DAO pattern as ultimaDespesaVinculada, keyed only by the expense code.
    ''' </summary>
    Public Function naturezaDespesaRelacionada(parCdDespesa As Integer) As Boolean
        Dim lvNaturezaDespSistemaDAO As New NaturezaDespesaSistemaDAO(glfDataVigencia, glfDataVigenciaFim, glfOrigemNatureza, glfTipoRelacionamento)
        Return lvNaturezaDespSistemaDAO.naturezaDespesaRelacionada(parCdDespesa)
    End Function

End Class
