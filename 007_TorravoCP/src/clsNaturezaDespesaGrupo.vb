' Handles one spending-nature group record in the PPANaturezaDespesaGrupos table for a form,
' together with a set of detail rows kept by a nested database object. The host calls Inicializar
' to set the table and key, then AssociaObjetosVinculados to fetch the form controls. LostFocus
' and ClickButton route on the field name to handlers that check dates, look up groups and fill
' the controls. On save, AntesGravar deletes the stored detail rows and stamps the header, and
' DepoisGravar copies the header key into each detail row and writes them. The vigência id is set
' when the vigência date loses focus and read back in AntesGravar.
Imports SULibrary.clsGeral
Imports SULibrary.modSULIB
Imports SULibrary.TipoParametro
Imports SULibrary.clsContainer
Imports SULibrary.clsLibrary
Imports SULibrary.clsBooleanoRegistro

Imports VBLibrary

Imports GARMETIX.Financeira.Dominio

Imports Torravo.CP.modContas
Imports Torravo.CP.modNaturezaDespesa

Public Class clsNaturezaDespesaGrupo

    Implements IContainerObjeto

    ''' <summary>
    ''' Points at the same container as glfServicosDB.Data; it is assigned in Class_Initialize_VB6
    ''' and returned through IContainerObjeto.Container.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfDataView As New SULibrary.clsGridData

    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Wraps glfGrupoNatDespNegocio for the detail rows; GrupoContasBD and NatDespBD both return
    ''' this same instance.
    ''' </summary>
    Private glfGrupoNatDespBD As New clsObjBancoDados
    Private glfGrupoNatDespNegocio As New clsNaturezaDespGrupoDesp

    ''' <summary>
    ''' These control fields stay Nothing until subAssociaObjetos runs, so Limpa, subHabilitaCampos
    ''' and the LostFocus handlers depend on AssociaObjetosVinculados having been called.
    ''' </summary>
    Private glfDescricaoCodigo As SUControls.SUMask
    Private glfGrupo As SUControls.SUMask
    Private glfDtVigencia As SUControls.SUMask
    Private glfChkSomenteVinculados As VB6CheckBox
    Private glfChkPadrao As VB6CheckBox
    Private glfCodigo As VB6OptionButton
    Private glfDescricao As VB6OptionButton

    ''' <summary>
    ''' Set by LostFocus_dtVigencia and written to the header in AntesGravar; it stays 0 if the
    ''' vigência date never lost focus.
    ''' </summary>
    Private glfIdVigencia As Integer
    Private glfMskDtAlteracao As SUControls.SUMask
    Private glfcboSituacaoNaturezaGrupo As VB6ComboBox

    Private glfNoLock As Boolean = False

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Returns False on any failed check. The alteration date must not come before the vigência
    ''' date and must be January 1. For example, vigência 01/01 of year Y with alteration 01/01 of
    ''' Y+1 passes, while 15/03 of Y+1 fails the day-month rule. When both checks pass, it reads any
    ''' stored row for the same vigência, group code and alteration date and preloads the situation
    ''' combo and padrão checkbox.
    ''' </summary>
    Private Function LostFocus_dtAlteracao() As Boolean

        Dim lwSql As String = ""

        On Error GoTo L0

        LostFocus_dtAlteracao = False

        ' Valida mascara
        If Not supValidaCampo(glfMskDtAlteracao) Then Exit Function

        If Not supCampoPreenchido(glfMskDtAlteracao) Then Exit Function

        ' Reached only after the mask and filled checks, so CDate6 receives a complete date.
        If VB6Methods.CDate6(glfMskDtAlteracao.Text) < VB6Methods.CDate6(glfDtVigencia.Text) Then
            supSMsgBox("Data de Alteração não pode ser menor que a data de vigência.", vbExclamation)
            ' Only this check clears the field; the January 1 check below keeps the typed text.
            glfMskDtAlteracao.Clear()
            Call subVoltaCampo(glfMskDtAlteracao)
            Exit Function
        End If

        ' Valida dia e mês
        If Not (Day(VB6Methods.CDate6(glfMskDtAlteracao.Text)) = 1 And Month(VB6Methods.CDate6(glfMskDtAlteracao.Text)) = 1) Then
            supSMsgBox("A data de alteração deverá ser obrigatoriamente o primeiro dia do ano.", vbExclamation)
            Call subVoltaCampo(glfMskDtAlteracao)
            Exit Function
        End If
        ' Vigência and group are resolved through TOP 1 subqueries; if no row matches, the combo
        ' and checkbox keep their current values and the function still returns True.
        lwSql = "SELECT TOP 1 idSituacao, InPadrao FROM PPANaturezaDespesaGrupos "
        lwSql = lwSql & "WHERE idNaturezaDespesaVigencia = (SELECT TOP 1 idNaturezaDespesaVigencia FROM PPAnaturezaDespesavigencia WHERE dtReferencia = " & funSQLAjustaData(glfDtVigencia.Text) & ") "
        lwSql = lwSql & " AND idGrupoAssunto = (SELECT TOP 1 idGrupoAssunto FROM PPAGrupoassunto WHERE idTipoGrupoAssunto = 2 AND cdGrupoAssunto = " & CLng(Val(glfGrupo.Text)) & ") "
        lwSql = lwSql & " AND dtAlteracao = " & funSQLAjustaData(glfMskDtAlteracao.FormattedText)

        Dim RS As RecordSetFinanceira
        RS = New RecordSetFinanceira

        Call RS.setSQL(lwSql, enuBancoFinanceira.PPA)
        Call RS.Exec()

        If Not RS.EOF Then
            Call sugPosicionaCombo(glfcboSituacaoNaturezaGrupo, CInt(RS.Fields(PPANaturezaDespesaGrupos.idSituacao).Value))
            ' A stored "S" checks the box; any other value unchecks it.
            glfChkPadrao.Value = If(RS.Fields("inPadrao").Value = "S", VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
        End If

        RS = Nothing

        Return True

L0:
        ' Shows the translated error, then Resume goes back to the statement that raised it.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
    End Function

    ''' <summary>
    ''' Called from the constructor. It binds glfDados to the service data and links the detail
    ''' database object to its business object on the PPA database.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfDados = glfServicosDB.Data

        ' DataBase
        glfGrupoNatDespBD.Inicializar(glfGrupoNatDespNegocio, enuBancoFinanceira.PPA)

    End Sub

    Public ReadOnly Property GrupoContasBD() As clsObjBancoDados
        Get
            GrupoContasBD = glfGrupoNatDespBD
        End Get
    End Property

    ''' <summary>
    ''' Always accepts; the real checks are in IContainerObjeto_ValidarDados.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get

            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property

    ''' <summary>
    ''' Copies the header key idNaturezaDespesaGrupos into every detail row and then writes them.
    ''' When there are no detail rows, one blank row is inserted first, so at least one row is
    ''' always written. The result of Grava is returned, and its message comes back through
    ''' parMensagemErro.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar


        If glfGrupoNatDespBD.Dados.Count = 0 Then
            glfGrupoNatDespBD.Dados.Insert()
        End If

        ' The cursor may sit past the last row after an Insert or earlier use, so it is reset
        ' before the loop.
        glfGrupoNatDespBD.Dados.MoveFirst()

        Do While Not glfGrupoNatDespBD.Dados.EOF

            glfGrupoNatDespBD.Dados.FieldByName("idNaturezaDespesaGrupos").AsInteger = glfServicosDB.Data.FieldByName("idNaturezaDespesaGrupos").AsInteger

            glfGrupoNatDespBD.Dados.MoveNext()

        Loop

        Return glfGrupoNatDespBD.Grava(True, parMensagemErro)

    End Function

    Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            ObjetosVinculados = glfObjetosVinculados
        End Get
    End Property

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            NoLock = glfNoLock
        End Get
        Set(Value As Boolean)
            glfNoLock = Value
        End Set
    End Property

    ' Inicializa o serviço

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        ' Sets the table, the database and a parameter value for the service; with GeraId True the
        ' service generates the idNaturezaDespesaGrupos key.
        glfServicosDB.Inicializar("PPANaturezaDespesaGrupos", parDataBase, CType(512, SULibrary.TipoParametro))
        glfServicosDB.CamposChave = "idNaturezaDespesaGrupos"
        glfServicosDB.GeraId = True

    End Sub


    ' Validações antes da exclusão
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function

    Public ReadOnly Property NatDespBD() As clsObjBancoDados
        Get
            Return glfGrupoNatDespBD
        End Get
    End Property

    Public ReadOnly Property NatDesp() As clsNaturezaDespGrupoDesp
        Get
            Return glfGrupoNatDespNegocio
        End Get
    End Property

    ' Validações
    Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim lwOk As Boolean

        lwOk = False

        If glfObjetosVinculados.Count > 0 Then
            If Not supCampoPreenchido(glfDtVigencia) Then
                Exit Function
            End If
        End If

        If glfServicosDB.Data.FieldByName("idGrupoAssunto").AsInteger = 0 Then
            parMsgRetorno = "Erro de consistência na gravação. O Grupo está com o valor zerado."
            Exit Function
        End If


        lwOk = True

        Return lwOk

    End Function

    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        Dim lwOk As Boolean

        lwOk = False

        ' Deletes all stored detail rows for the current key, so DepoisGravar can write the full
        ' set again; the delete result becomes this method's return value.
        lwOk = funExcluiRegistros("idNaturezaDespesaGrupos = " & glfServicosDB.Data.FieldByName("idNaturezaDespesaGrupos").AsInteger, "PPANATUREZADespesaGRUPOSDESP")

        ' Only the first header row is stamped with the vigência id and, when controls are bound,
        ' with the alteration date and the situation combo value.
        glfServicosDB.Data.MoveFirst()
        ' Coloca o id da vigência
        glfServicosDB.Data.FieldByName(PPANaturezaDespesaGrupos.idNaturezaDespesaVigencia).AsInteger = glfIdVigencia

        If glfObjetosVinculados.Count > 0 Then
            glfServicosDB.Data.FieldByName(PPANaturezaDespesaGrupos.dtAlteracao).AsString = glfMskDtAlteracao.FormattedText
            glfServicosDB.Data.FieldByName(PPANaturezaDespesaGrupos.idSituacao).AsString = fugRetornaValorCombo(glfcboSituacaoNaturezaGrupo)
        End If
        glfServicosDB.Data.MoveNext()

        Return lwOk
    End Function

    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Return True
    End Function

    ''' <summary>
    ''' Puts the form back in its starting state: the code option is selected, only the vigência
    ''' date is left open for input, and subHabilitaCampos(False) locks the rest until the vigência
    ''' date loses focus.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        If glfObjetosVinculados.Count > 0 Then
            Me.glfChkSomenteVinculados.Value = VBRUN.CheckBoxConstants.vbUnchecked
            Me.glfChkPadrao.Value = VBRUN.CheckBoxConstants.vbUnchecked
            Me.glfDescricao.Value = False
            Me.glfCodigo.Value = True
            Me.glfDescricaoCodigo.Clear()
            Me.glfDescricaoCodigo.Enabled = False
            Me.glfGrupo.Clear()
            Me.glfDtVigencia.Enabled = True
            Me.glfDtVigencia.Clear()
            ' Selects the first combo entry before the combo is disabled.
            Me.glfcboSituacaoNaturezaGrupo.ListIndex = 0
            Me.glfcboSituacaoNaturezaGrupo.Enabled = False
            Me.glfMskDtAlteracao.Clear()
            Me.glfMskDtAlteracao.Enabled = False

            Call subHabilitaCampos(False)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes header rows matching parWhere from PPANATUREZADespesaGRUPOS.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui

        Return funExcluiRegistros(parWhere, "PPANATUREZADespesaGRUPOS")

    End Function

    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir

        Return True

    End Function

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir

        Return True

    End Function

    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
        Return False
    End Function
    ''' <summary>
    ''' Dispatches on the field name; fields with no handler return True.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        Dim lwOk As Boolean

        lwOk = True

        Select Case parCampo

            Case PPANaturezaDespesaVigencia.DtReferencia

                lwOk = LostFocus_dtVigencia()

            Case PPANaturezaDespesaGrupos.idGrupoAssunto

                lwOk = LostFocus_cdGrupoAssunto()

            Case PPANaturezaDespesaGrupos.dtAlteracao

                lwOk = LostFocus_dtAlteracao()

            Case PPANaturezaDespesaGrupos.idSituacao

                lwOk = LostFocus_idSituacao()

        End Select

        Return lwOk

    End Function


    ''' <summary>
    ''' Returns True only when the combo passes validation and has a value.
    ''' </summary>
    Private Function LostFocus_idSituacao() As Boolean
        Dim lwOk As Boolean

        lwOk = False
        If supValidaCampo(glfcboSituacaoNaturezaGrupo) Then
            If Not supCampoPreenchido(glfcboSituacaoNaturezaGrupo) Then
                Exit Function
            End If

            lwOk = True
        End If

        Return lwOk
    End Function

    ''' <summary>
    ''' Looks up the vigência id for the typed date and unlocks the other editing fields; it always
    ''' returns True.
    ''' </summary>
    Private Function LostFocus_dtVigencia() As Boolean
        glfIdVigencia = modNaturezaDespesa.fugBuscaVigenciaNaturezaDespesa(VB6Methods.CDate6(glfDtVigencia.Text))

        Call subHabilitaCampos(True)
        Return True
    End Function

    ''' <summary>
    ''' The group lookup runs before validation. On a match it shows the description, locks the
    ''' group field and stores the id in the header. With no match it clears the description, warns
    ''' and sends focus back to the field.
    ''' </summary>
    Private Function LostFocus_cdGrupoAssunto() As Boolean
        Dim lwIdGrupo As Integer
        Dim lwOk As Boolean
        Dim lwDescricao As String = ""

        lwDescricao = funBuscaDescricaoGrupo(enuTipoGrupoAssunto.NaturezaDespesa, glfGrupo.Text, lwIdGrupo)

        lwOk = False

        If supValidaCampo(glfGrupo) Then
            If Not supCampoPreenchido(glfGrupo) Then
                Exit Function
            End If

            If lwDescricao <> "" Then
                glfGrupo.Description = lwDescricao
                glfGrupo.Enabled = False
                glfServicosDB.Data.FieldByName("idGrupoAssunto").AsInteger = lwIdGrupo
            Else
                glfGrupo.Description = ""
                supSMsgBox("Grupo não cadastrado.", vbExclamation)
                supVoltaCampo(glfGrupo)
                Exit Function
            End If

            lwOk = True
        End If

        Return lwOk

    End Function

    ''' <summary>
    ''' Returns the group description and sets paridGrupo by reference. Non-numeric code text
    ''' becomes 0 through Val. When no row matches, the return value is left unset, which the
    ''' caller's comparison with "" treats as not found, and paridGrupo is left unchanged.
    ''' </summary>
    Private Function funBuscaDescricaoGrupo(ByVal parTipoGrupoAssunto As String, ByVal parcdtipoGrupo As String, ByRef paridGrupo As Integer) As String

        Dim lwSql As String = "SELECT idGrupoAssunto,dsGrupoAssunto "
        Dim lwRs As SULibrary.clsContainer
        lwRs = New SULibrary.clsContainer

        lwSql = lwSql & " FROM PPAGrupoAssunto "
        lwSql = lwSql & " WHERE idTipoGrupoAssunto = " & parTipoGrupoAssunto & " AND cdGrupoAssunto = " & CLng(Val(parcdtipoGrupo))

        Call CarregaSQL_PA(lwSql, lwRs, False)

        If Not lwRs.EOF Then
            funBuscaDescricaoGrupo = lwRs.FieldByName("dsGrupoAssunto").AsString
            paridGrupo = lwRs.FieldByName("idGrupoAssunto").AsInteger
        End If

    End Function
    ' Finaliza o objeto
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

        glfServicosDB = Nothing

        glfObjetosVinculados = Nothing

    End Sub

    ''' <summary>
    ''' Fetches each control from the linked-object collection by its field-name key and casts it to
    ''' the field's control type.
    ''' </summary>
    Private Sub subAssociaObjetos()
        glfDtVigencia = glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.DtReferencia)
        glfDescricaoCodigo = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.descricaoCodigo)
        glfGrupo = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.cdNaturezaDespesaGrupo)
        glfChkSomenteVinculados = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.chkSomenteVinculados)
        glfChkPadrao = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.chkPadrao)
        glfCodigo = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.optCodigo)
        glfDescricao = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.optDescricao)
        glfMskDtAlteracao = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.dtAlteracao)
        glfcboSituacaoNaturezaGrupo = glfObjetosVinculados.Objeto(PPANaturezaDespesaGrupos.idSituacao)
    End Sub

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        Call subAssociaObjetos()

    End Sub

    ''' <summary>
    ''' Opens the group search. A result of 0 means nothing was chosen: the description is cleared,
    ''' focus returns to the group field and False is returned. Otherwise the chosen code is shown,
    ''' and when the query dated January 1 of the movement year (year Y gives 01/01/Y) finds the
    ''' group, its description and id are filled. The group field is then locked and focus moves to
    ''' the alteration date.
    ''' </summary>
    Private Function ClickButton_BtnConsultaTpGrupo() As Boolean

        Dim lwRs As SULibrary.clsContainer
        lwRs = New SULibrary.clsContainer
        Dim lwRetorno As Integer

        lwRetorno = fugConsultaTipoGrupo(enuTipoGrupoAssunto.NaturezaDespesa)
        ClickButton_BtnConsultaTpGrupo = False
        lwRs = fugConsultaTipoGrupoAssunto(Val(lwRetorno), enuTipoGrupoAssunto.NaturezaDespesa, VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)))

        If lwRetorno = 0 Then
            glfGrupo.Description = ""
            Call subVoltaCampo(glfGrupo)
        Else
            glfGrupo.Text = lwRetorno
            If Not lwRs.EOF Then
                glfGrupo.Description = lwRs.FieldByName("dsGrupoAssunto").AsString
                glfServicosDB.Data.FieldByName("idGrupoAssunto").AsInteger = lwRs.FieldByName("idGrupoAssunto").AsInteger
            End If
            glfGrupo.Enabled = False
            Call subVoltaCampo(glfMskDtAlteracao)
            lwRs = Nothing
            ClickButton_BtnConsultaTpGrupo = True
        End If

    End Function

    ''' <summary>
    ''' Only the group field has a button handler; any other field returns True.
    ''' </summary>
    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

        Dim lwOk As Boolean

        lwOk = True

        Select Case parCampo

            Case PPANaturezaDespesaGrupos.idGrupoAssunto

                lwOk = ClickButton_BtnConsultaTpGrupo()

        End Select

        Return lwOk

    End Function

    ''' <summary>
    ''' Switches every editing control except the vigência date and the padrão checkbox.
    ''' </summary>
    Private Sub subHabilitaCampos(parHabilita As Boolean)
        Me.glfGrupo.Enabled = parHabilita
        Me.glfChkSomenteVinculados.Enabled = parHabilita
        Me.glfDescricao.Enabled = parHabilita
        Me.glfDescricaoCodigo.Enabled = parHabilita
        Me.glfCodigo.Enabled = parHabilita
        Me.glfMskDtAlteracao.Enabled = parHabilita
        Me.glfcboSituacaoNaturezaGrupo.Enabled = parHabilita

    End Sub

    ' Evento
    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
        Return False
    End Function
End Class
