' Wraps one ADMDespesasDAO, created in the constructor, and returns its lookups in two shapes:
' either the view-model lists and single records it fills by reference, or clsContainer tables
' built here. The container overloads first define a fixed column schema through a private
' builder. They then ask the data-access object for the list and copy each element into a new
' container row, writing codes and dates as text. The single-record lookups report success by
' whether the by-reference argument ends up set, not by the call's return value. Every other
' method passes its arguments and result straight through.
Imports System.Collections.Generic
Imports SULibrary

Public Class ADMDespesasSRV
    ''' <summary>
    ''' The one data-access instance that every method delegates to; it is created in the
    ''' constructor, so it exists before any call.
    ''' </summary>
    Private glfAdmDespesasDAO As ADMDespesasDAO

    Public Sub New()
        glfAdmDespesasDAO = New ADMDespesasDAO()
    End Sub

    Public Function ObterRequisicoes(ByVal parcdUnidadeGestora As Short, ByRef parLista As List(Of Requisicao_Despesa_ViewModel)) As Boolean
        Return glfAdmDespesasDAO.ObterRequisicoes(parcdUnidadeGestora,parLista)
    End Function

    ''' <summary>
    ''' Always returns a container with the requisition columns; when the DAO call returns False,
    ''' the container has those columns but no rows.
    ''' </summary>
    Public Function ObterRequisicoes(ByVal parcdUnidadeGestora As Short) As clsContainer

        Dim mvarContainerRequisicao As clsContainer
        Dim mvarRequisicoes As List(Of Requisicao_Despesa_ViewModel)

        mvarContainerRequisicao = CriaContainerRequisicao()

        ' The DAO fills the list through the ByRef argument, and the container rows come only from
        ' what it holds after the call.
        If (glfAdmDespesasDAO.ObterRequisicoes(parcdUnidadeGestora, mvarRequisicoes)) Then

            Dim mvarEnum As List(Of Requisicao_Despesa_ViewModel).Enumerator

            mvarEnum = mvarRequisicoes.GetEnumerator

            While mvarEnum.MoveNext

                With mvarEnum.Current
                    ' Insert adds the new row that the FieldByName assignments below fill in, so
                    ' it must come before them; each list element yields exactly one row.
                    mvarContainerRequisicao.Insert()
                    ' The unit code comes from the parameter, not from the element, and is padded
                    ' to four digits, so 12 becomes "0012".
                    mvarContainerRequisicao.FieldByName("CDUNIDADEGESTORA").AsString = parcdUnidadeGestora.ToString("0000")
                    mvarContainerRequisicao.FieldByName("NUMERO").AsInteger = .NUMERO
                    ' Dates are stored as text in day/month/year order, with two-digit day and
                    ' month and a four-digit year.
                    mvarContainerRequisicao.FieldByName("DATA_REQUISICAO").AsString = .DATA_REQUISICAO.ToString("dd/MM/yyyy")
                    mvarContainerRequisicao.FieldByName("DSTIPO").AsString = .DESCRICAO_TIPO_REQUISICAO
                    mvarContainerRequisicao.FieldByName("CDFORNECEDOR").AsInteger = .CD_FORNECEDOR
                    mvarContainerRequisicao.FieldByName("NMFORNECEDOR").AsString = .NM_FORNECEDOR
                    mvarContainerRequisicao.FieldByName("STATUS").AsShort = .STATUS
                    mvarContainerRequisicao.FieldByName("DSTIPOEMPENHO").AsString = .TIPO_EMPENHO
                    mvarContainerRequisicao.FieldByName("DESCRICAO_OBJETO").AsString = .DESCRICAO_OBJETO
                End With

            End While
            ' Releases the enumerator once every element has been copied.
            mvarEnum.Dispose()

        End If

        Return mvarContainerRequisicao

    End Function

    ''' <summary>
    ''' The column names declared here must match exactly the names that ObterRequisicoes uses with
    ''' FieldByName.
    ''' </summary>
    Private Function CriaContainerRequisicao() As clsContainer

        Dim mvarContainer As New clsContainer

        mvarContainer.AddField("CDUNIDADEGESTORA", enuContainerDataType.dtString)
        mvarContainer.AddField("NUMERO", enuContainerDataType.dtLong)
        mvarContainer.AddField("DATA_REQUISICAO", enuContainerDataType.dtString)
        mvarContainer.AddField("DSTIPO", enuContainerDataType.dtString)
        mvarContainer.AddField("CDFORNECEDOR", enuContainerDataType.dtLong)
        mvarContainer.AddField("NMFORNECEDOR", enuContainerDataType.dtString)
        mvarContainer.AddField("STATUS", enuContainerDataType.dtLong)
        mvarContainer.AddField("DSTIPOEMPENHO", enuContainerDataType.dtString)
        mvarContainer.AddField("DESCRICAO_OBJETO", enuContainerDataType.dtString)

        Return mvarContainer

    End Function

    ''' <summary>
    ''' Success depends on whether parRequisicao is set after the DAO call; the DAO's own return
    ''' value is not used.
    ''' </summary>
    Public Function ObterRequisicao(ByVal parcdUnidadeGestora As Short, ByVal parNumero As Integer, ByRef parRequisicao As Requisicao_Despesa_ViewModel) As Boolean

        glfAdmDespesasDAO.ObterRequisicao(parcdUnidadeGestora,parNumero,parRequisicao)
        Return Not parRequisicao Is Nothing

    End Function

    ''' <summary>
    ''' Same pattern as ObterRequisicao, but the lookup is by ID instead of unit and number.
    ''' </summary>
    Public Function ObterRequisicaoporID(ByVal parID As Integer, ByRef parRequisicao As Requisicao_Despesa_ViewModel) As Boolean
        glfAdmDespesasDAO.ObterRequisicaoporID(parID, parRequisicao)
        Return Not parRequisicao Is Nothing

    End Function

    Public Function ObterPedidosporRequisicao(ByVal parcdUnidadeGestora As Short, ByVal parNumeroRequisicao As Integer, ByRef parLista As List(Of Pedido_Empenho_ViewModel)) As Boolean
        Return glfAdmDespesasDAO.ObterPedidosporRequisicao(parcdUnidadeGestora, parNumeroRequisicao,parLista)
    End Function


    ''' <summary>
    ''' Same flow as the requisition container: the schema comes first, then one row per pedido, and
    ''' the container stays empty when the DAO call returns False.
    ''' </summary>
    Public Function ObterPedidosporRequisicao(ByVal parcdUnidadeGestora As Short, ByVal parNumeroRequisicao As Integer) As clsContainer

        Dim mvarContainerPedido As clsContainer
        Dim mvarPedidos As List(Of Pedido_Empenho_ViewModel)

        mvarContainerPedido = CriaContainerPedido()

        If (glfAdmDespesasDAO.ObterPedidosporRequisicao(parcdUnidadeGestora, parNumeroRequisicao, mvarPedidos)) Then

            Dim mvarEnum As List(Of Pedido_Empenho_ViewModel).Enumerator

            mvarEnum = mvarPedidos.GetEnumerator

            While mvarEnum.MoveNext

                With mvarEnum.Current
                    mvarContainerPedido.Insert()
                    ' Here the unit code comes from each element, padded to four digits, whereas
                    ' the requisition container takes it from the parameter.
                    mvarContainerPedido.FieldByName("CD_UNIDADE_GESTORA").AsString = .CD_UNIDADE_GESTORA.ToString("0000")
                    mvarContainerPedido.FieldByName("NUMERO_REQUISICAO").AsInteger = .NUMERO_REQUISICAO
                    mvarContainerPedido.FieldByName("NUMERO").AsInteger = .NUMERO
                    mvarContainerPedido.FieldByName("NUMERO_EMPENHO").AsString = .NUMERO_EMPENHO
                    mvarContainerPedido.FieldByName("DATA_EMISSAO").AsString = .DATA_EMISSAO.ToString("dd/MM/yyyy")
                    ' The CDDESPESA column takes the element's CD_DESPESA_SECUNDARIA value.
                    mvarContainerPedido.FieldByName("CDDESPESA").AsInteger = .CD_DESPESA_SECUNDARIA
                    ' The amount is written as currency, matching the dtCurrency column declared
                    ' in CriaContainerPedido.
                    mvarContainerPedido.FieldByName("VALOR_PEDIDOEMPENHO").AsCurrency = .VALOR_PEDIDO
                End With

            End While
            mvarEnum.Dispose()

        End If

        Return mvarContainerPedido

    End Function

    Private Function CriaContainerPedido() As clsContainer

        Dim mvarContainer As New clsContainer
        mvarContainer.AddField("CD_UNIDADE_GESTORA", enuContainerDataType.dtString)
        mvarContainer.AddField("NUMERO_REQUISICAO", enuContainerDataType.dtLong)
        mvarContainer.AddField("NUMERO", enuContainerDataType.dtLong)
        mvarContainer.AddField("NUMERO_EMPENHO", enuContainerDataType.dtString)
        mvarContainer.AddField("DATA_EMISSAO", enuContainerDataType.dtString)
        mvarContainer.AddField("CDDESPESA", enuContainerDataType.dtLong)
        mvarContainer.AddField("VALOR_PEDIDOEMPENHO", enuContainerDataType.dtCurrency)
        mvarContainer.AddField("NUMERO_RESERVA", enuContainerDataType.dtLong)

        Return mvarContainer

    End Function

    ''' <summary>
    ''' Calls the DAO's ObterDadosPedido and reports success by whether parPedido_Empenho is set
    ''' afterwards.
    ''' </summary>
    Public Function ObterPedido(ByVal parcdUnidadeGestora As Short, ByVal parNumeroPedido As Integer, ByRef parPedido_Empenho As Pedido_Empenho_ViewModel) As Boolean

        glfAdmDespesasDAO.ObterDadosPedido(parcdUnidadeGestora, parNumeroPedido, parPedido_Empenho)

        Return Not parPedido_Empenho Is Nothing


    End Function

    Public Function ObterPedidoporID(ByVal parID As Integer, ByRef parPedido_Empenho As Pedido_Empenho_ViewModel) As Boolean

        glfAdmDespesasDAO.ObterPedidoporID(parID,parPedido_Empenho)

        Return Not parPedido_Empenho Is Nothing

    End Function

    ''' <summary>
    ''' False is only the starting value; it is always replaced by the DAO's result for the update,
    ''' which is keyed by ID.
    ''' </summary>
    Public Function Atualizar_Empenho_do_Pedido(ByVal parID As Integer, ByVal parNrEmpenho As String) As Boolean

        Dim mvarRetorno As Boolean = False

        mvarRetorno =  glfAdmDespesasDAO.Atualizar_Empenho_do_Pedido(parID, parNrEmpenho)

        Return mvarRetorno

    End Function


    ''' <summary>
    ''' Returns whatever the DAO's obterNumeroRequisicaodaReserva gives for this unit and
    ''' parnrNotaReservaSaldo, with no check added here.
    ''' </summary>
    Public Function obterNumeroRequisicao(ByVal parCdUnidadeGestora As Short, ByVal parnrNotaReservaSaldo As Integer) As Integer

        Return glfAdmDespesasDAO.obterNumeroRequisicaodaReserva(parCdUnidadeGestora, parnrNotaReservaSaldo)

    End Function

End Class
