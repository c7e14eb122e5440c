' Wraps MovimentoContaCorrenteDAO for reading, saving and deleting movements, and collects
' elements whose movements must be re-flagged. Inicializar must run first, because it creates the
' DAO and sets the exercise. AdicionarElementoComumLista accumulates element filters in
' glfListaElementosAtualizar, and GravarStatusInconsistenteElementosCC later sends them in one DAO
' call and clears them. ObterFonteRecursoCodigoAplicacaoMovimentadasMesBloqueado combines each
' unidade gestora's last blocked month with the DAO's distinct source and application query.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Serviço de processamento de movimentos da conta corrente
''' </summary>
Public Class MovimentoContaCorrenteSRV

    Private glfMovtoCCTCEDAO As MovimentoContaCorrenteDAO
    Private glfExercicio As Short
    ''' <summary>
    ''' Element definitions loaded on the first AdicionarElementoComumLista call and reused on every
    ''' later call.
    ''' </summary>
    Private glfListaElementosComumsCCTCE As New List(Of ElementoContaCorrente)
    ''' <summary>
    ''' Pending status updates, cleared only after a successful write.
    ''' </summary>
    Private glfListaElementosAtualizar As New List(Of ElementosComunsAdicionaisDTO)

    Public Sub Inicializar(ByVal parExercicio As Short)
        glfExercicio = parExercicio
        glfMovtoCCTCEDAO = New MovimentoContaCorrenteDAO
        glfMovtoCCTCEDAO.Inicializar(parExercicio)
    End Sub


    Public Function ObterMovimentos(parcdUnidadeGestora As Short, parLista As List(Of MovimentoContaCorrente)) As Boolean
        Return glfMovtoCCTCEDAO.ObterMovimentos(parcdUnidadeGestora, parLista)
    End Function

    Public Function Gravar(ByVal parLista As List(Of MovimentoContaCorrente), ByVal parEncerramento As Boolean, ByRef parMensagem As String) As Boolean

        If Not glfMovtoCCTCEDAO.Gravar(parLista, parEncerramento) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Exclui os movimentos importados para a conta corrente de uma unidade gestora.
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <returns></returns>
    Public Function ExcluirMovimentacaoImportadaMSC(parcdUnidadeGestora As Short, parMes As Short, ByVal parEncerramento As Boolean) As Boolean
        Return glfMovtoCCTCEDAO.ExcluirMovimentacaoImportadaMSC(parcdUnidadeGestora, parMes, parEncerramento)
    End Function

    Public Function ObterMovimentosPorMes(parcdUnidadeGestora As Short, parMesMovimento As Short, ByVal parLista As List(Of MovimentoContaCorrente)) As Boolean
        Return glfMovtoCCTCEDAO.ObterMovimentos(parcdUnidadeGestora, parMesMovimento, parLista)
    End Function

    ''' <summary>
    ''' Método responsável por cria uma lista de Elemetos para posteriormente serem atualizados conforme o status.
    ''' </summary>
    ''' <param name="parcdContaCorrenteTCE">Identificador da Conta Corrente do TCE</param>
    ''' <param name="paridElemento">Identificador do Elementro comun</param>
    ''' <param name="parValor">Elemento a Ser atualizado</param>
    ''' <param name="parValorElementoAdicional">Elemento adicional para consideração da atualização</param>
    ''' <returns></returns>
    Public Function AdicionarElementoComumLista(ByVal parcdContaCorrenteTCE As Integer, ByVal paridElemento As enumElementoComum, ByVal parValor As Integer, ByVal parValorElementoAdicional As Integer) As Boolean

        Dim _elementoComumValor As ElementoComumValor
        Dim _elementosComunsAdicionaisDTO As New ElementosComunsAdicionaisDTO
        Dim _ElementoContaCorrenteSRV As New ElementoContaCorrenteSRV

        ' The list is loaded only while empty, so later calls reuse the elements of the first
        ' parcdContaCorrenteTCE passed, whichever account they name.
        If glfListaElementosComumsCCTCE.Count = 0 Then
            glfListaElementosComumsCCTCE = _ElementoContaCorrenteSRV.ObterElementosdaContaCorrente(glfExercicio, parcdContaCorrenteTCE)
        End If

        ' The first element with a matching id becomes a value object. With no match, the method
        ' returns False and adds nothing.
        For Each elemento As ElementoContaCorrente In glfListaElementosComumsCCTCE
            If elemento.IdElementoComum = paridElemento Then
                _elementoComumValor = _ElementoContaCorrenteSRV.CriaObjetoElementoComumValor(elemento)
                Exit For
            End If
        Next

        If Not _elementoComumValor Is Nothing Then
            _elementoComumValor.setValor(parValor)
            _elementosComunsAdicionaisDTO.elementoComum = _elementoComumValor
            ' The additional value becomes the nature condition in the DAO's UPDATE for revenue,
            ' expense and RestoPagar accounts.
            _elementosComunsAdicionaisDTO.valorElementoComumAdicional = parValorElementoAdicional
            glfListaElementosAtualizar.Add(_elementosComunsAdicionaisDTO)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' With nothing pending it returns True without a database call. On failure the pending list is
    ''' kept, so a later call retries the same updates.
    ''' </summary>
    Public Function GravarStatusInconsistenteElementosCC(parDesconsiderarMovtosImplantacaoSaldo As Boolean) As Boolean
        If glfListaElementosAtualizar.Count > 0 Then
            If Not glfMovtoCCTCEDAO.AtualizarStatusMovimentoCCTCEporElementos(enumStatusMovimentoCCTCE.ErroVinculoSaldocc_TCE, "Alteração de Relacionamentos da MSC.", glfListaElementosAtualizar, parDesconsiderarMovtosImplantacaoSaldo) Then
                Return False
            Else
                glfListaElementosAtualizar.Clear()
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Utilizado para a validação da reabertura do encerramento / regera os saldos.
    ''' </summary>
    ''' <param name="parExercicio">Exercício</param>
    ''' <returns>Lista com as Fonte e Códigos de Aplicação que possuem algum movimento num mês bloqueado</returns>
    Public Function ObterFonteRecursoCodigoAplicacaoMovimentadasMesBloqueado(parExercicio As Short) As HashSet(Of String)
        Dim _listaResultado As New HashSet(Of String)

        Dim _dados As clsContainer
        Dim _String As String

        Dim encerramentoMensalBC As New clsEncerramentoMensal
        ' Maps each unidade gestora to its last blocked month.
        Dim _DesEncerramentoMensal As Dictionary(Of Short, Short) = encerramentoMensalBC.ObterMesFinalBloqueadoporUG(parExercicio) 'Dicionário de Unidade Gestora e Último mês bloqueado
        Dim _MesPesquisaFim As Short = 0
        Dim _Filtro As String = String.Empty

        If _DesEncerramentoMensal.Count > 0 Then
            ' One range, from 1 to the highest blocked month, serves every unidade gestora. For
            ' example, UG 1 blocked to month 3 and UG 2 to month 5 searches months 1 to 5 for
            ' both.
            _MesPesquisaFim = (From item In _DesEncerramentoMensal).Max(Function(item) item.Value)
            ' The list is already wrapped, for example (1,2), so the DAO uses it as given.
            _Filtro = String.Format("({0})", String.Join(",", (From ug In _DesEncerramentoMensal.Keys).ToList))

            ' A failed load, or having no blocked month at all, returns an empty set.
            If Not glfMovtoCCTCEDAO.CarregaFonteRecursoCodigoAplicacaoMovimentadas(_Filtro, 1, _MesPesquisaFim, _dados) Then
                Return _listaResultado
            End If
        Else
            Return _listaResultado
        End If

        While Not _dados.EOF
            ' Each key is the source code, followed by ApartadorSeparadorListaDePesquisa and the
            ' application code when applications are in use. Because the set holds only distinct
            ' keys, each combination is listed once.
            _String = _dados.FieldByName("cdFonteRecurso").AsInteger.ToString

            If glbidUtilizaAplicacao <> enuidAplicacao.semaplicacao Then
                _String += ApartadorSeparadorListaDePesquisa & _dados.FieldByName("cdAplicacao").AsString
            End If

            If Not _listaResultado.Contains(_String) Then _listaResultado.Add(_String)
            _dados.MoveNext()
        End While

        Return _listaResultado
    End Function

End Class
