' Holds a process's item data in in-memory containers: the items in ItemObjeto with a backup copy,
' their expense and extra-account links, lots, work/service types, a price table and a list of
' clsRateioLoteItemExclusivoViewModel entries. The IProcessoItens properties hand out the
' containers themselves, so other objects work on the same rows. The constructor gives the Lote
' container its five fields. The backup copy is compared with ItemObjeto to find removed items,
' which are passed to ExcluiItemObjeto, and ItensSeminLC123 lists items whose inLC123_06 value is
' blank.
Imports System.Collections.Generic
Imports SULibrary
Imports Newtonsoft.Json
Imports Torravo.LC.Comum

Partial Public Class clsProcessoItens
    Implements IProcessoItens

    Dim glfItemObjeto As New clsContainer
    ''' <summary>
    ''' Backup of ItemObjeto rows; funIdentificaInclusaoExclusaoItemObjeto deletes from it, so it is
    ''' changed by that call.
    ''' </summary>
    Dim glfItemObjetoBkp As New clsContainer
    Dim glfItemDespesa As New clsContainer
    Dim glfItemContaExtra As New clsContainer
    Dim glfLote As New clsContainer

    ''' <summary>
    ''' Starts as a new IProcessoClass that is not linked to anything, until the Processo property
    ''' assigns the owning process.
    ''' </summary>
    Private glfIProcesso As IProcesso = New IProcessoClass

    Private glfItemObjetoTipoObraServico As New clsContainer
    Private glfItemTabelaPrecoProcesso As New clsContainer

    Private glfListaRateioLoteExclusivoMeEpp As List(Of clsRateioLoteItemExclusivoViewModel) = New List(Of clsRateioLoteItemExclusivoViewModel)


    ''' <summary>
    ''' Defines Lote's schema when the object is built, so rows can be inserted without further
    ''' setup; PERCENTUAL_COTA is a currency field and LOTE_EXCLUSIVO_ME_EPP is text.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfLote.AddField("Lote", enuContainerDataType.DATATYPELONG)
        glfLote.AddField("NmLote", enuContainerDataType.DATATYPECHAR)
        glfLote.AddField("vlLimiteLote", enuContainerDataType.DATATYPECURRENCY)

        glfLote.AddField("PERCENTUAL_COTA", enuContainerDataType.DATATYPECURRENCY)

        glfLote.AddField("LOTE_EXCLUSIVO_ME_EPP", enuContainerDataType.DATATYPECHAR)
    End Sub

    ''' <summary>
    ''' Finds items that are in the backup but no longer in ItemObjeto and passes each one to
    ''' ExcluiItemObjeto. Example: the backup holds items 1, 2 and 3 of lot 1 and ItemObjeto holds
    ''' items 1 and 3; backup rows 1 and 3 are deleted, leaving item 2, so ExcluiItemObjeto(1, 2,
    ''' its ID) is called. Returns False at the first failed exclusion, or after showing any error.
    ''' </summary>
    Private Function funIdentificaInclusaoExclusaoItemObjeto() As Boolean

        On Error GoTo TrataErro

        Dim lclInseriuItem As Boolean

        lclInseriuItem = False
        'marca como não inseriu item. apenas para criar a variável

        With glfItemObjetoBkp
            .MoveFirst()
            Do Until .EOF
                'no primeiro loop para cada item do rsgrdItem
                'procura no rsItemObjeto
                'no segundo loop para cada item do rsItemObjeto
                'se não encontrar marca Inclusão de objeto
                glfItemObjeto.MoveFirst()
                Do Until glfItemObjeto.EOF
                    ' A backup row counts as still present only when LOTE, NRITEM, CDMATERIAL and
                    ' ID all match a current row.
                    If glfItemObjetoBkp.FieldByName("LOTE").AsInteger = glfItemObjeto.FieldByName("LOTE").AsInteger _
                    And glfItemObjetoBkp.FieldByName("NRITEM").AsInteger = glfItemObjeto.FieldByName("NRITEM").AsInteger _
                    And glfItemObjetoBkp.FieldByName("CDMATERIAL").AsInteger = glfItemObjeto.FieldByName("CDMATERIAL").AsInteger _
                    And glfItemObjetoBkp.FieldByName("ID").AsInteger = glfItemObjeto.FieldByName("ID").AsInteger Then
                        lclInseriuItem = True
                        Exit Do
                    End If
                    glfItemObjeto.MoveNext()
                Loop
                ' A matched backup row is deleted without MoveNext, so the loop depends on Delete
                ' repositioning the cursor; unmatched rows advance it.
                If lclInseriuItem Then
                    .Delete()
                Else
                    .MoveNext()
                End If

                ' The flag is reset for each backup row, so one match cannot cause the next row to
                ' be deleted.
                lclInseriuItem = False
            Loop

            ' Only removed items are left at this point; an empty backup means nothing was
            ' removed, and the result is True.
            If .Count > 0 Then

                glfItemObjetoBkp.MoveFirst()
                Do Until glfItemObjetoBkp.EOF
                    If Not ExcluiItemObjeto(glfItemObjetoBkp.FieldByName("LOTE").AsInteger, glfItemObjetoBkp.FieldByName("NRITEM").AsInteger, glfItemObjetoBkp.FieldByName("ID").AsInteger) Then
                        funIdentificaInclusaoExclusaoItemObjeto = False
                        Exit Function
                    End If
                    glfItemObjetoBkp.MoveNext()
                Loop
            End If

        End With
        funIdentificaInclusaoExclusaoItemObjeto = True

        Exit Function


TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funIdentificaInclusaoExclusaoItemObjeto = False
        Exit Function

    End Function

    ''' <summary>
    ''' Setters replace the container reference, so whoever assigns a container shares its rows with
    ''' this class.
    ''' </summary>
    Private Property IProcessoItens_ItemContaExtra() As clsContainer Implements IProcessoItens.ItemContaExtra
        Get
            IProcessoItens_ItemContaExtra = glfItemContaExtra
        End Get
        Set(ByVal vNewValue As clsContainer)
            glfItemContaExtra = vNewValue
        End Set
    End Property

    Private Property IProcessoItens_ItemDespesa() As clsContainer Implements IProcessoItens.ItemDespesa
        Get
            IProcessoItens_ItemDespesa = glfItemDespesa
        End Get
        Set(ByVal vNewValue As clsContainer)
            glfItemDespesa = vNewValue
        End Set
    End Property

    Private Property IProcessoItens_ItemObjeto() As clsContainer Implements IProcessoItens.ItemObjeto
        Get
            IProcessoItens_ItemObjeto = glfItemObjeto
        End Get
        Set(ByVal vNewValue As clsContainer)
            glfItemObjeto = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns a new container with Lote, Item, Material and Descrição for each item whose
    ''' inLC123_06 value is empty after Trim, so " " also counts. It leaves ItemObjeto's cursor at
    ''' EOF. If an error happens before the result is assigned, a message is shown and Nothing is
    ''' returned.
    ''' </summary>
    Private Function IProcessoItens_ItensSeminLC123() As clsContainer Implements IProcessoItens.ItensSeminLC123

        Dim lofItensSemInLC123_06 As clsContainer = New clsContainer

        Try
            lofItensSemInLC123_06.AddField("Lote", enuContainerDataType.DATATYPELONG)
            lofItensSemInLC123_06.AddField("Item", enuContainerDataType.DATATYPELONG)
            lofItensSemInLC123_06.AddField("Material", enuContainerDataType.DATATYPELONG)
            lofItensSemInLC123_06.AddField("Descrição", enuContainerDataType.DATATYPECHAR)

            With glfItemObjeto
                .MoveFirst()
                Do While Not .EOF
                    If Trim(.FieldByName("inLC123_06").AsString) = vbNullString Then
                        lofItensSemInLC123_06.Insert()
                        lofItensSemInLC123_06.FieldByName("Lote").AsInteger = .FieldByName("Lote").AsInteger
                        lofItensSemInLC123_06.FieldByName("Item").AsInteger = .FieldByName("nrItem").AsInteger
                        lofItensSemInLC123_06.FieldByName("Material").AsInteger = .FieldByName("cdMaterial").AsInteger
                        lofItensSemInLC123_06.FieldByName("Descrição").AsString = .FieldByName("daMaterial").AsString
                    End If

                    .MoveNext()
                Loop
            End With

            IProcessoItens_ItensSeminLC123 = lofItensSemInLC123_06

            ' Clearing the local variable does not affect the container already assigned as the
            ' result.
            lofItensSemInLC123_06 = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function

    Private Function IProcessoItens_PossuiValorCotacaoZerado() As Boolean Implements IProcessoItens.PossuiValorCotacaoZerado
        Return funPossuiValorCotacaoZerado()
    End Function

    Private Property IProcessoItens_Processo() As IProcesso Implements IProcessoItens.Processo
        Get
            IProcessoItens_Processo = glfIProcesso
        End Get
        Set(ByVal vNewValue As IProcesso)
            glfIProcesso = vNewValue
        End Set
    End Property

    Private Property IProcessoItens_Lote() As clsContainer Implements IProcessoItens.Lote
        Get
            IProcessoItens_Lote = glfLote
        End Get
        Set(ByVal vNewValue As clsContainer)
            glfLote = vNewValue
        End Set
    End Property

    Private Property IProcessoItens_TipoObraServico() As clsContainer Implements IProcessoItens.TipoObraServico
        Get
            IProcessoItens_TipoObraServico = glfItemObjetoTipoObraServico
        End Get
        Set(ByVal vNewValue As clsContainer)
            glfItemObjetoTipoObraServico = vNewValue
        End Set
    End Property

    Private Property IProcessoItens_ItemTabelaPrecoProcesso() As clsContainer
        Get
            IProcessoItens_ItemTabelaPrecoProcesso = glfItemTabelaPrecoProcesso
        End Get
        Set(ByVal vNewValue As clsContainer)
            glfItemTabelaPrecoProcesso = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Public access to the shared list; assigning replaces the list reference rather than copying
    ''' entries.
    ''' </summary>
    Public Property RateioLotesExclusivos() As List(Of clsRateioLoteItemExclusivoViewModel) Implements IProcessoItens.RateioLotesExclusivos
        Get
            RateioLotesExclusivos = glfListaRateioLoteExclusivoMeEpp
        End Get
        Set(ByVal value As List(Of clsRateioLoteItemExclusivoViewModel))
            glfListaRateioLoteExclusivoMeEpp = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up parCdTipo in TIPO_EXECUCAO by ID. It returns that ID when a row exists and 0
    ''' otherwise; for example, 3 returns 3 only if TIPO_EXECUCAO has ID 3. The value is read as
    ''' Integer and widened to Long on return.
    ''' </summary>
    Private Function funRetornaIDTipoExecucao(ByVal parCdTipo As Integer) As Long

        Dim locSQL As String = vbNullString
        Dim lofTipoExecucao As New clsContainer
        Dim locIDTipo As Integer = 0

        ' vbCr and the tab only format the SQL text; they do not change the query.
        locSQL = locSQL & vbCr & "	 SELECT ID FROM TIPO_EXECUCAO "
        locSQL = locSQL & vbCr & "  WHERE ID = " & parCdTipo

        lofTipoExecucao.LoadFromSQL(locSQL, Nothing, 0, False)

        If Not lofTipoExecucao.EOF Then

            locIDTipo = lofTipoExecucao.FieldByName("ID").AsInteger

        End If

        Return locIDTipo

    End Function

    ''' <summary>
    ''' Runs the Lote schema setup so the container has its fields before any caller uses it.
    ''' </summary>
    Public Sub New()

        Class_Initialize_VB6()

    End Sub

End Class
