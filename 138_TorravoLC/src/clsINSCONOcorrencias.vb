' Records occurrences against a bidding process for five kinds of linked data: expenses, items,
' item-expense pairs, agencies and reserves. Each class wraps one object held in the base class's
' glpObjeto and overrides Grava. Grava turns the object's codes into database IDs, saves a parent
' row through a DAO, then saves an occurrence row keyed on that parent's ID with the caller's
' occurrence type and date. The parent must be written first because its ID is read back from the
' DAO after its Grava call. A failed lookup leaves a message in pMensagem and returns False;
' otherwise True is returned once the saves have been issued.
Imports [AS].Comum


''' <summary>
''' Links a budget expense to the process. The expense is identified by year, expense code, funding
''' source code and application code.
''' </summary>
Public Class clsINSCON_OcorrenciaDespesa

    Inherits clsINSCON_Ocorrencia(Of clsINSCON_ObjDespesa)


    Public Sub New(pObjeto As clsINSCON_ObjDespesa)
        MyBase.New(pObjeto)

    End Sub

    ''' <summary>
    ''' Returns False without a message when no object was supplied; pIdGravado is not assigned
    ''' anywhere in this method.
    ''' </summary>
    Public Overrides Function Grava(pMenu As Object,
                                    pData As DateTime,
                                    pIdProcessoLicitatorio As Integer,
                                    pIdTipoOcorrenciaDAO As Integer,
                                    ByRef pMensagem As String,
                                    pConsultaBanco As Boolean,
                                    Optional ByRef pIdOcorrenciaGravada As Integer = 0,
                                    Optional ByRef pIdGravado As Integer = 0) As Boolean

        If MyBase.glpObjeto Is Nothing Then Return False

        '+ Obter os IDs
        Dim lIdDespesa As Integer = 0
        Dim lIdFonteRecurso As Integer = 0
        Dim lIdAplicacao As Integer = 0

        ' Converts the four codes into table IDs in one call. A False result stops the method
        ' before anything is written, with pMensagem passed straight through to the helper.
        If Not BuscaIdDespesaFonteAplicacao(MyBase.glpObjeto.Ano, MyBase.glpObjeto.CodigoDespesa, MyBase.glpObjeto.CodigoFonteRecurso, MyBase.glpObjeto.CodigoAplicacao, lIdDespesa, lIdFonteRecurso, lIdAplicacao, pMensagem) Then Return False

        '+ Gravar a Despesa
        Dim lObjDespesa As New clsDAO_INSCON_DESPESA(pIdProcessoLicitatorio, lIdDespesa, lIdFonteRecurso, lIdAplicacao, pConsultaBanco)

        ' The expense row is saved first because its ID, read on the next line, becomes the key of
        ' the occurrence row.
        lObjDespesa.Grava(pMenu, False, "")

        '+ Gravar a ocorrência da Despesa
        Dim lObjDespesaOcorrencia As New clsDAO_INSCON_DESPESA_OCORRENCIA(lObjDespesa.ID, pIdTipoOcorrenciaDAO, pData, pConsultaBanco)
        lObjDespesaOcorrencia.Grava(pMenu, False, "")
        ' Hands the new occurrence's ID back to the caller through the optional ByRef parameter.
        pIdOcorrenciaGravada = lObjDespesaOcorrencia.ID

        Return True

    End Function

End Class


''' <summary>
''' Links a lot/item pair to the process, together with its descriptions, material code, execution
''' type and quantity range.
''' </summary>
Public Class clsINSCON_OcorrenciaItem

    Inherits clsINSCON_Ocorrencia(Of clsINSCON_ObjItem)


    Public Sub New(pObjeto As clsINSCON_ObjItem)
        MyBase.New(pObjeto)

    End Sub

    Public Overrides Function Grava(pMenu As Object,
                                    pData As DateTime,
                                    pIdProcessoLicitatorio As Integer,
                                    pIdTipoOcorrenciaDAO As Integer,
                                    ByRef pMensagem As String,
                                    pConsultaBanco As Boolean,
                                    Optional ByRef pIdOcorrenciaGravada As Integer = 0,
                                    Optional ByRef pIdGravado As Integer = 0) As Boolean

        ' After this check the item DAO is built from the object's fields. The execution type is
        ' converted with CShort and mapped to an ID through clsTipoExecucaoItemDespesa, so a value
        ' that cannot fit a Short throws before anything is saved.
        If MyBase.glpObjeto Is Nothing Then Return False

        '+ Gravar o Item
        Dim lObjItem As New clsDAO_INSCON_ITEM(MyBase.glpObjeto.NumeroLote,
                                               MyBase.glpObjeto.DescricaoLote,
                                               MyBase.glpObjeto.DescricaoItem,
                                               MyBase.glpObjeto.DescricaoAbreviadaItem,
                                               MyBase.glpObjeto.NumeroItem,
                                               pIdProcessoLicitatorio,
                                               MyBase.glpObjeto.CodigoMaterial,
                                               New clsTipoExecucaoItemDespesa(CShort(MyBase.glpObjeto.TipoExecucaoItem)).ID,
                                               MyBase.glpObjeto.TipoQuantidade,
                                               MyBase.glpObjeto.QuantidadeMinima,
                                               MyBase.glpObjeto.QuantidadeMaxima,
                                               pConsultaBanco)

        ' Saving the item first gives it the ID that keys the occurrence. The occurrence carries
        ' the object's Quantidade and Valor, separate from the minimum and maximum quantities
        ' stored on the item.
        lObjItem.Grava(pMenu, False, "")

        '+ Gravar a ocorrência de Item
        Dim lObjItemOcorrencia As New clsDAO_INSCON_ITEM_OCORRENCIA(lObjItem.ID,
                                                                    pIdTipoOcorrenciaDAO,
                                                                    pData,
                                                                    MyBase.glpObjeto.Quantidade,
                                                                    MyBase.glpObjeto.Valor,
                                                                    pConsultaBanco)
        lObjItemOcorrencia.Grava(pMenu, False, "")
        ' Returns the occurrence's ID to the caller, as the expense variant does.
        pIdOcorrenciaGravada = lObjItemOcorrencia.ID

        Return True

    End Function

End Class


''' <summary>
''' Links an item that is already on the process to an expense that is already on the process.
''' Unlike the other classes it writes neither parent itself, and it fails if either one is absent.
''' </summary>
Public Class clsINSCON_OcorrenciaItemDespesa

    Inherits clsINSCON_Ocorrencia(Of clsINSCON_ObjItemDespesa)


    Public Sub New(glpObjeto As clsINSCON_ObjItemDespesa)
        MyBase.New(glpObjeto)

    End Sub

    Public Overrides Function Grava(pMenu As Object,
                                    pData As DateTime,
                                    pIdProcessoLicitatorio As Integer,
                                    pIdTipoOcorrenciaDAO As Integer,
                                    ByRef pMensagem As String,
                                    pConsultaBanco As Boolean,
                                    Optional ByRef pIdOcorrenciaGravada As Integer = 0,
                                    Optional ByRef pIdGravado As Integer = 0) As Boolean

        If MyBase.glpObjeto Is Nothing Then Return False

        '+ Obter ID do item
        Dim lObjDAO_INSCON_ITEM As New clsDAO_INSCON_ITEM(MyBase.glpObjeto.Item.NumeroLote, MyBase.glpObjeto.Item.NumeroItem, pIdProcessoLicitatorio)

        ' Grava is never called on this DAO, so its ID after construction serves as a lookup
        ' result. An ID of 0 means the pair is not tied to this process; for example, item 3 of
        ' lot 2 yields "O nº do item 3 do lote 2 não está relacionado ao processo."
        If lObjDAO_INSCON_ITEM.ID = 0 Then
            pMensagem = String.Format("O nº do item {0} do lote {1} não está relacionado ao processo.", MyBase.glpObjeto.Item.NumeroItem, MyBase.glpObjeto.Item.NumeroLote)
            Return False
        End If

        '+ Obter IDs da despesa, aplicação e fonte de recurso
        Dim lIdDespesa As Integer = 0
        Dim lIdFonteRecurso As Integer = 0
        Dim lIdAplicacao As Integer = 0

        If Not BuscaIdDespesaFonteAplicacao(MyBase.glpObjeto.Despesa.Ano, MyBase.glpObjeto.Despesa.CodigoDespesa, MyBase.glpObjeto.Despesa.CodigoFonteRecurso, MyBase.glpObjeto.Despesa.CodigoAplicacao, lIdDespesa, lIdFonteRecurso, lIdAplicacao, pMensagem) Then Return False

        '+ Obter ID da despesa
        Dim lObjDAO_INSCON_DESPESA As New clsDAO_INSCON_DESPESA(pIdProcessoLicitatorio, lIdDespesa, lIdFonteRecurso, lIdAplicacao, True)

        ' This call passes True instead of pConsultaBanco, and Grava is not called on this DAO. An
        ' ID of 0 after construction means the expense with these IDs is not linked to the
        ' process.
        If lObjDAO_INSCON_DESPESA.ID = 0 Then
            pMensagem = String.Format("O código da despesa {0} do exercício de {1} não está relacionado ao processo.", MyBase.glpObjeto.Despesa.CodigoDespesa, MyBase.glpObjeto.Despesa.Ano)
            Return False
        End If

        '+ Gravar parte dinâmica da despesa / item_despesa
        Dim lObjDAO_INSCON_ITEM_DESPESA As New clsDAO_INSCON_ITEM_DESPESA(lObjDAO_INSCON_ITEM.ID, lObjDAO_INSCON_DESPESA.ID, True)
        ' Writes the join row from both parent IDs, and its ID then keys the occurrence. The
        ' occurrence takes quantity and value from the object's Despesa part, not its Item part.
        lObjDAO_INSCON_ITEM_DESPESA.Grava(pMenu, False, "")

        '+ Gravar a ocorrência de item_despesa
        Dim lObjDAO_INSCON_ITEM_DESPESA_OCORRENCIA As New clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA(lObjDAO_INSCON_ITEM_DESPESA.ID,
                                                                                                pIdTipoOcorrenciaDAO,
                                                                                                pData,
                                                                                                MyBase.glpObjeto.Despesa.Quantidade,
                                                                                                MyBase.glpObjeto.Despesa.Valor,
                                                                                                pConsultaBanco)
        lObjDAO_INSCON_ITEM_DESPESA_OCORRENCIA.Grava(pMenu, False, "")
        pIdOcorrenciaGravada = lObjDAO_INSCON_ITEM_DESPESA_OCORRENCIA.ID

        Return True

    End Function

End Class


''' <summary>
''' Links a budget agency, identified by year and short code, to the process. It also stores the
''' administrative-process, requisition, protocol and document references.
''' </summary>
Public Class clsINSCON_OcorrenciaOrgao

    Inherits clsINSCON_Ocorrencia(Of clsINSCON_ObjOrgao)


    Public Sub New(pObjeto As clsINSCON_ObjOrgao)
        MyBase.New(pObjeto)

    End Sub

    Public Overrides Function Grava(pMenu As Object,
                                    pData As DateTime,
                                    pIdProcessoLicitatorio As Integer,
                                    pIdTipoOcorrenciaDAO As Integer,
                                    ByRef pMensagem As String,
                                    pConsultaBanco As Boolean,
                                    Optional ByRef pIdOcorrenciaGravada As Integer = 0,
                                    Optional ByRef pIdGravado As Integer = 0) As Boolean

        If MyBase.glpObjeto Is Nothing Then Return False

        '+ Obter o IDs
        Dim lIdOrgao As Integer = 0
        ' BuscaIdOrgao resolves the agency ID. A False result returns at once, with pMensagem
        ' passed through.
        If Not BuscaIdOrgao(MyBase.glpObjeto.Ano, MyBase.glpObjeto.CodigoReduzido, lIdOrgao, pMensagem) Then Return False

        With MyBase.glpObjeto
            '+ Gravar o Orgao
            Dim lObjOrgao As New clsDAO_INSCON_ORGAO(pIdProcessoLicitatorio,
                                                       lIdOrgao,
                                                       .AnoProcessoAdministrativo,
                                                       .MesProcessoAdministrativo,
                                                       .NumeroProcessoAdministrativo,
                                                       .ProcessoAdministrativoPrincipal,
                                                       .NumeroRequisicao,
                                                       .NumeroProtocolo,
                                                       .IdModulo1Doc,
                                                       .Chave1Doc,
                                                       pConsultaBanco)
            ' The agency row is saved before its occurrence, which is keyed on this row's ID.
            ' Neither optional ByRef output is assigned in this method, so callers get back
            ' whatever they passed in.
            lObjOrgao.Grava(pMenu, False, "")

            '+ Gravar a ocorrência de Orgao
            Dim lObjFaseOcorrencia As New clsDAO_INSCON_ORGAO_OCORRENCIA(lObjOrgao.ID,
                                                                           pIdTipoOcorrenciaDAO,
                                                                           pData,
                                                                           pConsultaBanco)
            lObjFaseOcorrencia.Grava(pMenu, False, "")

        End With

        Return True

    End Function

End Class

''' <summary>
''' Records a budget reserve for an expense of the process, optionally linked to a commitment
''' request. Its occurrence carries the integration movement ID and the movement amount.
''' </summary>
Public Class clsINSCON_OcorrenciaReserva

    Inherits clsINSCON_Ocorrencia(Of clsINSCON_ObjReserva)


    Public Sub New(pObjeto As clsINSCON_ObjReserva)
        MyBase.New(pObjeto)

    End Sub

    ''' <summary>
    ''' The last optional parameter receives the reserve's ID, not the occurrence's, and
    ''' pIdOcorrenciaGravada is left unset.
    ''' </summary>
    Public Overrides Function Grava(pMenu As Object,
                                    pData As DateTime,
                                    pIdProcessoLicitatorio As Integer,
                                    pIdTipoOcorrenciaDAO As Integer,
                                    ByRef pMensagem As String,
                                    pConsultaBanco As Boolean,
                                    Optional ByRef pIdOcorrenciaGravada As Integer = 0,
                                    Optional ByRef pIdReservaRecursoGravada As Integer = 0) As Boolean

        If MyBase.glpObjeto Is Nothing Then Return False

        Dim lProcessoReduzido As New clsProcessoLicitatorioReduzido(pIdProcessoLicitatorio)
        '+ Obter ID da despesa
        Dim lObjDAO_INSCON_DESPESA As New clsDAO_INSCON_DESPESA(pIdProcessoLicitatorio, MyBase.glpObjeto.Despesa.CodigoDespesa, MyBase.glpObjeto.Despesa.CodigoFonteRecurso, MyBase.glpObjeto.Despesa.CodigoAplicacao, MyBase.glpObjeto.Despesa.Ano)

        ' The expense DAO here is built directly from codes and year. ID 0 with EhRegistroPreco
        ' False sets the message and returns False. ID 0 with EhRegistroPreco True carries on, and
        ' the reserve is saved with expense ID 0.
        If lObjDAO_INSCON_DESPESA.ID = 0 And Not lProcessoReduzido.EhRegistroPreco Then
            pMensagem = String.Format("O código da despesa {0} do exercício de {1} não está relacionado ao processo.", MyBase.glpObjeto.Despesa.CodigoDespesa, MyBase.glpObjeto.Despesa.Ano)
            Return False
        End If

        Dim lObjDAO_INSCON_RESERVA As New clsDAO_INSCON_RESERVA(pIdProcessoLicitatorio,
                                                                 lObjDAO_INSCON_DESPESA.ID,
                                                                 MyBase.glpObjeto.Despesa.CodigoUnidadeGestora,
                                                                 MyBase.glpObjeto.Despesa.Ano,
                                                                 MyBase.glpObjeto.NumeroReservaCP,
                                                                 MyBase.glpObjeto.NumeroSolicitacao,
                                                                 pConsultaBanco)
        '+ Gravar a Reserva
        lObjDAO_INSCON_RESERVA.Grava(pMenu, False, "")

        '+ Grava vínculo com o pedido de empenho, também
        If MyBase.glpObjeto.PedidoEmpenho IsNot Nothing Then
            ' Only the two automatic commitment-request types create the reserve-to-request link;
            ' any other type, or no request, leaves the reserve unlinked. The link needs the
            ' reserve's ID, so it comes after the reserve's Grava.
            If MyBase.glpObjeto.PedidoEmpenho.TipoPedidoEmpenho = enuTipoPedidoEmpenhoNovo.Automatico_NovoProgramado Or
           MyBase.glpObjeto.PedidoEmpenho.TipoPedidoEmpenho = enuTipoPedidoEmpenhoNovo.Automatico_RegistroPreco Then

                Dim lObjDAO_INSCON_RESERVA_PE_D As New clsDAO_INSCON_RESERVA_PEDIDO_EMPENHO_DESPESA(lObjDAO_INSCON_RESERVA.ID,
                                                                                                     MyBase.glpObjeto.PedidoEmpenho.IdPedidoEmpenhoDespesa,
                                                                                                     pConsultaBanco)
                lObjDAO_INSCON_RESERVA_PE_D.Grava(pMenu, False, "")
            End If
        End If

        '+ Gravar a ocorrência da reserva
        Dim lObjDAO_INSCON_RESERVA_OCORRENCIA As New clsDAO_INSCON_RESERVA_OCORRENCIA(pIdTipoOcorrenciaDAO,
                                                                                       lObjDAO_INSCON_RESERVA.ID,
                                                                                       MyBase.glpObjeto.IdMovimentoIntegracao,
                                                                                       pData,
                                                                                       MyBase.glpObjeto.ValorMovimento,
                                                                                       pConsultaBanco)
        lObjDAO_INSCON_RESERVA_OCORRENCIA.Grava(pMenu, False, "")
        pIdReservaRecursoGravada = lObjDAO_INSCON_RESERVA.ID

        Return True

    End Function
End Class
