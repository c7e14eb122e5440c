' Manages one chart-of-accounts validity record from table PPAPlanoContaVigencia, together with
' its ordered level records, through the IContainerObjeto callbacks of a generic container screen.
' Screen controls are fetched from glfObjetosVinculados when AssociaObjetosVinculados runs. The
' date and description controls are copied back into glfServicosDB just before saving. Leaving the
' reference date field validates it, finds the matching validity id and loads the record, its
' levels and the joined mask through CarregaRegistro. After the main row is saved, DepoisGravar
' removes dropped levels, rebuilds the level rows from the grid with cumulative masks and saves
' them.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsPlanoContaVigencia
    Implements IContainerObjeto

    ''' <summary>
    ''' Taken from glfServicosDB.Data in the constructor and used as the current validity row by
    ''' every handler below.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Child level collection bound to clsPlanoContaNivel on SQL Server. Its DataView holds what
    ''' the grid edits, and its Dados is the copy that DepoisGravar rebuilds and saves.
    ''' </summary>
    Private glfPlanoContaNiveis As New clsObjBancoDados
    Private glfPlanoContaNiveisNegocio As New clsPlanoContaNivel
    Private glfObjetosVinculados As New clsObjetosVinculados
    Private glfdtReferencia As SUControls.SUMask
    Private glfdsPlanoConta As SUControls.SUMask
    Private glfMascara As SUControls.SUMask
    ''' <summary>
    ''' When set, CarregaRegistro selects with the no-lock service instead of the plain select.
    ''' </summary>
    Private glfNoLock As Boolean = False
    ''' <summary>
    ''' Set by the screen. When true, the date stays editable and an unknown date can start a new
    ''' validity. When false, Limpa preloads the current validity and the date is locked once a
    ''' record is loaded.
    ''' </summary>
    Private glfHabilitaCampoData As Boolean = False
    ''' <summary>
    ''' True only when fugLicencaUsoCliente returns False. Combined with an editable date, it
    ''' selects the lookup branch that may continue without an existing validity.
    ''' </summary>
    Private glfModoAdministrador As Boolean

    ''' <summary>
    ''' Called from New, so the level collection and its business object are ready before the
    ''' container calls Inicializar.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfDados = glfServicosDB.Data

        glfPlanoContaNiveis.Inicializar(glfPlanoContaNiveisNegocio, enuBancoFinanceira.enuSQLServer)

        glfModoAdministrador = Not fugLicencaUsoCliente()

    End Sub

    Public WriteOnly Property habilitaCampoData As Boolean
        Set(parValor As Boolean)
            glfHabilitaCampoData = parValor
        End Set
    End Property

    ''' <summary>
    ''' Exposes the same level collection that DepoisGravar saves, so the screen's grid edits what
    ''' gets written.
    ''' </summary>
    Public ReadOnly Property PlanoContaNiveis As clsObjBancoDados
        Get
            Return glfPlanoContaNiveis
        End Get
    End Property
#Region "IContainerObjeto"

    ''' <summary>
    ''' Always passes; the real required-field checks are in ValidarDados.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        If glfObjetosVinculados Is Nothing Then Exit Sub
        subAssociaObjetos()
    End Sub

    ''' <summary>
    ''' Only the reference date's button is handled; any other field reports True without doing
    ''' anything.
    ''' </summary>
    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        Dim fuwRetorno As Boolean = True

        Select Case parCampo

            Case modTabelas.PPAPlanoContaVigencia.DtReferencia
                fuwRetorno = ClickButton_BtnConsultaVigencia()

        End Select

        Return fuwRetorno
    End Function

    Private ReadOnly Property IContainerObjeto_DataView As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property

    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(parValor As Boolean)
            glfNoLock = parValor
        End Set
    End Property

    ''' <summary>
    ''' With generated ids, a new validity gets its idPlanoContaVigencia on save, and DepoisGravar
    ''' then copies that id into every level row.
    ''' </summary>
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        glfServicosDB.Inicializar("PPAPlanoContaVigencia", parDataBase, TipoParametro.Classe)
        glfServicosDB.CamposChave = "idPlanoContaVigencia"
        glfServicosDB.GeraId = True
    End Sub

    ''' <summary>
    ''' Checks run in this order: no levels in the grid fails with a message; an empty description,
    ''' both in the row and on screen, fails without a message and only moves focus back; otherwise
    ''' the data passes. parCancelarGravacao is not read.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        Dim fuwRetorno As Boolean = False

        If glfPlanoContaNiveis.DataView.Dados.Count = 0 Then
            parMsgRetorno = "Não é possível gravar o registro sem a estrutura de níveis cadastrada."
        ElseIf glfDados.FieldByName("dsPlanoContaVigencia").AsString = "" AndAlso _
               Not supCampoPreenchido(glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.dsPlanoContaVigencia)) Then
            Call subVoltaCampo(glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.dsPlanoContaVigencia))
        Else
            fuwRetorno = True
        End If


        Return fuwRetorno
    End Function

    ''' <summary>
    ''' Deletes in order: the group-account links of this validity's groups, found through a
    ''' subquery, and then the groups themselves. Returns True only when both statements succeed,
    ''' and the second does not run if the first fails.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Dim fuwMsg As Boolean
        Dim fuwBanco As RecordSetFinanceira = New RecordSetFinanceira()
        Dim fuwSQL As String

        fuwSQL = "Delete from PPAPlanoContaGruposContas where idPlanoContaGrupos in (select idPlanoContaGrupos from PPAPlanoContaGrupos where idPlanoContaVigencia = " & Me.glfServicosDB.Data.FieldByName("idPlanoContaVigencia").AsInteger & ")"
        fuwBanco.setSQL(fuwSQL, enuBancoFinanceira.enuSQLServer)

        If fuwBanco.Exec Then
            fuwSQL = "Delete from PPAPlanoContaGrupos where idPlanoContaVigencia = " & Me.glfServicosDB.Data.FieldByName("idPlanoContaVigencia").AsInteger
            fuwBanco.setSQL(fuwSQL, enuBancoFinanceira.enuSQLServer)

            If fuwBanco.Exec Then
                fuwMsg = True
            End If

        End If

        Return fuwMsg

    End Function

    ''' <summary>
    ''' Copies the on-screen date and description into the row right before the main save. Both
    ''' controls are dereferenced without a Nothing check.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Me.glfServicosDB("dtReferencia").AsDate = glfdtReferencia.Text
        Me.glfServicosDB("dsPlanoContaVigencia").AsString = glfdsPlanoConta.Text
        Return True
    End Function

    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Dim fuwMascara As String = ""
        Dim fuwRetorno As Boolean
        Dim fuwListaNivel As String

        ' Ids of the levels still in the grid, joined with commas, for example 4,7,9. When this is
        ' empty, the pruning step below is skipped.
        fuwListaNivel = Me.glfPlanoContaNiveis.DataView.Dados.FieldByName("idPlanoContaNivel").Join(",")
        fuwRetorno = False

        If fuwListaNivel <> "" Then
            ' Deletes saved levels of this validity that are no longer in the grid, but keeps rows
            ' flagged ehMascaraLegal = 'S'.
            Call funExcluiRegistros("idPlanoContaVigencia = " & Me.glfDados.FieldByName("idPlanoContaVigencia").AsInteger & " AND ehMascaraLegal <> 'S' AND idPlanoContaNivel not in (" & fuwListaNivel & ")", "PPAPlanoContaNivel")
        End If

        ' Replaces the saved copy with the grid contents and walks it in nrNivel order, so each
        ' row gets the parent id and the mask of all levels up to it. For example, masks 9, 99 and
        ' 999 give 9, 9.99 and 9.99.999.
        With Me.glfPlanoContaNiveis.Dados
            .DeleteAll()
            .LoadFromContainer(Me.glfPlanoContaNiveis.DataView.Dados)
            .OrderBy("nrNivel")
            .MoveFirst()

            fuwMascara = ""

            While Not .EOF
                If fuwMascara = "" Then
                    fuwMascara = .FieldByName("mascaraNivel").AsString
                Else
                    fuwMascara += "." & .FieldByName("mascaraNivel").AsString
                End If
                .FieldByName("idPlanoContaVigencia").AsInteger = Me.glfDados.FieldByName("idPlanoContaVigencia").AsInteger
                .FieldByName("mascaraAteNivel").AsString = fuwMascara

                .MoveNext()
            End While

        End With

        ' On failure, the returned message is shown only when it is not empty, and DepoisGravar
        ' returns False.
        If Not Me.glfPlanoContaNiveis.Grava(True, parMensagemErro) Then
            If parMensagemErro <> "" Then
                supSMsgBox(parMensagemErro, vbExclamation)
            End If
        Else
            fuwRetorno = True
        End If


        Return fuwRetorno
    End Function

    ''' <summary>
    ''' Selects with parWhere, then orders by dtReferencia and moves to the last row, so the latest
    ''' validity among the matches becomes current.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Dim fuwRetorno As Boolean

        If glfNoLock Then
            Me.glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            Me.glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        Me.glfServicosDB.Selecionar(parWhere)

        fuwRetorno = (Me.glfServicosDB.Data.Count > 0)

        Me.glfServicosDB.Data.OrderBy("dtReferencia")
        Me.glfServicosDB.Data.MoveLast()

        If fuwRetorno Then

            Call subCarregaCamposVinculados()

            ' Levels are loaded only for a found validity, and the joined level mask is then
            ' displayed.
            Call Me.glfPlanoContaNiveis.CarregaRegistro("idPlanoContaVigencia = " & Me.glfDados.FieldByName("idPlanoContaVigencia").AsString, True)
            Call subCarregaMascaraVigencia("mascaraNivel")
        End If

        ' With an editable date and no match, levels are loaded for id 0 and the load still
        ' reports success, which lets the user build a new validity. The administrator branch of
        ' LostFocus_dtReferencia relies on this when the date is unknown.
        If Not fuwRetorno And glfHabilitaCampoData Then
            Call Me.glfPlanoContaNiveis.CarregaRegistro("idPlanoContaVigencia = 0", True)
            Call subCarregaMascaraVigencia("mascaraNivel")
            fuwRetorno = True
        End If

        Return fuwRetorno
    End Function

    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        Dim fuwRetorno As Boolean
        Dim fuwDataVigencia As Date

        ' Clears the row and unlocks the date that LostFocus_dtReferencia may have disabled.
        Me.glfServicosDB.Data.DeleteAll()

        glfdtReferencia.Enabled = True

        If Not glfdsPlanoConta Is Nothing Then
            ' A variável glfdsPlanoConta só será verdadeira se estiver em tela.
            Me.glfPlanoContaNiveis.Limpa()
            Call subLimpaCamposVinculados()
        End If

        If Not glfHabilitaCampoData Then
            ' Se a variável HabilitaCampoData estiver desmarcada, sempre carrega a vigência atual.
            fuwDataVigencia = fugBuscaVigenciaCadastroPlanoConta(CShort(glbExercicio))

            ' Only a lookup result later than the zero date is applied. Focus then returns to the
            ' date field and a TAB moves on from it, so its lost-focus handling runs.
            If fuwDataVigencia > #12/30/1899# Then
                ' Coloca a primeira data de Vigencia do Banco
                glfdtReferencia.Text = fuwDataVigencia
                Call subVoltaCampo(glfdtReferencia)
                Call SendKeys("{TAB}", False)
            End If
        End If

        Return fuwRetorno
    End Function

    ''' <summary>
    ''' Levels matching parWhere are removed first, and the validity row is removed only if that
    ''' succeeds. The same parWhere is applied to both tables.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim fuwExclusao As Boolean = False

        If glfPlanoContaNiveis.Exclui(parWhere, parMensagemRetorno) Then
            fuwExclusao = funExcluiRegistros(parWhere, "PPAPlanoContaVigencia")
        End If

        Return fuwExclusao
    End Function

    ''' <summary>
    ''' Blocks deletion, with a message, when the validity is referenced by the chart of accounts.
    ''' </summary>
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Dim fuwValida As Boolean = True

        If funExisteRegistrosVigenciaPlanoConta(glfDados.FieldByName("idPlanoContaVigencia").AsInteger) Then
            supSMsgBox("O registro está sendo utilizado no cadastro de Plano de Conta e não poderá ser excluído.", vbInformation)
            fuwValida = False
        End If

        Return fuwValida
    End Function

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function

    ''' <summary>
    ''' Queries through this interface are not supported and always report False.
    ''' </summary>
    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
        Return False
    End Function


    ''' <summary>
    ''' Dispatches field exits: the date is fully validated and loaded, the description must be
    ''' filled, and any other field reports False.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Dim fuwRetorno As Boolean

        Select Case parCampo

            Case modTabelas.PPAPlanoContaVigencia.DtReferencia

                fuwRetorno = LostFocus_dtReferencia(True)

            Case modTabelas.PPAPlanoContaVigencia.dsPlanoContaVigencia

                fuwRetorno = LostFocus_dsPlanoConta()

            Case Else
                fuwRetorno = False

        End Select

        Return fuwRetorno
    End Function

    ''' <summary>
    ''' Releases the references; the instance cannot be used after this.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

        glfServicosDB = Nothing

        glfPlanoContaNiveis = Nothing
        glfObjetosVinculados = Nothing
        glfPlanoContaNiveisNegocio = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Must run before any handler that reads glfdtReferencia or glfdsPlanoConta.
    ''' </summary>
    Private Sub subAssociaObjetos()
        glfdtReferencia = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.DtReferencia)
        glfdsPlanoConta = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.dsPlanoContaVigencia)
        glfMascara = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.dsMascaraNivel)
    End Sub

    Private Sub subCarregaCamposVinculados()
        Call subCarregaCampo("dtReferencia", Me.glfServicosDB, Me.glfObjetosVinculados)
        Call subCarregaCampo("dsPlanoContaVigencia", Me.glfServicosDB, Me.glfObjetosVinculados)
    End Sub

    Private Sub subLimpaCamposVinculados()
        Call subLimpaCampo("dtReferencia")
        Call subLimpaCampo("dsPlanoContaVigencia")
        Call subLimpaCampo("dsMascaraNivel")
    End Sub

    ''' <summary>
    ''' Only SUMask controls are cleared. Other control types and missing entries fail the TypeOf
    ''' test and are left alone.
    ''' </summary>
    Private Sub subLimpaCampo(ByVal parCampo As String)
        Dim fuwControle As Object

        fuwControle = Me.glfObjetosVinculados.Objeto(parCampo)

        If TypeOf fuwControle Is SUControls.SUMask Then
            CType(fuwControle, SUControls.SUMask).Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Joins the mask of each level, in the grid's current order, with dots; for example, 9, 99 and
    ''' 999 become 9.99.999.
    ''' </summary>
    Public Function funRetornaMascara() As String

        funRetornaMascara = Me.glfPlanoContaNiveis.DataView.Dados.FieldByName("mascaraNivel").Join(".")

    End Function


    ''' <summary>
    ''' Returns False when field validation fails or the description is empty, and True otherwise.
    ''' </summary>
    Private Function LostFocus_dsPlanoConta() As Object

        LostFocus_dsPlanoConta = False

        If supValidaCampo(glfdsPlanoConta) Then
            If Not supCampoPreenchido(glfdsPlanoConta) Then
                Exit Function
            End If
        Else
            Exit Function
        End If

        LostFocus_dsPlanoConta = True

    End Function

    ''' <summary>
    ''' Validates the reference date and loads its validity. parExecutaSupValidaCampo is False when
    ''' this is called from the simplified-screen event. An early Exit Function leaves the Object
    ''' result as Nothing, which the Boolean callers read as False.
    ''' </summary>
    Private Function LostFocus_dtReferencia(parExecutaSupValidaCampo As Boolean) As Object
        Dim fuwApagar As SUControls.SUFocusButton
        Dim fuwCdVigencia As Integer
        Dim fuwCampo As String

        fuwApagar = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.botaoBuscaVigencia)

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfdtReferencia) Then
                Return False
            End If
        End If

        ' When focus has moved to the search button, nothing is validated and the button's click
        ' handler takes over.
        If Not fuwApagar Is Nothing Then
            If fuwApagar Is fuwApagar.Parent.ActiveControl Then
                Exit Function
            End If
        End If

        If Not supCampoPreenchido(glfdtReferencia) Then
            Exit Function
        End If

        If Not supValidaData(glfdtReferencia, DBNull.Value) Then
            Exit Function
        End If

        If Not (Day(glfdtReferencia.Text) = 1 And Month(glfdtReferencia.Text) = 1) Then
            ' Se a data de vigência não tiver sido informada como o primeiro dia do ano, uma mensagem é retornada
            supSMsgBox("A data de vigência deverá ser obrigatoriamente o primeiro dia do ano.", vbExclamation)
            Call subVoltaCampo(glfdtReferencia)
            Return False
        End If

        ' Seta o valor da propriedade habilita campo de data
        ' da classe utilizada para carregar os niveis do plano de conta
        ' conforme valor recebido pela classe clsPlanoContaVigencia
        glfPlanoContaNiveisNegocio.habilitaCampoData = glfHabilitaCampoData

        ' Chooses the lookup: a locked date uses the validity in force at that date, and an
        ' editable date for a non-administrator needs an exact validity. An administrator with an
        ' editable date also uses the exact lookup but may continue when none is found.
        If Not glfHabilitaCampoData OrElse Not glfModoAdministrador Then

            If Not glfHabilitaCampoData Then
                fuwCdVigencia = fugBuscaVigenciaPlanoConta(CDate(glfdtReferencia.Text))
            Else
                fuwCdVigencia = fugBuscaUnicaVigenciaPlanoConta(CDate(glfdtReferencia.Text))
            End If

            If fuwCdVigencia > 0 Then

                fuwCampo = "idPlanoContaVigencia = " & fuwCdVigencia

                If Not IContainerObjeto_CarregaRegistro(fuwCampo) Then
                    Return False
                End If
                If glfdtReferencia.DescriptionLength > 0 Then
                    glfdtReferencia.Description = glfDados.FieldByName("dsPlanoContaVigencia").AsString
                End If
            Else
                ' Caso não tenha registro com vigência, apresenta mensagem, sempre '01/'
                supSMsgBox("Data de vigência não encontrada!", vbInformation)
                ' Leaves a fresh empty row, so the container still has a current record after the
                ' failed lookup.
                glfDados.DeleteAll()
                glfDados.Insert()
                subVoltaCampo(glfdtReferencia)
                Return False
            End If

        Else
            fuwCdVigencia = fugBuscaUnicaVigenciaPlanoConta(CDate(glfdtReferencia.Text))

            If fuwCdVigencia > 0 Then
                fuwCampo = "idPlanoContaVigencia = " & fuwCdVigencia
                If Not IContainerObjeto_CarregaRegistro(fuwCampo) Then
                    Return False
                End If

                If glfdtReferencia.DescriptionLength > 0 Then
                    glfdtReferencia.Description = glfDados.FieldByName("dsPlanoContaVigencia").AsString
                End If

            Else
                ' fuwCdVigencia is 0 here, so CarregaRegistro finds nothing and, because the date
                ' is editable, returns True with an empty level set for a new validity.
                fuwCampo = "idPlanoContaVigencia = " & fuwCdVigencia
                If Not IContainerObjeto_CarregaRegistro(fuwCampo) Then
                    Return False
                End If
            End If

        End If

        ' The level grid is enabled only after a date has been accepted.
        If Not glfPlanoContaNiveis.DataView.Grid Is Nothing Then
            glfPlanoContaNiveis.DataView.Grid.Enabled = True
        End If

        ' In locked-date mode, the date cannot be changed once a validity is loaded; Limpa enables
        ' it again.
        If Not (glfdtReferencia Is Nothing OrElse glfHabilitaCampoData) Then
            glfdtReferencia.Enabled = False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Stores the picked id, which is 0 when nothing was chosen. It then either returns focus to
    ''' the date or tabs past it, twice when the description control is bound.
    ''' </summary>
    Private Function ClickButton_BtnConsultaVigencia() As Boolean
        Dim fuwVigencia As Integer

        fuwVigencia = fugConsultaPlanoContaVigencia(glfdtReferencia)

        glfDados.FieldByName("IdPlanoContaVigencia").AsInteger = fuwVigencia

        If fuwVigencia = 0 Then
            Call subVoltaCampo(glfdtReferencia)
        Else
            SendKeys("{TAB}", False)
            If Not glfdsPlanoConta Is Nothing Then
                SendKeys("{TAB}", False)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shows the joined level mask in the bound control named by parCampo, but only if that control
    ''' is an SUMask.
    ''' </summary>
    Private Sub subCarregaMascaraVigencia(ByVal parCampo As String)
        Dim fuwControle As Object

        fuwControle = Me.glfObjetosVinculados.Objeto(parCampo)

        If (Not fuwControle Is Nothing) Then
            If TypeOf fuwControle Is SUControls.SUMask Then
                CType(fuwControle, SUControls.SUMask).Text = funRetornaMascara()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reruns the date handling without the supValidaCampo step.
    ''' </summary>
    Private Function FunEventos_AjustarTelaCadastroSimplificada(parParametros As SULibrary.clsContainer) As Boolean

        If Not LostFocus_dtReferencia(False) Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function FunOutrosEventos(ByVal parCampo As String, Optional parParametros As SULibrary.clsContainer = Nothing) As Boolean

        Select Case parCampo

            Case "AjustarTelaCadastroSimplificada"
                FunOutrosEventos = FunEventos_AjustarTelaCadastroSimplificada(parParametros)

            Case Else
                FunOutrosEventos = False

        End Select

    End Function

    ''' <summary>
    ''' Only other-events are handled, and among them only AjustarTelaCadastroSimplificada;
    ''' everything else reports False.
    ''' </summary>
    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento,
                                             Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean _
                                             Implements IContainerObjeto.Evento

        Select Case parTipoEvento

            Case enuTipoEvento.enuTEOutrosEventos
                IContainerObjeto_Evento = FunOutrosEventos(parCampo, parParametros)

            Case Else
                IContainerObjeto_Evento = False

        End Select

    End Function


    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
