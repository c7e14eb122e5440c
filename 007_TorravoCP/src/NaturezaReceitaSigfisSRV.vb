' Exposes SIGFIS revenue natures to the program by passing most queries, writes and deletes to a
' NaturezaReceitaSigfisDAO created in Inicializar. Inicializar must therefore run before any other
' member, because the DAO, the effective date and the helper services exist only after it. The
' class also implements IConsultaHelper, giving a lookup screen its title, description column,
' current mask and a tree-view SQL built around the DAO's deduction-excluding query. Base-origin
' data is read through separate DAOs opened with enuTipoRelacionamento.BaseOrigem, whatever
' relationship type Inicializar received. GerarRelacionamentoDesdobramentoBaseOrigem combines the
' system and base-origin sides to link unrelated system natures to the base nature of their
' nearest TCE-standard ancestor.
Option Explicit On

Imports System.Collections.Generic
Imports System
Imports SULibrary
Imports VBLibrary


''' <summary>
''' Classe serviço da natureza de receita base origem - SIGFIS.
''' </summary>
''' 
Public Class NaturezaReceitaSigfisSRV
    Implements INaturezaNegocioServico, IConsultaHelper

    ''' <summary>
    ''' Created in Inicializar for the Sigfis origin; GerarRelacionamentoDesdobramentoBaseOrigem
    ''' uses it to rebuild the parent hierarchy of the system natures.
    ''' </summary>
    Private glfNaurezaServico As NaturezaServico
    Private glfDataVigencia As Date

    ''' <summary>
    ''' Shared by ObterNaturezaMascara and ObterNaturezaFormatada: each mask lookup writes the
    ''' current mask into this object, and both then read its Mascara.
    ''' </summary>
    Private glfNaturezaVigencia As clsNaturezaVigencia
    Private glfNaturezaReceitaSigfisDAO As NaturezaReceitaSigfisDAO
    Private glfOrigemNatureza As enuOrigemNatureza

    ''' <summary>
    ''' System-side revenue-nature service, initialized with the caller's origin and relationship
    ''' type; DuplicarRelacionamentoVigenciaAnterior deletes relationships through it.
    ''' </summary>
    Private glfNaturezaSistemaServico As INaturezaNegocioServico
    Private glfTipoRelacionamento As Torravo.CP.enuTipoRelacionamento

    ''' <summary>
    ''' Maps a system nature id to the base-origin nature related to it. It is filled by
    ''' subCriaDicionarioIdNaturezaSistema and stays Nothing until that runs.
    ''' </summary>
    Private glfRelacionamentoBaseOrigemPorIdSistema As Dictionary(Of Integer, INaturezaNegocio)

    Sub New()

    End Sub

#Region "Implementação  IConsultaHelper"

    Private ReadOnly Property CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            Return ObterNaturezaMascara()
        End Get
    End Property

    ''' <summary>
    ''' The DAO query is requested unordered (False) so that the outer SELECT can apply ORDER BY
    ''' CODIGO. CODIGO is also returned as NIVEL, and every row gets the constant 'N' in
    ''' SELECIONADO. With parId = 0 all rows are returned; with parId = 7 the join keeps only rows
    ''' listed in NATUREZA_HIERARQUIA as children of parent 7.
    ''' </summary>
    Private Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView
        Dim lSQL As String

        lSQL = "SELECT NATUREZAID, DESCRICAO, CODIGO, CODIGO NIVEL, 'N' SELECIONADO"
        lSQL &= " FROM ("
        lSQL &= SQLObterNaturezasMenosDeducao(False)
        lSQL &= "      ) A"
        If parId > 0 Then
            lSQL &= String.Format(" JOIN NATUREZA_HIERARQUIA B ON B.ID_NATUREZA_FILHO = A.NATUREZAID AND B.ID_NATUREZA_PAI = {0}", parId)
        End If

        lSQL &= " ORDER BY CODIGO"

        Return lSQL

    End Function

    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Naturezas de Receitas do SIGFIS"
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Set only by Inicializar; before that it holds the default Date value.
    ''' </summary>
    ReadOnly Property DataVigencia() As Date

        Get
            DataVigencia = glfDataVigencia
        End Get

    End Property

    Private Function INaturezaNegocioServico_ExcluirRelacionamento(parNaturezas As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.ExcluirRelacionamento
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    ''' <summary>
    ''' Passes the whole collection to the DAO in one call, and the DAO's Boolean becomes the
    ''' result.
    ''' </summary>
    Public Function GravarListaNaturezaReceitaSigfis(parNaturezas As Collection) As Boolean

        GravarListaNaturezaReceitaSigfis = glfNaturezaReceitaSigfisDAO.GravarListaNaturezaReceitaSigfis(parNaturezas)

    End Function

    Private Function INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio As INaturezaNegocio, parNaturezaSistema As INaturezaNegocio) As Boolean Implements INaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema

        INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema = glfNaturezaReceitaSigfisDAO.GravarRelacionamentoComNaturezaSistema(parNaturezaNegocio, parNaturezaSistema)

    End Function

    ''' <summary>
    ''' Fields are filled in dependency order, and the method returns False at the first helper that
    ''' fails to initialize. The remaining fields then stay Nothing, so any later DAO-backed call
    ''' would fail.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As Torravo.CP.enuTipoRelacionamento, Optional parOrigemRestosPagar As Boolean = False) As Boolean Implements INaturezaNegocioServico.Inicializar


        glfDataVigencia = parDataVigencia
        ' The origin stored for this service is always Sigfis; parOrigemNatureza reaches only the
        ' system-nature service below.
        glfOrigemNatureza = CP.enuOrigemNatureza.Sigfis
        glfNaurezaServico = New NaturezaServico
        glfNaurezaServico.Inicializar(parDataVigencia, CP.enuOrigemNatureza.Sigfis)

        glfTipoRelacionamento = parTipoRelacionamento

        glfNaturezaVigencia = New clsNaturezaVigencia
        glfNaturezaSistemaServico = New NaturezaReceitaSistemaSrv
        If Not glfNaturezaSistemaServico.Inicializar(glfDataVigencia, parOrigemNatureza, parTipoRelacionamento, parOrigemRestosPagar) Then
            Return False
        End If

        glfNaturezaReceitaSigfisDAO = New NaturezaReceitaSigfisDAO
        If Not glfNaturezaReceitaSigfisDAO.Inicializar(glfDataVigencia, glfTipoRelacionamento) Then
            Return False
        End If

        Return True


    End Function

    ''' <summary>
    ''' Builds the code by removing the mask, right-padding the digits with zeros up to the number
    ''' of digit positions in the current mask, and then reapplying the mask. For example, with a
    ''' mask of four digit positions, an input whose digits are 12 becomes 1200 before formatting.
    ''' Digits longer than the mask are left as they are, because the loop only ever adds zeros.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaFormatada(ByRef parNatureza As String) As String Implements INaturezaNegocioServico.ObterNaturezaFormatada
        Dim lNaturezaVigenciaSrv As New clsNaturezaVigenciaSRV
        lNaturezaVigenciaSrv.Inicializar(glfDataVigencia, glfOrigemNatureza)
        lNaturezaVigenciaSrv.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita)

        Dim lNumero_string As String = parNatureza
        Dim lQuantidadeDigitos As Short

        ' retira mascara e ajusta o direita com zeros
        INaturezaNegocioServico_ObterNaturezaFormatada = supTiraMascara(lNumero_string, lQuantidadeDigitos)
        ' The target length is the mask with its dots removed, so only digit positions are
        ' counted.
        While Len6(INaturezaNegocioServico_ObterNaturezaFormatada) < Len6(Replace(glfNaturezaVigencia.Mascara, ".", ""))
            INaturezaNegocioServico_ObterNaturezaFormatada = INaturezaNegocioServico_ObterNaturezaFormatada & "0"
        End While

        INaturezaNegocioServico_ObterNaturezaFormatada = supEditaMascara(INaturezaNegocioServico_ObterNaturezaFormatada, glfNaturezaVigencia.Mascara)

    End Function

    ''' <summary>
    ''' Searches every nature (enuTipoBusca.Todas), whether it is related or not; the DAO's Boolean
    ''' is returned unchanged.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezaPorCodigo(parCodigoNatureza As String, ByRef parNatureza As INaturezaNegocio, ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaPorCodigo
        INaturezaNegocioServico_ObterNaturezaPorCodigo = glfNaturezaReceitaSigfisDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parNatureza, parMensagemErro, parBuscaNaturezasRelacionadas)
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, ByRef parListaNatureza As List(Of INaturezaNegocio), ByRef parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaNegocioServico.ObterNaturezaEFilhasPorCodigo
        INaturezaNegocioServico_ObterNaturezaEFilhasPorCodigo = glfNaturezaReceitaSigfisDAO.ObterNaturezaEFilhasPorCodigo(parCodigoNatureza, enuTipoBusca.Todas, parListaNatureza, parBuscaNaturezasRelacionadas)
    End Function

    ''' <summary>
    ''' Reads group-level natures through the instance DAO, so they follow the relationship type
    ''' given to Inicializar. The DAO's error text is discarded, and the caller sees only False.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezas
        Dim lMensagemErro As String = ""
        If Not glfNaturezaReceitaSigfisDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Grupo, parNaturezasReceita, lMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Merges into the caller's dictionary rather than replacing it: an id that is already present
    ''' keeps its existing entry, so repeated ids in the source also keep their first occurrence. It
    ''' returns False without adding anything if the base-origin load fails.
    ''' </summary>
    Public Function ObterDicionarioTodasNaturezas(parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean Implements INaturezaNegocioServico.ObterDicionarioTodasNaturezas
        Dim lNaturezas As New Collection
        If Not INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(lNaturezas) Then
            Return False
        End If

        For Each lNatureza In lNaturezas
            If Not parNaturezas.ContainsKey(lNatureza.Natureza.idNatureza) Then
                parNaturezas.Add(lNatureza.Natureza.idNatureza, lNatureza)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Opens its own DAO with BaseOrigem so that the result does not depend on
    ''' glfTipoRelacionamento; parNaturezasReceita is filled by the DAO.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasBaseOrigem

        Dim lDAO As New NaturezaReceitaSigfisDAO
        If Not lDAO.Inicializar(glfDataVigencia, enuTipoRelacionamento.BaseOrigem) Then Return False

        Dim lMensagemErro As String = ""
        If Not lDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Grupo, parNaturezasReceita, lMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads only analytic-level natures of every relationship state; parMensagemErro is left
    ''' unchanged by this method.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterTodasNaturezasAnaliticas(parNaturezasReceita As Collection, ByRef parMensagemErro As String) As Boolean Implements INaturezaNegocioServico.ObterTodasNaturezasAnaliticas
        Dim lMensagemErro As String = ""

        If Not glfNaturezaReceitaSigfisDAO.ObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Analitica, parNaturezasReceita, lMensagemErro) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Limited to analytic natures that already have a relationship, unlike ObterTodasNaturezas,
    ''' which reads at group level.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasRelacionadas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasRelacionadas
        Dim lMensagemErro As String = ""
        If Not glfNaturezaReceitaSigfisDAO.ObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Analitica, parNaturezasReceita, lMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Mirror of ObterNaturezasRelacionadas for analytic natures with no relationship yet.
    ''' </summary>
    Private Function INaturezaNegocioServico_ObterNaturezasNaoRelacionadas(parNaturezasReceita As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasNaoRelacionadas
        Dim lMensagemErro As String = ""
        If Not glfNaturezaReceitaSigfisDAO.ObterNaturezas(enuTipoBusca.NaoRelacionadas, enuNivelNatureza.Analitica, parNaturezasReceita, lMensagemErro) Then
            Return False
        End If

        Return True
    End Function

    Public Function SQLObterTodasNaturezas() As String

        SQLObterTodasNaturezas = glfNaturezaReceitaSigfisDAO.SQLObterTodasNaturezas

    End Function

    Public Function SQLObterNaturezasMenosDeducao(Optional ordenarConsulta As Boolean = True) As String

        SQLObterNaturezasMenosDeducao = glfNaturezaReceitaSigfisDAO.SQLObterNaturezasMenosDeducao(ordenarConsulta)

    End Function

    ''' <summary>
    ''' Searches only among related natures and always asks the DAO to load their relationships (the
    ''' final True).
    ''' </summary>
    Public Function ObterNaturezaRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSigFis, parMensagemErro As String) As Boolean

        ObterNaturezaRelacionadaPorCodigo = glfNaturezaReceitaSigfisDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.Relacionadas, parNatureza, parMensagemErro, True)

    End Function

    ''' <summary>
    ''' Same search as ObterNaturezaRelacionadaPorCodigo, but limited to natures without a
    ''' relationship.
    ''' </summary>
    Public Function ObterNaturezaNaoRelacionadaPorCodigo(parCodigoNatureza As String, parNatureza As NaturezaReceitaSigFis, parMensagemErro As String) As Boolean

        ObterNaturezaNaoRelacionadaPorCodigo = glfNaturezaReceitaSigfisDAO.ObterNaturezaPorCodigo(parCodigoNatureza, enuTipoBusca.NaoRelacionadas, parNatureza, parMensagemErro, True)

    End Function

    ''' <summary>
    ''' Returns False when the DAO reports failure, and an exception is raised again as a VB error
    ''' with the current Err number, source and description. The two RemoverTodosRelacionamentos
    ''' variants below follow the same pattern.
    ''' </summary>
    Public Function RemoverTodosRelacionamentosTodasVigencias() As Boolean
        Try

            If Not glfNaturezaReceitaSigfisDAO.ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() Then
                Return False
            End If

            RemoverTodosRelacionamentosTodasVigencias = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasPorCodigoPaiBaseOrigem(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasRelacionadasPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasRelacionadasPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    ''' <summary>
    ''' Ignores all three parameters: relationships come only from the DAO's similarity-based
    ''' generation, and the progress object is never updated.
    ''' </summary>
    Private Function INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema(parNaoRelacionaNaturezasSistemacomMovto As Boolean, ByRef parAtualizaProgresso As IAtualizarProgresso, parReplicaExercicioAnterior As Boolean) As Boolean Implements INaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Try

            If Not glfNaturezaReceitaSigfisDAO.GerarRelacionamentoPelaSemelhancaDaNatureza() Then
                Return False
            End If

            INaturezaNegocioServico_RelacionarAutomaticamenteNegocioESistema = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentos() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentos
        Try

            If Not glfNaturezaReceitaSigfisDAO.ExcluirRelacionamentoComNaturezaSistema() Then
                Return False
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentos = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem() As Boolean Implements INaturezaNegocioServico.RemoverTodosRelacionamentosBaseOrigem
        Try

            If Not glfNaturezaReceitaSigfisDAO.ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() Then
                Return False
            End If

            INaturezaNegocioServico_RemoverTodosRelacionamentosBaseOrigem = True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticas
        Return glfNaturezaReceitaSigfisDAO.SQLObterTodasNaturezasAnaliticas
    End Function

    Private Function INaturezaNegocioServico_SQLObterTodasNaturezasAnaliticasOrdenadas() As String Implements INaturezaNegocioServico.SQLObterTodasNaturezasAnaliticasOrdenadas
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasAlteradasPeloUsuario(parNaturezas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasAlteradasPeloUsuario
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean Implements INaturezaNegocioServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai
        Err.Raise(911, "NaturezaReceitaSigfisSRV", "Método não implementado.")
    End Function

    Private Function INaturezaNegocioServico_ExisteNaturezaRelacionada() As Boolean Implements INaturezaNegocioServico.ExisteNaturezaRelacionada
        Return glfNaturezaReceitaSigfisDAO.ExisteNaturezaRelacionada()
    End Function

    ''' <summary>
    ''' Each call creates a fresh vigência service for the stored date and origin, so the Mascara
    ''' property queries again on every access. When no mask is found, it raises an error instead of
    ''' returning an empty string.
    ''' </summary>
    Private Function ObterNaturezaMascara() As String
        Dim lNaturezaVigenciaSrv As New clsNaturezaVigenciaSRV
        lNaturezaVigenciaSrv.Inicializar(glfDataVigencia, glfOrigemNatureza)
        If lNaturezaVigenciaSrv.ObterMascaraVigente(glfNaturezaVigencia, enuTipoNatureza.Receita) Then
            ObterNaturezaMascara = glfNaturezaVigencia.Mascara
        Else
            Err.Raise(Err.Number, "NaturezaReceitaSigfisServico.ObterNaturezaMascara", "Não foi possível obter a máscara da natureza de receita da Matriz de Saldos Contábeis.")
        End If
    End Function

    Public Function ExisteOcorrenciaCadastrada() As Boolean Implements INaturezaNegocioServico.ExisteOcorrenciaCadastrada
        ExisteOcorrenciaCadastrada = glfNaturezaReceitaSigfisDAO.existeOcorrenciaCadastrada
    End Function


    ''' <summary>
    ''' Inverts the base-origin relationships: for each base nature, every related system nature id
    ''' is mapped back to that base nature. When a system nature is related to several base natures,
    ''' the first one encountered wins. The dictionary is recreated on each call, so earlier
    ''' mappings are dropped.
    ''' </summary>
    Private Sub subCriaDicionarioIdNaturezaSistema(parNaturezaNegocioCollection As Collection)

        glfRelacionamentoBaseOrigemPorIdSistema = New Dictionary(Of Integer, INaturezaNegocio)
        For Each lNatureza As INaturezaNegocio In parNaturezaNegocioCollection
            For Each lNaturezaRelacionada As INaturezaNegocio In lNatureza.NaturezasRelacionadas
                If Not glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(CStr(lNaturezaRelacionada.Natureza.idNatureza))) Then
                    glfRelacionamentoBaseOrigemPorIdSistema.Add(lNaturezaRelacionada.Natureza.idNatureza, lNatureza)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Requires subCriaDicionarioIdNaturezaSistema to have run first. Returns Nothing when the
    ''' system id has no base-origin relationship.
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(parIdNaturezaSistema As Integer) As INaturezaNegocio

        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(CStr(parIdNaturezaSistema))) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema.Item(Trim(CStr(parIdNaturezaSistema)))
        End If

    End Function

    ''' <summary>
    ''' For each system nature that has no relationship and is not TCE-standard, walks up its
    ''' parents to the first TCE-standard ancestor and links that ancestor's base-origin nature to
    ''' the unrelated nature. For example, nature 40 with parent 30 (not TCE) and grandparent 20
    ''' (TCE, related to base nature B) gets B as its relationship. Natures with no TCE-standard
    ''' ancestor are skipped. The method returns False only when a write fails.
    ''' </summary>
    Public Function GerarRelacionamentoDesdobramentoBaseOrigem() As Boolean

        Dim lNaturezasoDosistemaColl As New Collection

        Dim lNaturezasSistemaColl As New Collection
        Dim lNaturezasSistemaNaoRelacionadasColl As New Collection
        Dim lNaturezaSisteNaoRelacionada As NaturezaReceitaSistema
        Dim lNaturezaSistema As Natureza

        Dim lNaturezaReceitaSistemaSrv As New NaturezaReceitaSistemaSrv
        Dim lNaturezaReceitaOrigemDAO As New NaturezaReceitaSigfisDAO
        lNaturezaReceitaOrigemDAO.Inicializar(glfDataVigencia, enuTipoRelacionamento.BaseOrigem)


        lNaturezaReceitaSistemaSrv.Inicializar(glfDataVigencia, enuOrigemNatureza.Sigfis, enuTipoRelacionamento.BaseOrigem, False)
        lNaturezaReceitaSistemaSrv.ObterNaturezasNaoRelacionadas(lNaturezasSistemaNaoRelacionadasColl)

        lNaturezaReceitaSistemaSrv.ObterTodasNaturezas(lNaturezasSistemaColl)
        ' The loop reads NaturezaPai from the collection returned here, and looks its entries up
        ' by the trimmed id text used as the Collection key. An id missing from that key set
        ' raises an error from Collection.Item.
        lNaturezasSistemaColl = glfNaurezaServico.AtualizarHierarquiaNatureza(lNaturezasSistemaColl)

        INaturezaNegocioServico_ObterTodasNaturezasBaseOrigem(lNaturezasoDosistemaColl)
        ' Builds the system-id to base-origin lookup that funObterNaturezaBaseOrigem uses inside
        ' the loop.
        Me.subCriaDicionarioIdNaturezaSistema(lNaturezasoDosistemaColl)

        For Each lNaturezaSisteNaoRelacionada In lNaturezasSistemaNaoRelacionadasColl
            If Not lNaturezaSisteNaoRelacionada.Natureza.NaturezaPadraoTCE Then
                lNaturezaSistema = DirectCast(lNaturezasSistemaColl.Item(Trim(CStr(lNaturezaSisteNaoRelacionada.Natureza.idNatureza))), NaturezaReceitaSistema).Natureza.NaturezaPai
                Do While lNaturezaSistema IsNot Nothing
                    If lNaturezaSistema.NaturezaPadraoTCE Then
                        Dim lNaturezaBaseOrigem As NaturezaReceitaSigFis
                        lNaturezaBaseOrigem = DirectCast(funObterNaturezaBaseOrigem(lNaturezaSistema.idNatureza), NaturezaReceitaSigFis)
                        ' The walk stops at the first TCE-standard ancestor whether or not that
                        ' ancestor has a base-origin nature, so a higher ancestor is never tried.
                        If lNaturezaBaseOrigem Is Nothing OrElse lNaturezaReceitaOrigemDAO.GravarRelacionamentoComNaturezaSistema(lNaturezaBaseOrigem, lNaturezaSisteNaoRelacionada) Then
                            Exit Do
                        Else
                            Return False
                        End If
                    End If
                    lNaturezaSistema = lNaturezaSistema.NaturezaPai
                Loop
            End If
        Next lNaturezaSisteNaoRelacionada

        GerarRelacionamentoDesdobramentoBaseOrigem = True

    End Function

    Public Function FinalizaVigenciaExercicioAnterior() As Boolean Implements INaturezaNegocioServico.FinalizaVigenciaExercicioAnterior

        FinalizaVigenciaExercicioAnterior = glfNaturezaReceitaSigfisDAO.FinalizaVigenciaExercicioAnterior()

    End Function

    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String

        Return glfNaturezaReceitaSigfisDAO.SQLObterRelacionamentosParaCopia(parCampos)

    End Function

    ''' <summary>
    ''' Replays the relationships returned for copying: each row pairs a system nature
    ''' (ID_NATUREZA_TORRAVO) with a SIGFIS nature (ID_NATUREZA_MSC), both resolved through id
    ''' dictionaries. An id that is missing from either dictionary throws KeyNotFoundException. Each
    ''' existing system-side relationship is deleted before the new one is written.
    ''' </summary>
    Private Function DuplicarRelacionamentoVigenciaAnterior() As Boolean
        Dim lRecordsetRelacionamentos As DAORecordset
        Dim lNaturezaReceitaSistema As INaturezaNegocio
        Dim lNatureza As INaturezaNegocio
        Dim lDicionarioNaturezaReceitaSistema As New Dictionary(Of Integer, INaturezaNegocio)
        Dim lDicionarioNaturezaReceitaSigfis As New Dictionary(Of Integer, INaturezaNegocio)

        Dim lNaturezasRelacionadas As IEnumerator(Of KeyValuePair(Of Integer, INaturezaNegocio))

        If Not glfNaturezaSistemaServico.ObterDicionarioTodasNaturezas(lDicionarioNaturezaReceitaSistema) Then
            Return False
        End If

        If Not ObterDicionarioTodasNaturezas(lDicionarioNaturezaReceitaSigfis) Then
            Return False
        End If

        If (Not glfNaturezaReceitaSigfisDAO.ObterRelacionamentosParaCopia(lRecordsetRelacionamentos)) Then
            Return False
        End If

        Do While Not lRecordsetRelacionamentos.EOF
            'itera todas as naturezas do sistema
            lNaturezaReceitaSistema = lDicionarioNaturezaReceitaSistema(CInt(lRecordsetRelacionamentos.Fields("ID_NATUREZA_TORRAVO").Value))
            ' The SIGFIS side comes from ObterDicionarioTodasNaturezas, which holds base-origin
            ' natures.
            lNatureza = lDicionarioNaturezaReceitaSigfis(CInt(lRecordsetRelacionamentos.Fields("ID_NATUREZA_MSC").Value))

            'busca relacionamentos replicados da vigência anterior
            If lRecordsetRelacionamentos.Fields("IND_REPLICA").Value = "S" Then
                'itera por todas as naturezas relacionadas, removendo os relacionamentos antigos e incluindo os novos
                lNaturezasRelacionadas = (From lNaturezasDict In lDicionarioNaturezaReceitaSistema Where lNaturezasDict.Value.Natureza.CodigoNaturezaSemZerosNaDireita Like lNaturezaReceitaSistema.Natureza.CodigoNaturezaSemZerosNaDireita & "*").GetEnumerator()
                While lNaturezasRelacionadas.MoveNext()
                    glfNaturezaSistemaServico.ExcluirRelacionamento(lNaturezasRelacionadas.Current.Value)
                    INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(lNatureza, lNaturezasRelacionadas.Current.Value)
                End While
            Else
                ' Without replication, only the single system nature named in the row is relinked.
                glfNaturezaSistemaServico.ExcluirRelacionamento(lNaturezaReceitaSistema)
                INaturezaNegocioServico_GravarRelacionamentoComNaturezaSistema(lNatureza, lNaturezaReceitaSistema)
            End If

            lRecordsetRelacionamentos.MoveNext()
        Loop

        Return True
    End Function

    Public Function obterSQLNaturezaReceitaSistemaRelacionadaPorID() As String

        obterSQLNaturezaReceitaSistemaRelacionadaPorID = glfNaturezaReceitaSigfisDAO.obterSQLNaturezaReceitaSistemaRelacionadaPorID

    End Function

    Public Function obterSQLNaturezaReceitaSistemaRelacionadaSinteticaPorID() As String

        obterSQLNaturezaReceitaSistemaRelacionadaSinteticaPorID = glfNaturezaReceitaSigfisDAO.obterSQLNaturezaReceitaSistemaRelacionadaSinteticaPorID

    End Function

    ''' <summary>
    ''' Passes the removal of every stored SIGFIS nature straight to the DAO and returns its result.
    ''' </summary>
    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaNegocioServico.RemoverTodasNaturezas
        RemoverTodasNaturezas = glfNaturezaReceitaSigfisDAO.RemoverTodasNaturezas
    End Function

End Class
