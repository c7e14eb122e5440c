' Writes and deletes the occurrence records of one procurement process, keyed by the process id
' given to the constructor, for its organs, items, expenses, reservations and item-to-expense
' apportionments. Grava runs in one of two modes. If the homologation date has changed, it only
' moves existing occurrence dates to the new date. Otherwise it writes organs, then items if
' asked, then expenses, reservations and apportionments if asked, and stops at the first failure.
' Each writer loads a list from a repository, picks an occurrence type id and date from the
' process year against the record year, and hands a wrapper to GravaOcorrencia. The failure text
' is kept in glfMensagem and read through Mensagem.
Imports [AS].Comum

Public Class clsProcessoInstrumentoContratual
    ''' <summary>
    ''' Used only as an argument passed through to every occurrence's Grava call.
    ''' </summary>
    Private glfMenu As Object
    Private glfDataHomologacao As Date
    Private glfIdProcessoLicitatorio As Integer
    Private glfFuncionalidade As enuFuncionalidade
    ''' <summary>
    ''' Each writer sets its own generic failure text only while this is still empty, so a message
    ''' already present is kept.
    ''' </summary>
    Private glfMensagem As String = String.Empty
    Private glfAnoProcesso As Int16
    Private glfNumeroProcesso As Integer
    ''' <summary>
    ''' When True, Grava only updates dates. The flag is also ORed into the flag argument of each
    ''' occurrence write.
    ''' </summary>
    Private glfDataHomologacaoAlterada As Boolean
    Private glfConsultaBanco As Boolean

    ''' <summary>
    ''' Holds the text of the last failure. No method in this class clears it, so after a later
    ''' successful call it may still hold an older message.
    ''' </summary>
    Public ReadOnly Property Mensagem As String
        Get
            Return glfMensagem
        End Get
    End Property

    ''' <summary>
    ''' Only stores the arguments and checks none of them. pConsultaBanco defaults to False.
    ''' </summary>
    Public Sub New(
                    pMenu As Object,
                    pDataHomologacao As Date,
                    pIdProcessoLicitatorio As Integer,
                    pFuncionalidade As enuFuncionalidade,
                    pAnoProcesso As Int16,
                    pNumeroProcesso As Integer,
                    pDataHomologacaoAlterada As Boolean,
                    Optional pConsultaBanco As Boolean = False
                  )
        glfMenu = pMenu
        glfDataHomologacao = pDataHomologacao
        glfIdProcessoLicitatorio = pIdProcessoLicitatorio
        glfFuncionalidade = pFuncionalidade
        glfAnoProcesso = pAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfDataHomologacaoAlterada = pDataHomologacaoAlterada
        glfConsultaBanco = pConsultaBanco
    End Sub

    ''' <summary>
    ''' Callers should read Mensagem when this returns False. Steps that succeeded before a failing
    ''' one are not undone here.
    ''' </summary>
    Public Function Grava(pGravaDespesas As Boolean, pGravaItens As Boolean) As Boolean
        If glfDataHomologacaoAlterada Then
            ' The result of the date update is not checked, and pGravaItens plays no part in this
            ' branch.
            _AtualizaDataOcorrenciasHomologacao(pGravaDespesas)
            Return True
        Else
            If GravaOrgaos() = False Then : Return False : End If

            If pGravaItens Then
                If GravaItens() = False Then : Return False : End If
            End If
            If pGravaDespesas Then
                ' AndAlso short-circuits, so a failure in GravaDespesas skips reservations and
                ' apportionments, and a failure in reservations skips apportionments.
                If Not (GravaDespesas() AndAlso GravaReservas() AndAlso GravaItemDespesa()) Then
                    Return False
                End If
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sets the occurrence date of all expense, item-expense, item and organ occurrences of the
    ''' process to glfDataHomologacao. Reservation occurrences are not touched.
    ''' </summary>
    Private Sub _AtualizaDataOcorrenciasHomologacao(pGravaDespesas As Boolean)
        clsDAO_INSCON_DESPESA_OCORRENCIA.AlteraDataOcorrenciaHomologacao(glfIdProcessoLicitatorio, glfDataHomologacao)
        clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA.AlteraDataOcorrenciaHomologacao(glfIdProcessoLicitatorio, glfDataHomologacao)
        clsDAO_INSCON_ITEM_OCORRENCIA.AlteraDataOcorrenciaHomologacao(glfIdProcessoLicitatorio, glfDataHomologacao)
        clsDAO_INSCON_ORGAO_OCORRENCIA.AlteraDataOcorrenciaHomologacao(glfIdProcessoLicitatorio, glfDataHomologacao)
    End Sub

    Private Function GravaItens() As Boolean
        Dim ListaItens As List(Of clsINSCON_ObjItem)
        ' A Nothing or empty list counts as an error, because items are required whenever they are
        ' asked for.
        ListaItens = clsINSCON_RepItem.MontaListaItensProcesso(glfIdProcessoLicitatorio)
        If ListaItens Is Nothing OrElse ListaItens.Count = 0 Then
            glfMensagem = String.Format("O processo {0}/{1} não possui itens vinculados ao edital.", glfNumeroProcesso, glfAnoProcesso)
            Return False
        End If
        ' The type id is looked up once for the whole loop. Every item is written with the
        ' homologation date, with no year comparison.
        Dim IdOcorrencia As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.Item)
        For Each pItem In ListaItens
            If Not GravaOcorrencia(Of clsINSCON_ObjItem)(IdOcorrencia,
                                                         glfDataHomologacao,
                                                         New clsINSCON_OcorrenciaItem(pItem)) Then
                If glfMensagem.Equals(String.Empty) Then
                    glfMensagem = String.Format("Ocorreu um erro ao gravar a ocorrência dos itens do processo {0}/{1}.", glfNumeroProcesso, glfAnoProcesso)
                End If
                Return False
            End If
        Next
        Return True
    End Function
    Private Function GravaReservas() As Boolean
        Dim ListaReservas As List(Of clsINSCON_ObjReserva)
        ' The list is filtered by the homologation year, not by glfAnoProcesso. Each reservation
        ' is written with its own Data rather than the homologation date.
        ListaReservas = clsINSCON_RepReserva.MontaListaReservaRecursoFaseInternaProcesso(glfIdProcessoLicitatorio, Year(glfDataHomologacao), 0, 0)
        ' An empty list is not an error here. The loop is skipped and the disbursement schedule is
        ' still deleted. A failing reservation returns before that deletion, so the schedule then
        ' stays in place.
        If Not ListaReservas.Count = 0 Then
            Dim IdOcorrencia As Integer = clsDAO_INSCON_OCORRENCIA.RetornaIdPorCodigoEnum(enuOcorrenciaINSCON.Reserva)
            For Each pReserva In ListaReservas
                ' Runs on each reservation before it is wrapped and written.
                pReserva.InicializaPedidoEmpenho()
                If Not GravaOcorrencia(Of clsINSCON_ObjReserva)(IdOcorrencia,
                                                                pReserva.Data,
                                                                New clsINSCON_OcorrenciaReserva(pReserva)) Then
                    If glfMensagem.Equals(String.Empty) Then
                        glfMensagem = String.Format("Ocorreu um erro ao gravar a ocorrência das reservas de saldo do processo {0}/{1}.", glfNumeroProcesso, glfAnoProcesso)
                    End If
                    Return False
                End If
            Next
        End If
        'Apaga Cronograma
        clsCronogramaDesembolso.ExcluiRegistrosCronogramaProcesso(glfIdProcessoLicitatorio)
        Return True
    End Function
    Private Function GravaOrgaos() As Boolean
        Dim ListaOrgaos As List(Of clsINSCON_ObjOrgao)
        ListaOrgaos = clsINSCON_RepOrgao.RetornaListaOrgaosProcesso(glfIdProcessoLicitatorio, 0)
        If ListaOrgaos Is Nothing _
        OrElse ListaOrgaos.Count = 0 Then
            ' Organs are required: without them Grava stops before any item or expense is written.
            glfMensagem = String.Format("O processo {0}/{1} não possuí órgãos vinculados ao edital.", glfNumeroProcesso, glfAnoProcesso)
            Return False
        End If
        ' Both ids are fetched before the loop. An organ whose year equals the process year gets
        ' the first id, and any other year gets the emendment type.
        Dim IdOcorrenciaMesmoAno As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.Orgao)
        Dim IdOcorrenciaOutroAno As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.OrgaoEmendaImpositiva)
        For Each pOrgao In ListaOrgaos
            ' Worked example with process year 2023, organ year 2024 and homologation on
            ' 2023-11-10: the date becomes 2024-01-01. See RetornaDataOcorrencia.
            Dim pData As Date = RetornaDataOcorrencia(glfAnoProcesso, pOrgao.Ano, glfDataHomologacao)
            Dim pIdOcorrencia As Integer

            If glfAnoProcesso = pOrgao.Ano Then
                pIdOcorrencia = IdOcorrenciaMesmoAno
            Else
                pIdOcorrencia = IdOcorrenciaOutroAno
            End If

            If Not GravaOcorrencia(Of clsINSCON_ObjOrgao)(pIdOcorrencia, pData,
                                                          New clsINSCON_OcorrenciaOrgao(pOrgao)) Then
                If glfMensagem.Equals(String.Empty) Then
                    glfMensagem = String.Format("Ocorreu um erro ao gravar a ocorrência dos órgãos do processo {0}/{1}.", glfNumeroProcesso, glfAnoProcesso)
                End If
                Return False
            End If
        Next
        Return True
    End Function
    Private Function GravaDespesas() As Boolean
        Dim ListaDespesas As List(Of clsINSCON_ObjDespesa)
        ListaDespesas = clsINSCON_RepDespesa.MontaListaDespesasProcesso(glfIdProcessoLicitatorio)
        If ListaDespesas Is Nothing _
        OrElse ListaDespesas.Count = 0 Then
            glfMensagem = String.Format("O processo {0}/{1} não possui despesas vinculadas ao edital.", glfNumeroProcesso, glfAnoProcesso)
            Return False
        End If

        ' Despite its name, IdOcorrenciaAnoAnterior is used for any year different from the
        ' process year, earlier or later.
        Dim IdOcorrencia As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.Despesa)

        Dim IdOcorrenciaAnoAnterior As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.DespesaAnoAnterior)

        For Each pDespesa In ListaDespesas
            Dim pData As Date

            ' The record year picks both the date and the type id, so two records with the same
            ' Ano always get the same pair.
            pData = RetornaDataOcorrencia(glfAnoProcesso, pDespesa.Ano, glfDataHomologacao)

            Dim pIdOcorrencia As Integer

            If glfAnoProcesso = pDespesa.Ano Then
                pIdOcorrencia = IdOcorrencia
            Else
                pIdOcorrencia = IdOcorrenciaAnoAnterior
            End If

            If Not GravaOcorrencia(Of clsINSCON_ObjDespesa)(pIdOcorrencia,
                                                            pData,
                                                            New clsINSCON_OcorrenciaDespesa(pDespesa)) Then
                If glfMensagem.Equals(String.Empty) Then
                    glfMensagem = String.Format("Ocorreu um erro ao gravar a ocorrência das despesas do processo {0}/{1}.", glfNumeroProcesso, glfAnoProcesso)
                End If
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' pTemSaldo is True only when the process row is a Licitacao whose credenciamento type is one
    ''' of the three listed values. It is handed to the repository, which decides how to use it.
    ''' </summary>
    Private Function GravaItemDespesa() As Boolean
        'Se o processo for credenciamento
        Dim pTemSaldo As Boolean = clsSQL.ConsultaTemRegistros(
                                    String.Format("SELECT 1 FROM PROCESSOLICITATORIO WHERE cdTipoProcesso = {0} AND inCredenciamento IN ({1},{2},{3}) AND PKID = {4}",
                                                  CInt(enuTipoProcesso.Licitacao),
                                                  CInt(enuTipoCredenciamento.CREDENCIAMENTO_DEMAIS_ESTADOS),
                                                  CInt(enuTipoCredenciamento.CREDENCIAMENTO_PR),
                                                  CInt(enuTipoCredenciamento.CREDENCIAMENTO_MG),
                                                  glfIdProcessoLicitatorio),
                                    Nothing
                                    )

        Dim ListaItemDespesa As List(Of clsINSCON_ObjItemDespesa)
        ListaItemDespesa = clsINSCON_RepItemDespesa.MontaListaItemDespesaProcesso(glfIdProcessoLicitatorio, 0, 0, pTemSaldo)

        If ListaItemDespesa Is Nothing OrElse ListaItemDespesa.Count = 0 Then
            ' The apportionment list is required, so an expense list with no apportionment makes
            ' Grava fail at this last step.
            glfMensagem = String.Format("O Processo {0}/{1} não possui o rateio dos itens entre as despesas no edital.", glfNumeroProcesso, glfAnoProcesso)
            Return False
        End If

        Dim IdOcorrencia As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.RateioItemDespesa)

        Dim IdOcorrenciaAnoAnterior As Integer = RetornaIDOcorrenciaItemDespesa(enuOcorrenciaINSCON.RateioItemDespesaAnoAnterior)

        For Each pItDespesa In ListaItemDespesa
            Dim pData As Date
            ' The year comes from the linked Despesa, so an apportionment follows the same date
            ' and type rule as its expense.
            pData = RetornaDataOcorrencia(glfAnoProcesso, pItDespesa.Despesa.Ano, glfDataHomologacao)

            Dim pIdOcorrencia As Integer
            If glfAnoProcesso = pItDespesa.Despesa.Ano Then
                pIdOcorrencia = IdOcorrencia
            Else
                pIdOcorrencia = IdOcorrenciaAnoAnterior
            End If
            If Not GravaOcorrencia(Of clsINSCON_ObjItemDespesa)(pIdOcorrencia,
                                                                pData,
                                                                New clsINSCON_OcorrenciaItemDespesa(pItDespesa)) Then
                If glfMensagem.Equals(String.Empty) Then
                    glfMensagem = String.Format("Ocorreu um erro ao gravar a ocorrência do rateio dos itens entre as despesas do processo {0}/{1}.", glfNumeroProcesso, glfAnoProcesso)
                End If
                Return False
            End If
        Next
        Return True
    End Function
    Private Function GravaOcorrencia(Of T)(pIdTipoOcorrencia As Integer,
                                           pDataOcorrencia As Date,
                                           pOcorrencia As clsINSCON_Ocorrencia(Of T)) As Boolean
        ' This code is only reached when glfDataHomologacaoAlterada is False, since the other
        ' branch of Grava returns early. The flag passed here is therefore just glfConsultaBanco.
        ' glfMensagem is passed along with the other shared state.
        If Not pOcorrencia.Grava(glfMenu, pDataOcorrencia, glfIdProcessoLicitatorio, pIdTipoOcorrencia, glfMensagem, glfDataHomologacaoAlterada OrElse glfConsultaBanco, 0, 0) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A thin wrapper over the DAO lookup. GravaReservas calls that same DAO method directly.
    ''' </summary>
    Private Function RetornaIDOcorrenciaItemDespesa(pTipoOcorrencia As enuOcorrenciaINSCON) As Integer
        Return clsDAO_INSCON_OCORRENCIA.RetornaIdPorCodigoEnum(pTipoOcorrencia)
    End Function

    ''' <summary>
    ''' Deletes reservations first, then the expense data if asked, then items and organs.
    ''' Item-expense rows therefore go before the items they point to, and organs go last.
    ''' </summary>
    Public Sub Exclui(pExcluiDespesas As Boolean)
        ExcluiReserva()
        If pExcluiDespesas Then : ExcluiItensDespesas() : End If
        ExcluiItens()
        ExcluiOrgaos()
    End Sub
    Private Sub ExcluiItensDespesas()
        ' Runs in dependent-first order: maintenance occurrences, then maintenance, then
        ' apportionment occurrences and apportionments, then expense occurrences and expenses.
        clsDAO_INSCON_MANUT_ITEM_DESP_OCORRE.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_MANUT_DESPESA_OCORRE.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_MANUTENCAO.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_ITEM_DESPESA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_DESPESA_OCORRENCIA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_DESPESA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
    End Sub
    Private Sub ExcluiReserva()
        ' Reservation occurrences and empenho request links are removed before the reservations
        ' themselves.
        clsDAO_INSCON_RESERVA_OCORRENCIA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_RESERVA_PEDIDO_EMPENHO_DESPESA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_RESERVA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
    End Sub
    Private Sub ExcluiItens()
        ' Occurrences are removed before the parent rows, and the same order is used for organs
        ' below.
        clsDAO_INSCON_ITEM_OCORRENCIA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_ITEM.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
    End Sub
    Private Sub ExcluiOrgaos()
        clsDAO_INSCON_ORGAO_OCORRENCIA.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
        clsDAO_INSCON_ORGAO.ExcluiTodosProcesso(glfIdProcessoLicitatorio)
    End Sub
    ''' <summary>
    ''' Public and Shared, so other code can get the same date without an instance.
    ''' </summary>
    Public Shared Function RetornaDataOcorrencia(pAnoProcesso As Int16,
                                                 pAnoExercicio As Int16,
                                                 pDataHomologacao As Date) As Date
        ' In the same year the homologation date is kept. Otherwise the later of the homologation
        ' date and 1 January of the exercise year is used.
        If pAnoProcesso = pAnoExercicio Then
            Return pDataHomologacao
        ElseIf pDataHomologacao > CDate(pAnoExercicio.ToString & "-01-01") Then
            Return pDataHomologacao
        Else
            ' A homologation date on or before 1 January of the exercise year lands here, for
            ' example 2023-11-10 against exercise year 2024 gives 2024-01-01. The date is built by
            ' CDate from a "yyyy-01-01" string.
            Return CDate(pAnoExercicio.ToString & "-01-01")
        End If
    End Function
End Class
