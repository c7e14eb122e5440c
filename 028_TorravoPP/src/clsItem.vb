' Loads, validates and records the entry of one asset item that can be of three kinds (0
' patrimonial, 1 comodato, 2 alugado), held behind an IItem strategy chosen at runtime. Callers
' set TipoInicializacao and TipoItem, then call InicializaItem, which turns a code, plate,
' tombamento or cdBemTcePR into a cdItem, checks the stored kind through the shared glfTipoItemObj
' and creates and loads the matching strategy. ValidaItemConsulta then runs optional checks on the
' loaded item. GravaIngresso saves the kind record, the item, its entry movement and companion
' movements, passing glfMenu to each and keeping the entry key.
Imports VBLibrary
Imports [AS].Comum
Imports SULibrary
Imports System.Windows.Forms
Imports System.Math

Partial Public Class clsItem
    ''' <summary>
    ''' Set only by InicializaTipoDoItem and stays Nothing until then, so Item and every method that
    ''' reads Me.Item need a successful initialization first.
    ''' </summary>
    Private glfItemStrategy As IItem
    Private glfConsultaF2 As clsConsultaF2

    ''' <summary>
    ''' Armazena o menu para auditoria
    ''' </summary>
    Private glfMenu As Object

    ''' <summary>
    ''' Filled only by GravaIngresso once the entry movement is saved; it keeps the Integer default
    ''' 0 until then.
    ''' </summary>
    Private glfChMovimentoIngresso As Integer
    ''' <summary>
    ''' Chooses the lookup used by InicializaItem: 0 code, 1 plate, 2 cdBemTcePR, 3 tombamento. Any
    ''' other value matches no case, so InicializaItem returns True without loading anything.
    ''' </summary>
    Private glfTipoInicializacao As Int16
    ''' <summary>
    ''' Requested kind, passed to the lookups and compared with the stored kind in ValidaTipoItem,
    ''' where 4 and 5 act as wider matches instead of exact kinds.
    ''' </summary>
    Private glfTipoItem As Int16
    ''' <summary>
    ''' Shared kind record for the current item: the code and plate lookups fill it, TipoItemObj
    ''' exposes it, and GravaIngresso reloads, overwrites and saves it.
    ''' </summary>
    Private glfTipoItemObj As New clsTipoItem
    ''' <summary>
    ''' The enum value is kept as its number in an Int16, and InicializaItem reads it back against
    ''' the literal cases 0 to 3.
    ''' </summary>
    Public WriteOnly Property TipoInicializacao() As modPPComum.EnumTipoPesquisa
        Set(ByVal value As modPPComum.EnumTipoPesquisa)
            glfTipoInicializacao = value
        End Set
    End Property
    ''' <summary>
    ''' Informa 0 -> Patrimonal
    ''' 	    1 -> Comodato
    ''' 	    2 -> Alugado
    ''' </summary>
    Public WriteOnly Property TipoItem() As Int16
        Set(ByVal value As Int16)
            ' Any Int16 is accepted here; besides 0 to 2, ValidaTipoItem also gives meaning to 4
            ' and 5.
            glfTipoItem = value
        End Set
    End Property
    ''' <summary>
    ''' Retorna o tipo do item
    ''' </summary>
    Public ReadOnly Property TipoItemObj() As clsTipoItem
        Get
            ' Returns the same instance the lookups fill, so a caller holding it sees later
            ' reloads made by this class.
            TipoItemObj = glfTipoItemObj
        End Get
    End Property


    ''' <summary>
    ''' Armazena o menu para auditoria
    ''' </summary>
    Public WriteOnly Property menu()
        Set(ByVal Value)
            ' Kept untyped and only handed on: GravaIngresso assigns it to the item and to each
            ' movement object before that object saves.
            glfMenu = Value
        End Set
    End Property


    ''' <summary>
    ''' Creates a new strategy for kinds 0, 1 and 2. Any other value leaves the current strategy
    ''' unchanged, which is Nothing if none was set. ValidaTipoItem calls this with the kind read
    ''' from the database.
    ''' </summary>
    Public Sub InicializaTipoDoItem(pTipoItem As Int16)
        Select Case pTipoItem
            Case 0 ' Patrimonial
                glfItemStrategy = New clsItemPatrimonial
            Case 1 'Comodato
                glfItemStrategy = New clsItemComodato
            Case 2 'Alugado
                glfItemStrategy = New clsItemAlugado
        End Select
    End Sub

    ''' <summary>
    ''' Returns the current strategy without creating one; it is Nothing before InicializaTipoDoItem
    ''' has matched a kind.
    ''' </summary>
    Public ReadOnly Property Item() As IItem
        Get
            Item = glfItemStrategy
        End Get
    End Property

    ''' <summary>
    ''' Key of the entry movement saved by the last successful GravaIngresso on this instance,
    ''' otherwise 0.
    ''' </summary>
    Public ReadOnly Property ChMovimentoIngresso() As Integer
        Get
            ChMovimentoIngresso = glfChMovimentoIngresso
        End Get
    End Property

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, leaving its reason in
    ''' pMensagem. Returns True only when every enabled check passes; an exception goes to
    ''' supTrataErro and the result stays False.
    ''' </summary>
    Public Function ValidaItemConsulta(pCdUnidadeGestora As Int16, _
                                       pDtReferencia As Date, _
                                       pTipoValidacaoItemAtivo As modPPComum.enumItemAtivoBaixado, _
                                       pValidaMovimentacoes As Boolean, _
                                       pValidaIngressoContabil As Boolean, _
                                       ByRef pMensagem As String, _
                                       pTipoOperacaoForm As modPPComum.enumTipoOperacaoForm, _
                                       pCdClasseRed As Integer, _
                                       pCdLocalRed As Integer) As Boolean

        ' The kind is taken from the strategy's runtime type, not from glfTipoItem, so it reflects
        ' the stored kind even when 4 or 5 was requested. With no strategy set, no TypeOf test
        ' matches and the value stays 0.
        Dim vlfTipoItem As Int16
        ValidaItemConsulta = False
        Try

            If TypeOf glfItemStrategy Is clsItemPatrimonial Then
                vlfTipoItem = 0
            ElseIf TypeOf glfItemStrategy Is clsItemComodato Then
                vlfTipoItem = 1
            ElseIf TypeOf glfItemStrategy Is clsItemAlugado Then
                vlfTipoItem = 2
            End If


            ' The plate check for the given UG always runs, using the current user; its own
            ' message is returned unchanged.
            If fugValidaCodigoPlacaPorUGInformada(vlfTipoItem, 0, Me.Item.CdItem, pCdUnidadeGestora, glbCdUsuario, pMensagem) = False Then
                Exit Function
            End If

            ' And binds tighter than OrElse, so this is two pairs: the item is active at the date
            ' and the mode is SomenteAtivo, or inactive and the mode is Somentebaixado. Either
            ' pair fails with the strategy's own situation message. Ativo is asked twice for the
            ' same date.
            If pTipoValidacaoItemAtivo <> enumItemAtivoBaixado.SemValidacao Then
                If Me.Item.Ativo(pDtReferencia) = True And pTipoValidacaoItemAtivo = enumItemAtivoBaixado.SomenteAtivo OrElse _
                Me.Item.Ativo(pDtReferencia) = False And pTipoValidacaoItemAtivo = enumItemAtivoBaixado.Somentebaixado Then
                    pMensagem = Item.MensagemSituacaoItem
                    Exit Function
                End If
            End If
            ' Optional check that the item is contábil and that its contábil entry is not later
            ' than the reference date.
            If pValidaIngressoContabil Then
                If Not ValidaDataIngressoContabil(pDtReferencia, pMensagem, pTipoOperacaoForm) Then
                    Exit Function
                End If
            End If

            ' When movement checks are requested, a blocking situation at the reference date fails
            ' with the message the strategy provides.
            If pValidaMovimentacoes Then
                If Me.Item.PossuiSituacaoImpeditiva(pDtReferencia) Then
                    pMensagem = Item.MensagemSituacaoItem
                    Exit Function
                End If
            End If

            ' The location/class check runs when either reduced code is non-zero; with both at 0
            ' it is skipped. Or evaluates both sides, which is harmless for these integers.
            If pCdClasseRed <> 0 Or pCdLocalRed <> 0 Then
                If Not ValidaItemLocalClass(pDtReferencia, pCdUnidadeGestora, pCdClasseRed, pCdLocalRed, pMensagem) Then
                    Exit Function
                End If
            End If

            ValidaItemConsulta = True
        Catch ex As Exception
            ' The error is passed to supTrataErro; nothing here sets pMensagem, so the caller sees
            ' False with whatever message was already there.
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Loads the item's contábil-flag movement and fails in three cases: the load fails, the item
    ''' is not contábil (text depends on the form's operation), or the movement is dated after the
    ''' reference date.
    ''' </summary>
    Private Function ValidaDataIngressoContabil(pDtReferencia As Date, ByRef pMensagem As String, pTipoOperacaoForm As modPPComum.enumTipoOperacaoForm) As Boolean
        Dim vlfClsMovimentoInContabil As New clsMovimentoInContabil

        ValidaDataIngressoContabil = False
        Try
            If Not vlfClsMovimentoInContabil.InicializaPorItem(Me.Item.CdItem) Then
                pMensagem = "Erro ao acessar o registro de Ingresso Contábil"
                Exit Function
            End If

            If vlfClsMovimentoInContabil.InContabil = False Then
                If pTipoOperacaoForm = enumTipoOperacaoForm.ConsultaRelatorio Then
                    pMensagem = "Não é permitida a consulta de item não contábil."
                Else
                    pMensagem = "Não é permitida a movimentação de item não contábil."
                End If
                Exit Function
            End If

            ' Example: contábil entry on 10/03 with reference 05/03 fails. For Movimentacao the
            ' text gets the "Movimentação não permitida." prefix; for other operations &= appends
            ' to whatever pMensagem already held.
            If vlfClsMovimentoInContabil.DtMovimento > pDtReferencia Then
                If pTipoOperacaoForm = enumTipoOperacaoForm.Movimentacao Then
                    pMensagem = "Movimentação não permitida. "
                End If

                ' The date is turned into text by string concatenation, so its format follows the
                ' current culture.
                pMensagem &= "A data informada é anterior ao Ingresso Contábil do Item (" & CType(vlfClsMovimentoInContabil.DtMovimento, Date) & ")."
                Exit Function
            End If

            ValidaDataIngressoContabil = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Inicialização do objeto
    ''' </summary>
    ''' <param name="pValor">Objeto, de acordo com a inicialização definida pela propriedade TipoInicializacao</param>
    ''' <remarks>placa -> string
    ''' 	 codigo -> long
    ''' 	 tombamento -> string
    ''' </remarks>
    Public Function InicializaItem(pCdUnidadeGestora As Int16, _
                                   ByRef pMensagem As String, _
                                   pValor As Object, _
                                   pDtReferencia As Date, _
                                   pTipoOperacaoForm As modPPComum.enumTipoOperacaoForm) As Boolean

        ' pValor is read according to the mode: Val is applied for codes, so "12A" becomes 12 and
        ' text with no leading digits becomes 0, which is then looked up like any other code.
        InicializaItem = False
        Try
            ' Case order does not matter; each value reaches at most one lookup, and a value
            ' outside 0 to 3 falls through to True.
            Select Case glfTipoInicializacao
                Case 0    ' codigo
                    If InicializaItemTipoCodigo(glfTipoItem, Val(pValor), pMensagem) = False Then
                        Exit Function
                    End If

                Case 1   ' Placa
                    ' Only the plate lookup receives the reference date, the UG and the form
                    ' operation.
                    If Me.InicializaItemTipoPlaca(glfTipoItem, pValor, pDtReferencia, pMensagem, pCdUnidadeGestora, pTipoOperacaoForm) = False Then
                        Exit Function
                    End If

                Case 3   ' Tombamento
                    If InicializaItemTipoTombamento(glfTipoItem, pValor, pMensagem) = False Then
                        Exit Function
                    End If

                Case 2   ' cdBemTcePR
                    If InicializaItemTipocdBemTcePR(glfTipoItem, pValor, pMensagem) = False Then
                        Exit Function
                    End If

            End Select
            InicializaItem = True
        Catch
            ' Errors here are shown to the user in a message box, unlike the helpers, which pass
            ' them to supTrataErro; the result stays False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Table choice: kind Patrimonial reads ITEM and every other kind value reads ITEMCOMODATO. The
    ''' found cdItem then goes through the code lookup, which checks the kind again.
    ''' </summary>
    Private Function InicializaItemTipocdBemTcePR(pTipoItem As Int16, pNrcdBemTcePR As String, ByRef pMensagem As String) As Boolean

        Dim vlItem As String

        If pTipoItem = modPPComum.enumTipoItem.Patrimonial Then
            vlItem = "ITEM"
        Else
            vlItem = "ITEMCOMODATO"
        End If
        InicializaItemTipocdBemTcePR = False


        Try
            ' supValorSQL returns the default 0 when no row matches, so an unknown cdBemTcePR ends
            ' in the code lookup with cdItem 0 and that lookup's failure message.
            InicializaItemTipocdBemTcePR = InicializaItemTipoCodigo( _
                                                pTipoItem, _
                                                Val(supValorSQL( _
                                                    "SELECT cdItem FROM " & vlItem & " WHERE cdBemTcePR = " & _
                                                        fugAjustaCampoSQL(pNrcdBemTcePR, enuContainerDataType.enubjsContainerString, False), 0, glbDataBaseODBC, "cdItem", 0)), pMensagem)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Function


    ''' <summary>
    ''' Always searches ITEM, whatever the requested kind; ValidaTipoItem inside the code lookup
    ''' then rejects a mismatch. A missing tombamento becomes cdItem 0, as in the cdBemTcePR lookup.
    ''' </summary>
    Private Function InicializaItemTipoTombamento(pTipoItem As Int16, pNrTombamento As String, ByRef pMensagem As String) As Boolean
        InicializaItemTipoTombamento = False
        Try
            InicializaItemTipoTombamento = InicializaItemTipoCodigo( _
                                                pTipoItem, _
                                                Val(supValorSQL( _
                                                    "SELECT cdItem FROM ITEM WHERE nrTombamento = " & _
                                                        fugAjustaCampoSQL(pNrTombamento, enuContainerDataType.enubjsContainerString, False), 0, glbDataBaseODBC, "cdItem", 0)), pMensagem)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' ID 0 means the kind record was not found. Otherwise requested 4 accepts any stored kind, 5
    ''' accepts stored 0 or 1, and any other value must equal the stored kind. Example: requested 5
    ''' and stored 2 gives "Item informado é do tipo Alugado.". On success the strategy is built
    ''' from the stored kind.
    ''' </summary>
    Private Function ValidaTipoItem(pClsTipoItem As clsTipoItem, pTipoItemInformado As Int16, ByRef pMensagem As String) As Boolean
        ValidaTipoItem = False
        Try

            If pClsTipoItem.ID = 0 Then
                pMensagem = "Item não cadastrado."
                Exit Function
            End If

            'Se o tipo informado for diferente de todos (tpItem 4) e não seja a exceção tipo "todos (tpItem 5) podendo ser patrimonial ou comodato" 
            'e a comparação  do tipo item, for diferente do tipo informado
            If pTipoItemInformado <> 4 AndAlso Not (pTipoItemInformado = 5 And (pClsTipoItem.tpItem = 0 Or pClsTipoItem.tpItem = 1)) AndAlso pClsTipoItem.tpItem <> pTipoItemInformado Then
                ' Stored 0 is named Patrimonial, 1 Comodato, and any other value Alugado.
                pMensagem = "Item informado é do tipo " & If(pClsTipoItem.tpItem = 0, "Patrimonial", If(pClsTipoItem.tpItem = 1, "Comodato", "Alugado")) & "."
                Exit Function
            End If

            ' Uses the stored tpItem, not the requested value, so a 4 or 5 request still gets the
            ' right strategy class.
            InicializaTipoDoItem(pClsTipoItem.tpItem)

            ValidaTipoItem = True
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Loads the strategy created by ValidaTipoItem from the kind record's cdItem and fails when
    ''' the load reports an error or finds no row (ID 0). It has no Try of its own, so exceptions
    ''' reach the caller's handler.
    ''' </summary>
    Private Function InicializaItemPorTipoItem(pTipoItem As clsTipoItem, ByRef pMensagem As String) As Boolean
        InicializaItemPorTipoItem = False
        If Me.Item.InicializaPorCodigo(pTipoItem.CdItem) = False Then
            pMensagem = "Ocorreu problema na cosulta ao item."
            Exit Function
        End If

        If Me.Item.ID = 0 Then
            pMensagem = "Item não cadastrado"
            Exit Function
        End If

        InicializaItemPorTipoItem = True
    End Function

    ''' <summary>
    ''' Inicializa Item, por placa e tb verifica a placa 
    ''' </summary>
    Public Function InicializaItemTipoPlaca(pTipoItem As Int16, pNrPlaca As String, pDtMovimento As Date, ByRef pMensagem As String, pCdUnidadeGestora As Int16, pTipoOperacaoForm As modPPComum.enumTipoOperacaoForm) As Boolean
        ' Looks up the kind record by plate with 4 and glfTipoItem as arguments; on failure any
        ' message InicializaPorPlaca set is replaced by "Item não encontrado.".
        InicializaItemTipoPlaca = False
        Try
            If glfTipoItemObj.InicializaPorPlaca(pNrPlaca, pDtMovimento, pMensagem, 4, glfTipoItem, pCdUnidadeGestora, pTipoOperacaoForm) = False Then
                pMensagem = "Item não encontrado."
                Exit Function
            End If


            ' The kind is checked against pTipoItem while the lookup above used glfTipoItem; on
            ' the InicializaItem path both hold the same value.
            If ValidaTipoItem(glfTipoItemObj, pTipoItem, pMensagem) = False Then
                Exit Function
            End If

            If InicializaItemPorTipoItem(glfTipoItemObj, pMensagem) = False Then
                Exit Function
            End If

            InicializaItemTipoPlaca = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Three steps that must run in this order: load the kind record, check its kind and create the
    ''' strategy, then load the item through that strategy. The tombamento and cdBemTcePR lookups
    ''' end here too.
    ''' </summary>
    Public Function InicializaItemTipoCodigo(pTipoItem As Int16, pcdItem As Integer, ByRef pMensagem As String) As Boolean
        InicializaItemTipoCodigo = False
        Try
            If glfTipoItemObj.InicializaPorCodigo(pcdItem) Then
                If ValidaTipoItem(glfTipoItemObj, pTipoItem, pMensagem) = False Then
                    Exit Function
                End If
            Else
                pMensagem = "Item não encontrado."
                Exit Function
            End If

            If InicializaItemPorTipoItem(glfTipoItemObj, pMensagem) = False Then
                Exit Function
            End If

            InicializaItemTipoCodigo = True


        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Returns True and sets pCdItemComPlaca when another item holds the plate at the reference
    ''' date. For each MovimentoPlaca row with that plate, the inner query finds the item's latest
    ''' plate up to the date and its latest movement type across the three movement tables. The
    ''' outer filter drops the item itself, items whose latest type is 'B' and items whose latest
    ''' plate differs. Example: item 10 moved from plate A to B, item 20 now has A; checking item 30
    ''' with A returns 20.
    ''' </summary>
    Public Function PlacaDuplicadaBD(pcdItem As Integer, pPlaca As String, pCdUGDestino, pDtReferencia As Date, ByRef pCdItemComPlaca) As Boolean
        PlacaDuplicadaBD = False
        Dim vlDados As DAORecordset
        Try

            If Not supConsultaSQL("Select CdItem from " & _
                                "  (Select " & _
                                "     MovimentoPlaca.CdItem, " & _
                                "    (Select Localizacao.CdUnidadeGestora from Localizacao " & _
                                "       Where Localizacao.CdLocalReduzido = ( " & _
                                "         Select Top 1 Movimento.CdLocalAtual from Movimento " & _
                                "           Where " & _
                                "            Movimento.CdItem = MovimentoPlaca.CdItem and " & _
                                "            Movimento.InTipoMovimento IN ('I','T') and " & _
                                "            Movimento.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                                "           Order By " & _
                                "           Movimento.DtMovimento Desc, " & _
                                "           Movimento.ChMovimento Desc " & _
                            "         Union " & _
                                "         Select Top 1 MovimentoComodato.CdLocalAtual from MovimentoComodato " & _
                                "           Where " & _
                                "             MovimentoComodato.CdItem = MovimentoPlaca.CdItem and " & _
                                "             MovimentoComodato.InTipoMovimento IN ('I','T') and " & _
                                "             MovimentoComodato.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                                "           Order By " & _
                                "             MovimentoComodato.DTMOVIMENTO Desc," & _
                        "             MovimentoComodato.ChMovimento Desc " & _
                        "         Union " & _
                        "         Select Top 1 MovimentoAlugado.CdLocalAtual from MovimentoAlugado " & _
                        "           Where " & _
                        "             MovimentoAlugado.CdItem = MovimentoPlaca.CdItem and " & _
                        "             MovimentoAlugado.InTipoMovimento in ('I','T') and " & _
                        "             MovimentoAlugado.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                        "           Order By " & _
                        "             MovimentoAlugado.DtMovimento Desc, " & _
                        "             MovimentoAlugado.ChMovimento Desc) " & _
                        "    ) as Cd_UG_Movimento_Placa, " & _
                        "    (Select Top 1 Movimento_Placa_Item.NrPlaca from " & _
                        "       MovimentoPlaca as Movimento_Placa_Item " & _
                        "       Where Movimento_Placa_Item.CdItem = MovimentoPlaca.CdItem And " & _
                        "             Movimento_Placa_Item.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                        "       Order By " & _
                        "       Movimento_Placa_Item.DtMovimento Desc, " & _
                        "       Movimento_Placa_Item.ChMovimento Desc " & _
                        "    ) as Nr_Placa_Atual, " & _
                        "    (Select Top 1 Movimento.InTipoMovimento from Movimento " & _
                        "       Where " & _
                        "         Movimento.CdItem = MovimentoPlaca.CdItem And " & _
                        "         Movimento.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                        "       Order By " & _
                        "         Movimento.DtMovimento Desc, " & _
                        "         Movimento.ChMovimento Desc " & _
                        "     Union " & _
                        "     Select Top 1 MovimentoComodato.InTipoMovimento from MovimentoComodato " & _
                        "       Where " & _
                        "         MovimentoComodato.CdItem = MovimentoPlaca.CdItem and " & _
                        "         MovimentoComodato.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                        "       Order By " & _
                        "         MovimentoComodato.DtMovimento Desc, " & _
                        "         MovimentoComodato.ChMovimento Desc " & _
                        "     Union " & _
                        "     Select Top 1 MovimentoAlugado.InTipoMovimento from MovimentoAlugado " & _
                        "       Where " & _
                        "         MovimentoAlugado.CdItem = MovimentoPlaca.CdItem and " & _
                        "         MovimentoAlugado.DtMovimento <= " & supRetornaDataSQL(pDtReferencia) & _
                        "       Order By " & _
                        "         MovimentoAlugado.DtMovimento Desc, " & _
                        "         MovimentoAlugado.ChMovimento Desc" & _
                        "  ) AS Tp_Movimento " & _
                        "  From " & _
                        "  MovimentoPlaca " & _
                        "  Where " & _
                        "  MovimentoPlaca.NrPlaca = '" & Replace(pPlaca, "'", "''") & "'" & _
                        "  ) as Placa_Item " & _
                        " Where " & _
                        " Placa_Item.CdItem <> " & pcdItem & " and " & _
                        " Placa_Item.Tp_Movimento <> 'B' and " & _
                        " Placa_Item.Nr_Placa_Atual = '" & Replace(pPlaca, "'", "''") & "'" _
                        , 0, glbDataBaseODBC, vlDados) Then
                Exit Function
            End If

            ' No row means no duplicate: the result is False and pCdItemComPlaca is left
            ' untouched.
            If vlDados.EOF Then
                vlDados.Close()
                Exit Function
            End If

            ' If several items match, only the first row's CdItem is returned.
            pCdItemComPlaca = vlDados("CdItem").Value

            vlDados.Close()

            PlacaDuplicadaBD = True

        Catch
            ' Errors are shown to the user and the result stays False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Realiza o ingresso de um item Patrimonial
    ''' </summary>
    ''' <param name="pDtMovimento">Data de Movimento</param>
    ''' <param name="pDsInfoComplementar">Descrição da informação complementar dos novos dados informados.</param>
    ''' <param name="pChMovtoContabilCP">Chave do movimento contábil a ser gerado, referente a interface Control P (Imobilizado),
    ''' que comtempla a alteração de todos os dados exceto valor complementar.</param>
    ''' <param name="pFundamentoLegal">Classe com os dados de fundamento Legal.</param>
    Private Sub IngressoMovto(pMovimento As IMovimento, pDtMovimento As Date, pDsInfoComplementar As String, _
                              pChMovtoContabilCP As Integer, pFundamentoLegal As clsFundamentoLegal)

        ' Fills the entry movement for patrimonial and comodato items: type "I", the item's code,
        ' date and current location, the observation text, the fundamento legal fields and the
        ' contábil movement key.
        With pMovimento
            'Movimento de ingresso
            .inTipoMovimento = "I"
            .CDItem = Me.Item.CdItem
            .DtMovimento = pDtMovimento
            'Valor a ser reavaliado/depreciado é o valor que um imóvel foi adquirido.
            'Para os demais itens é o valor atual.
            If Me.Item.TipoItem = enumTipoItem.Patrimonial Then
                .vlAReavaliar = Me.Item.vlAquisicao
            Else
                .vlAReavaliar = Me.Item.vlAtual
            End If
            .CdLocalAtual = Me.Item.cdLocalizacao
            .dsObservacao = pDsInfoComplementar
            ' Val reads the leading digits of the number text, so "12/2020" gives 12 and an empty
            ' text gives 0.
            .NrFundamentoLegal = Val(pFundamentoLegal.Numero)
            .tpFundamento = pFundamentoLegal.Codigo
            .AnoFundamento = pFundamentoLegal.Ano
            ' Descriptions longer than 50 characters keep only their first 50; shorter ones are
            ' stored whole.
            .dsFundamento = Left(pFundamentoLegal.Descricao, 50)
            .ChMovimentoContabilCP = pChMovtoContabilCP

        End With

    End Sub


    ''' <summary>
    ''' For an alugado item, a movement with no key yet is filled as a new entry with zero motive,
    ''' no previous location, no reversal flag and an empty observation; an existing movement only
    ''' gets its value refreshed from the item's current value.
    ''' </summary>
    Private Sub IngressoMovtoAlugado(pMovimento As IMovimento, pDtMovimento As Date)

        If pMovimento.ChMovimento = 0 Then
            pMovimento.inTipoMovimento = "I"
            pMovimento.CDItem = Me.Item.CdItem
            pMovimento.DtMovimento = pDtMovimento
            pMovimento.cdMotivo = 0
            pMovimento.vlAReavaliar = Me.Item.vlAtual
            pMovimento.cdLocalAnterior = 0
            pMovimento.CdLocalAtual = Me.Item.cdLocalizacao
            pMovimento.InEstorno = False
            pMovimento.dsObservacao = ""
        Else
            pMovimento.vlAReavaliar = Me.Item.vlAtual
        End If


    End Sub

    ''' <summary>
    ''' Grava o ingresso de um item
    ''' </summary>
    ''' <returns>Numérica indicando o ChMovimento do movimento de ingresso
    ''' Em caso de erro retorna zero</returns>
    ''' <param name="pDsInfoComplementar">Descrição da informação complementar dos novos dados informados.</param>
    ''' <param name="pChMovtoContabilCP">Chave do movimento contábil a ser gerado, referente a interface Control P (Imobilizado),
    ''' que comtempla a alteração de todos os dados exceto valor complementar.</param>
    ''' <param name="pChMovtoContabilCPVlComp">Chave do movimento contábil a ser gerado, referente a interface Control P (Imobilizado),
    ''' que comtempla a alteração APENAS do valor complementar.</param>
    ''' <param name="pFundamentoLegal">Classe com os dados de fundamento Legal.</param>
    Public Function GravaIngresso(pDtMovimento As Date, pDsInfoComplementar As String, _
                                  pChMovtoContabilCP As Integer, pChMovtoContabilCPVlComp As Integer, pFundamentoLegal As clsFundamentoLegal) As Boolean

        ' True when the item already has an ID on entry. In that case the plate, class, situation,
        ' condition and complementary-value movements are skipped, and depreciation movements are
        ' removed before being saved again, dated from the first contábil entry.
        Dim vlfInclusao As Boolean

        ' Taken before any save so it reflects the item's state when the method was called.
        vlfInclusao = (Me.Item.ID <> 0)

        GravaIngresso = False

        ' The reload's result is ignored; code, plate and kind are then overwritten from the item,
        ' so the saved kind record always matches the item.
        Call glfTipoItemObj.InicializaPorCodigo(Me.Item.CdItem)
        glfTipoItemObj.CdItem = Me.Item.CdItem
        glfTipoItemObj.nrPlaca = Me.Item.nrPlaca
        glfTipoItemObj.tpItem = Me.Item.TipoItem
        ' Saves are nested: kind record, item, entry movement, then companions. A failed step
        ' returns False and later steps do not run; steps already saved remain as they are.
        If glfTipoItemObj.Grava = True Then
            Me.Item.menu = glfMenu
            If Me.Item.Grava Then
                Dim vlfClsMovimento As New clsMovimento

                'Inicializa Movimento
                vlfClsMovimento.InicializaMovimento(Me.Item.TipoItem)
                vlfClsMovimento.Movimento.InicializaMovimentoIngresso(Me.Item.CdItem)

                ' Alugado items go through the short filler; other kinds also receive observation,
                ' fundamento legal and contábil key.
                If Me.Item.TipoItem = enumTipoItem.Alugado Then
                    'Item alugado
                    IngressoMovtoAlugado(vlfClsMovimento.Movimento, pDtMovimento)
                Else
                    'Item Patrimonial ou comodato
                    IngressoMovto(vlfClsMovimento.Movimento, pDtMovimento, pDsInfoComplementar, pChMovtoContabilCP, pFundamentoLegal)
                End If


                ' The menu must be set before Grava, as for every object saved here.
                vlfClsMovimento.Movimento.Menu = glfMenu
                If vlfClsMovimento.Grava Then
                    'preenche a chave do ingresso, para ser utilizada posteriormente nos demais componentes de ingresso
                    glfChMovimentoIngresso = vlfClsMovimento.Movimento.ChMovimento

                    ' All five objects are created here even when the block below is skipped for
                    ' items that already had an ID.
                    Dim vlfClsMovimentoPlaca As New clsMovimentoPlaca, _
                        vlfClsMovimentoClassificacao As New clsMovimentoClassificacao, _
                        vlfClsMovimentoSituacao As New clsMovimentoSituacao, _
                        vlfClsMovimentoEstadoConserv As New clsMovimentoEstadoConserv, _
                        vlfClsMovimentoValorComplementar As New clsMovimentoVlComplementar

                    ' ----------------------------
                    ' não gerar movimento de inclusão de comodato para itens cadastrados via placa
                    ' ****** revisão 13591
                    If Not vlfInclusao Then


                        ' The plate movement uses the date of the saved entry movement rather than
                        ' pDtMovimento.
                        With vlfClsMovimentoPlaca
                            .InMovimentoAlteracao = False
                            .CdItem = Me.Item.CdItem
                            ' In VB an empty string compares equal to Nothing, so both an empty
                            ' and a missing plate are stored as Nothing.
                            If Me.Item.nrPlaca = Nothing Then
                                .nrPlaca = Nothing
                            Else
                                .nrPlaca = Me.Item.nrPlaca
                            End If
                            .DtMovimento = vlfClsMovimento.Movimento.DtMovimento
                        End With

                        vlfClsMovimentoPlaca.menu = glfMenu
                        If Not vlfClsMovimentoPlaca.Grava Then
                            Exit Function
                        End If

                        ' Linked to the entry through ChMovimentoReferencia, so the classification
                        ' can be traced back to its ingress.
                        With vlfClsMovimentoClassificacao
                            .InMovimentoAlteracao = False
                            .CdItem = Me.Item.CdItem
                            .DtMovimento = pDtMovimento
                            .CdClasseReduzido = Me.Item.cdClassificacao
                            .ChMovimentoReferencia = vlfClsMovimento.Movimento.ChMovimento
                        End With

                        vlfClsMovimentoClassificacao.menu = glfMenu
                        If Not vlfClsMovimentoClassificacao.Grava Then
                            Exit Function
                        End If


                        ' The situation movement also carries the item's kind, unlike the plate
                        ' and class movements.
                        With vlfClsMovimentoSituacao
                            ' INICIO BD - 9008
                            .dtSituacao = pDtMovimento
                            ' FIM BD - 9008
                            .CdItem = Me.Item.CdItem
                            .cdSituacao = Me.Item.cdSituacao
                            .InMovimentoAlteracao = False
                            .TipoItem = Me.Item.TipoItem
                        End With


                        vlfClsMovimentoSituacao.menu = glfMenu
                        If vlfClsMovimentoSituacao.Grava = False Then
                            Exit Function
                        End If

                        ' 14446
                        With vlfClsMovimentoEstadoConserv
                            ' Records the initial condition code with the same date as the entry.
                            .tpItem = Me.Item.TipoItem
                            .DtMovimento = pDtMovimento
                            .CdItem = Me.Item.CdItem
                            .CdEstadoConser = Me.Item.CdEstadoConser
                            .InMovimentoAlteracao = False
                        End With
                        vlfClsMovimentoEstadoConserv.menu = glfMenu

                        If Not vlfClsMovimentoEstadoConserv.Grava Then
                            Exit Function
                        End If

                        ' Only patrimonial or comodato items with a positive complementary value
                        ' get this movement; a value of 0 skips it. The parentheses make the kind
                        ' test apply before And.
                        If (Me.Item.TipoItem = enumTipoItem.Patrimonial Or Me.Item.TipoItem = enumTipoItem.Comodato) And Me.Item.VlComplementar > 0 Then
                            ' Any existing complementary-value record for the item and date is
                            ' loaded first, and a failed load stops the save.
                            If Not vlfClsMovimentoValorComplementar.InicializaPorItemData(Me.Item.CdItem, vlfClsMovimento.Movimento.DtMovimento) Then
                                Exit Function
                            End If

                            '' Alterada chamada para que seja chamada a função de inicialização por Item e data.
                            With vlfClsMovimentoValorComplementar

                                ' Inside this block vlfInclusao is always False, so this writes
                                ' False.
                                .InMovimentoAlteracao = vlfInclusao
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = pDtMovimento
                                .VlComplementar = Me.Item.VlComplementar
                                .dsValorComplementar = Me.Item.dsValorComplementar
                                .ChMovimentoContabilCP = pChMovtoContabilCPVlComp

                                ' Seta inEstorno com Falso para gerar documento contábil
                                ' no ingresso ou alteração de Comodatos importados do Control P
                                ' OS 2523
                                .InEstorno = False
                                .ChMovimentoReferencia = vlfClsMovimento.Movimento.ChMovimento
                                .CdTpIngresso = Item.CdTpIngresso
                                .cdFornecedor = Item.cdFornecedor

                                ' Invoice, series, agreement and bidding process are copied only
                                ' for patrimonial items; for comodato they keep whatever the
                                ' loaded record held.
                                If Me.Item.TipoItem = enumTipoItem.Patrimonial Then
                                    .nrNotaFiscal = Item.nrNotaFiscal
                                    .nrSerie = Item.nrSerie
                                    .cdConvenio = Item.cdConvenio
                                    .nmProcLict = Item.nmProcLict
                                End If

                            End With


                            vlfClsMovimentoValorComplementar.menu = glfMenu
                            If vlfClsMovimentoValorComplementar.Grava = False Then
                                Exit Function
                            End If

                        End If

                    End If

                    ' incluso
                    Dim vlfClsMovimentoInContabil As New clsMovimentoInContabil, vlfDtMovIngresso As Date,
                        vlClsMovimentoInDepreciavel As New clsMovimentoInDepreciavel,
                        vlClsMovimentoMetDepreciacao As New clsMovimentoMetDepreciacao,
                        vlClsMovimentoVidaUtil As New clsMovimentoVidaUtil,
                        vlClsMovimentoUnidadeMedida As New clsMovimentoUnidadeMedida,
                        vlClsMovimentoValorResidual As New clsMovimentoValorResidual

                    ' Movimento inContabil e inDepreciavel
                    If Me.Item.TipoItem = enumTipoItem.Patrimonial Or Me.Item.TipoItem = enumTipoItem.Comodato Then
                        ' The load result is ignored; a ChMovimento of 0 is then read as "no
                        ' contábil movement yet".
                        Call vlfClsMovimentoInContabil.InicializaPorItem(Me.Item.CdItem)

                        ' A contábil movement is written when none exists or when the stored flag
                        ' differs from the item's.
                        If vlfClsMovimentoInContabil.ChMovimento = 0 Or _
                            vlfClsMovimentoInContabil.InContabil <> Me.Item.InContabil Then

                            With vlfClsMovimentoInContabil
                                .InMovimentoAlteracao = vlfInclusao
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = pDtMovimento
                                .InContabil = Me.Item.InContabil
                            End With

                            vlfClsMovimentoInContabil.menu = glfMenu
                            If vlfClsMovimentoInContabil.Grava = False Then
                                Exit Function
                            End If

                        End If

                        'Movimento de Depreciavel
                        If vlfInclusao Then
                            ' For items that already had an ID, depreciation movements are dated
                            ' at the first contábil entry read from the database, after the save
                            ' above; if none is found the fallback date of
                            ' RetornaDataIngressoContabil is used.
                            vlfDtMovIngresso = RetornaDataIngressoContabil()
                        Else
                            vlfDtMovIngresso = pDtMovimento
                        End If


                        Call vlClsMovimentoInDepreciavel.InicializaPorItem(Me.Item.CdItem)
                        ' Parenthesized as (no movement yet And item contábil) Or flag changed, so
                        ' a non-contábil item with no movement gets none here.
                        If (vlClsMovimentoInDepreciavel.ChMovimento = 0 And Me.Item.InContabil = True) Or _
                            vlClsMovimentoInDepreciavel.InDepreciavel <> Me.Item.InDepreciavel Then
                            With vlClsMovimentoInDepreciavel
                                .InMovimentoAlteracao = False
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = vlfDtMovIngresso
                                ' Item 15117
                                .InDepreciavel = Me.Item.InDepreciavel
                            End With

                            vlClsMovimentoInDepreciavel.menu = glfMenu
                            ' OrElse short-circuits: for items that already had an ID, Exclui runs
                            ' first and Grava runs only if it succeeded; for new items only Grava
                            ' runs. Either failure stops the save.
                            If (vlfInclusao AndAlso Not vlClsMovimentoInDepreciavel.Exclui) OrElse Not vlClsMovimentoInDepreciavel.Grava Then
                                Exit Function
                            End If
                        End If

                        'Movimento de Metodo de Depreciação
                        Call vlClsMovimentoMetDepreciacao.InicializaPorItem(Me.Item.CdItem)
                        ' A non-depreciable item has its method movement removed and none saved;
                        ' the same rule applies to the useful life, unit and residual movements
                        ' below.
                        If Me.Item.InDepreciavel = False Then
                            If vlClsMovimentoMetDepreciacao.Exclui = False Then
                                Exit Function
                            End If
                        ElseIf (vlClsMovimentoMetDepreciacao.ChMovimento = 0 And Me.Item.InDepreciavel = True) Or _
                            vlClsMovimentoMetDepreciacao.CdMetodoDepreciacao <> Me.Item.CdMetodoDepreciacao Then
                            With vlClsMovimentoMetDepreciacao
                                .InMovimentoAlteracao = False
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = vlfDtMovIngresso
                                .CdMetodoDepreciacao = Me.Item.CdMetodoDepreciacao
                            End With

                            vlClsMovimentoMetDepreciacao.menu = glfMenu
                            ' Same removal-then-save order as for the depreciable flag.
                            If (vlfInclusao AndAlso Not vlClsMovimentoMetDepreciacao.Exclui) OrElse vlClsMovimentoMetDepreciacao.Grava = False Then
                                Exit Function
                            End If
                        End If

                        'Movimento de Metodo de vida util
                        Call vlClsMovimentoVidaUtil.InicializaPorItem(Me.Item.CdItem)
                        ' Useful life follows the same rule: removed when the item is not
                        ' depreciable, otherwise written when missing or changed.
                        If Me.Item.InDepreciavel = False Then
                            If vlClsMovimentoVidaUtil.Exclui = False Then
                                Exit Function
                            End If
                        ElseIf (vlClsMovimentoVidaUtil.ChMovimento = 0 And Me.Item.InDepreciavel = True) OrElse _
                                vlClsMovimentoVidaUtil.VidaUtil <> Me.Item.VidaUtil Then
                            With vlClsMovimentoVidaUtil
                                .InMovimentoAlteracao = False
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = vlfDtMovIngresso
                                .VidaUtil = Me.Item.VidaUtil
                            End With

                            vlClsMovimentoVidaUtil.menu = glfMenu
                            ' Same removal-then-save order as above.
                            If (vlfInclusao AndAlso Not vlClsMovimentoVidaUtil.Exclui) OrElse vlClsMovimentoVidaUtil.Grava = False Then
                                Exit Function
                            End If
                        End If


                        'Movimento de Unidade de Medida
                        Call vlClsMovimentoUnidadeMedida.InicializaPorItem(Me.Item.CdItem)
                        ' Unlike the other depreciation movements, a missing unit movement is
                        ' created only when the item has a non-zero unit code.
                        If Me.Item.InDepreciavel = False Then
                            If vlClsMovimentoUnidadeMedida.Exclui = False Then
                                Exit Function
                            End If
                        ElseIf (vlClsMovimentoUnidadeMedida.ChMovimento = 0 And Me.Item.CdUnidadeMedida <> 0) OrElse _
                            vlClsMovimentoUnidadeMedida.CdUnidadeMedida <> Me.Item.CdUnidadeMedida Then
                            With vlClsMovimentoUnidadeMedida
                                .InMovimentoAlteracao = False
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = vlfDtMovIngresso
                                .CdUnidadeMedida = Me.Item.CdUnidadeMedida
                            End With

                            vlClsMovimentoUnidadeMedida.menu = glfMenu
                            ' Same removal-then-save order as above.
                            If (vlfInclusao AndAlso Not vlClsMovimentoUnidadeMedida.Exclui) OrElse vlClsMovimentoUnidadeMedida.Grava = False Then
                                Exit Function
                            End If

                        End If

                        'Movimento de Valor Residual
                        Call vlClsMovimentoValorResidual.InicializaPorItem(Me.Item.CdItem)
                        ' Residual value follows the same rule: removed when the item is not
                        ' depreciable, otherwise written when missing or different.
                        If Me.Item.InDepreciavel = False Then
                            If vlClsMovimentoValorResidual.Exclui = False Then
                                Exit Function
                            End If
                        ElseIf (vlClsMovimentoValorResidual.ChMovimento = 0 And Me.Item.InDepreciavel = True) OrElse _
                            vlClsMovimentoValorResidual.VlResidual <> Me.Item.VlResidual Then
                            With vlClsMovimentoValorResidual
                                .InMovimentoAlteracao = False
                                .CdItem = Me.Item.CdItem
                                .DtMovimento = vlfDtMovIngresso
                                .VlResidual = Me.Item.VlResidual
                            End With

                            vlClsMovimentoValorResidual.menu = glfMenu
                            ' Same removal-then-save order as above.
                            If (vlfInclusao AndAlso Not vlClsMovimentoValorResidual.Exclui) OrElse vlClsMovimentoValorResidual.Grava = False Then
                                Exit Function
                            End If
                        End If

                    End If

                    ' Reached only after every step that applies has saved; alugado items skip the
                    ' contábil and depreciation block entirely.
                    GravaIngresso = True
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Retorna a primeira data de ingresso contábil
    ''' </summary>
    Public Function RetornaDataIngressoContabil() As Date
        ' Fallback returned when no row is found or an error occurs.
        RetornaDataIngressoContabil = #12/30/1899#
        Try
            ' supValorSQL returns the fallback when no row matches; only one value is read even if
            ' several rows carry the flag. Needs a loaded Item for the code.
            RetornaDataIngressoContabil = CType(supValorSQL("SELECT dtMovimento FROM MOVIMENTOINCONTABIL WHERE inContabil = -1 AND cdItem = " & Me.Item.CdItem, 0, glbDataBaseODBC, "DtMovimento", #12/30/1899#), Date)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Builds a container with four fields and one row per recordset row; an empty result gives a
    ''' container with fields but no rows.
    ''' </summary>
    Private Function MontaContainerConsultaf2(pSQL As String) As clsContainer
        Dim vlfDados As DAORecordset, vlfContainer As New clsContainer

        vlfContainer.AddField("CDItem", enuContainerDataType.enuClsContainerLong)
        vlfContainer.AddField("nrPlaca", enuContainerDataType.enubjsContainerString)
        vlfContainer.AddField("dsReduzida", enuContainerDataType.enubjsContainerString)
        vlfContainer.AddField("cdUnidadeGestora", enuContainerDataType.enubjsContainerString)

        If supConsultaSQL(pSQL, 512, glbDataBaseODBC, vlfDados) = False Then
            ' A failed query returns Nothing instead of an empty container, so callers must check
            ' for it.
            vlfContainer = Nothing
            Exit Function
        End If

        Do While vlfDados.EOF = False
            vlfContainer.Insert()
            vlfContainer.Fields("cditem").asInteger = vlfDados("CdItem").Value
            vlfContainer.Fields("nrplaca").asstring = vlfDados("nrPlaca").Value
            vlfContainer.Fields("dsReduzida").asstring = vlfDados("DsReduzida").Value
            vlfContainer.Fields("cdunidadegestora").asstring = vlfDados("CdUnidadeGestora").Value
            vlfDados.MoveNext()
        Loop

        vlfDados.Close()

        MontaContainerConsultaf2 = vlfContainer

    End Function

    ''' <summary>
    ''' Solicita que o usuário informe a placa do item
    ''' Retorno a chave do item baseado pela placa informada e UG movimento de placa
    ''' </summary>
    ''' <param name="pCdUnidadeGestora">Unidade Gestora da  inicialização</param>
    ''' <param name="pTipoItem">Tipode item: 0 -> Patrimonial
    ''' ' 			1 -> Comodato
    ''' ' 			2 -> Alugado</param>
    ''' <param name="pNrPlaca">Numero da placa informada</param>
    ''' <returns>Chave do item</returns>
    Public Function RetornaCodigoItemPorPlaca(pCdUnidadeGestora As Int16, pTipoItem As Int16, pNrPlaca As String) As Integer
        ' Counts the items of the kind's table whose plate matches and whose location, at its
        ' latest dtVigencia, belongs to the UG. One match returns its code; several open a
        ' selection dialog; none shows a message. The result is 0 whenever no code is found.
        Dim vlfDados As DAORecordset, vlfsqlFrom As String
        RetornaCodigoItemPorPlaca = 0
        vlfsqlFrom = ""
        Try

            ' Only 0, 1 and 2 set a table name.
            Select Case pTipoItem
                Case Is = 0
                    vlfsqlFrom = "Item"
                Case Is = 1
                    vlfsqlFrom = "ItemComodato"
                Case Is = 2
                    vlfsqlFrom = "ItemAlugado"
            End Select


            ' Each location is joined only through its row with the latest dtVigencia, and items
            ' with an empty plate are excluded from the count.
            If supCreateRecordset(" SELECT COUNT(I.nrPlaca) qtdPlaca" & _
                            " FROM " & vlfsqlFrom & " I" & _
                            " INNER JOIN Localizacao L ON I.cdLocalizacao = L.cdLocalReduzido" & _
                            "                         AND L.dtVigencia = (select max(l2.dtvigencia)" & _
                            "                                             from localizacao l2" & _
                            "                                             where l2.cdLocalReduzido = l.cdLocalReduzido)" & _
                            " WHERE L.cdUnidadeGestora = " & fugAjustaCampoSQL(pCdUnidadeGestora, enuContainerDataType.enuClsContainerLong, False) & _
                            "   AND I.nrPlaca = " & fugAjustaCampoSQL(pNrPlaca, enuContainerDataType.enubjsContainerString, False) & _
                            "   AND I.nrPlaca <> " & fugAjustaCampoSQL("", enuContainerDataType.enubjsContainerString, False) _
                            , 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, vlfDados) Then


                If Not vlfDados.EOF AndAlso Not IsNull(vlfDados("qtdPlaca").Value) Then

                    ' Exactly one match: the same filter is run again to read its code.
                    If vlfDados("qtdPlaca").Value = 1 Then

                        If supCreateRecordset(" SELECT I.cdItem " & _
                                               " FROM " & vlfsqlFrom & " I" & _
                                               " INNER JOIN Localizacao L ON I.cdLocalizacao = L.cdLocalReduzido" & _
                                               "                         AND L.dtVigencia = (select max(l2.dtvigencia)" & _
                                               "                                             from localizacao l2" & _
                                               "                                             where l2.cdLocalReduzido = l.cdLocalReduzido)" & _
                                               " WHERE L.cdUnidadeGestora = " & fugAjustaCampoSQL(pCdUnidadeGestora, enuContainerDataType.enuClsContainerLong, False) & _
                                               "   AND I.nrPlaca = " & fugAjustaCampoSQL(pNrPlaca, enuContainerDataType.enubjsContainerString, False) & _
                                               "   AND I.nrPlaca <> " & fugAjustaCampoSQL("", enuContainerDataType.enubjsContainerString, False) _
                                               , 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, vlfDados) Then

                            If Not vlfDados.EOF AndAlso Not IsNull(vlfDados("CdItem").Value) Then
                                RetornaCodigoItemPorPlaca = vlfDados("CdItem").Value
                            End If
                        End If
                        ' Returns here even if the second query finds nothing, leaving the result
                        ' at 0.
                        Exit Function
                    End If

                    ' Several items share the plate in the UG, so the user is asked to pick one.
                    If vlfDados("qtdPlaca").Value > 1 Then
                        supSMsgBox("A placa informada esta registrada para mais de um item para a Unidade Gestora. Selecione qual destes itens deseja informar.", vbExclamation)

                        ' The selection search is pre-filled with the plate and UG and uses
                        ' today's date, not a reference date.
                        modPPComum.funConsultaCodigoPlacaPorUnidadeGestoraNovo( _
                                                                                105, _
                                                                                pTipoItem, _
                                                                                0, _
                                                                                pCdUnidadeGestora, _
                                                                                True, _
                                                                                Today, _
                                                                                True, _
                                                                                0, _
                                                                                0, _
                                                                                pNrPlaca, _
                                                                                "", _
                                                                                #12/30/1899#, _
                                                                                #12/30/1899#, _
                                                                                "", _
                                                                                 False)


                        ' The choice is read only when glbItemSelect is not empty; a cancelled
                        ' selection leaves the result at 0.
                        If glbItemSelect <> "" Then
                            RetornaCodigoItemPorPlaca = supRetiraRetorno()
                        End If
                        Exit Function
                    End If

                    ' Reached when the count is 0: the user is told and 0 is returned.
                    supSMsgBox("Item não encontrato. " & vbCrLf & _
                               "Verifique se a placa do item está correta e se o mesmo pertence a Unidade Gestora informada.", vbExclamation)

                End If
            End If

        Catch
            ' Errors are shown to the user and the result stays 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Class
