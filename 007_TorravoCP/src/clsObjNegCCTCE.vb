' Maintains versions of a TCE current account stored in PPACC_TCE, keyed by code and change date
' (cdContaCorrenteTCE, dtAlteracao), and binds the current version to form controls and to three
' child collections: elements, accounting accounts and rules. The host drives it through
' IContainerObjeto: AssociaObjetosVinculados takes the controls, Inicializar binds the table and
' key, and the LostFocus handlers for the code and then the date load or prepare a version.
' Loading a header with a filter also loads the three children with that same filter. Saving
' writes the children after the header, and deleting removes the header first and then the
' children. Editing is opened when the date is accepted and stays restricted while MovimentoCC_TCE
' has entries for that version.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.CP.modFuncoesGerais
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Class clsObjNegCCTCE
    Implements IContainerObjeto
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   Declaração de Variáveis
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Const kTabela As String = "PPACC_TCE"

    ''' <summary>
    ''' Points at glfServicosDB.Data and is taken again after glfServicosDB.Inicializar, so that the
    ''' Container property returns the container bound to the table.
    ''' </summary>
    Private glfDados As clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfDataView As New clsGridData

    Private glfObjetosVinculados As New clsObjetosVinculados

    ''' <summary>
    ''' These control fields are filled only by subAssociaObjetos, so AssociaObjetosVinculados must
    ''' run before Limpa, the LostFocus handlers or subCarregaCamposVinculados use them.
    ''' </summary>
    Private glfcdContaCorrenteTCE As SUMask
    Private glfdtAlteracao As SUMask
    Private glfidSituacao As VB6ComboBox
    Private glfIdTipo As VB6ComboBox
    Private glfidAssunto As VB6ComboBox
    Private glfdsIdentificador As SUMask
    Private glfdsDescricao As SUMask
    Private glfdsFuncao As SUMask
    Private glfsbbButtonBar As SUButtonBar

    ''' <summary>
    ''' When True, CarregaRegistro selects with enuSelectNoLock instead of enuSelect.
    ''' </summary>
    Private glfNoLock As Boolean = False

    Private glfchkPermiteInversaoCorrente As VB6CheckBox
    Private glfchkFlagAlterado As VB6CheckBox

    ''' <summary>
    ''' Each clsObjBancoDados is paired with the business object below it in Class_Initialize_VB6.
    ''' The form reaches both halves of each pair through the read-only properties of this class.
    ''' </summary>
    Private glfObjBDCC_TCEElementos As New clsObjBancoDados
    Private glfObjNegocioCC_TCEElementos As New clsObjNegCCTCEElementos
    Private glfObjBDCC_TCEContaContabil As New clsObjBancoDados
    Private glfObjNegocioCC_TCEContaContabil As New clsObjNegCCTCEConta
    Private glfObjBDCC_TCERegras As New clsObjBancoDados
    Private glfObjNegocioCC_TCERegras As New clsObjNegCCTCERegras

#Region "subVerificaAlimentaUnicaVigencia"
    ''' <summary>
    ''' Fills the date field only when the typed code has exactly one version. With zero versions,
    ''' or with several, the date is left for the user to choose. Errors are shown in a message box
    ''' with icon 16 and are not rethrown.
    ''' </summary>
    Private Sub subVerificaAlimentaUnicaVigencia()

        Dim lcValorSQL As String = ""
        Dim lcRecordSet As New RecordSetFinanceira()

        Try
            ' Val turns the text into a number, so "57" queries code 57 and non-numeric text
            ' queries code 0.
            lcValorSQL = "SELECT dtAlteracao FROM PPACC_TCE WHERE cdContaCorrenteTCE = " & Val(glfcdContaCorrenteTCE.Text)
            If (lcRecordSet.ExecSQL(lcValorSQL, enuBancoFinanceira.bcoPAO)) Then
                If lcRecordSet.EOF = False Then
                    If lcRecordSet.RecordCount = 1 Then
                        glfdtAlteracao.Text = lcRecordSet.Campo("dtAlteracao")
                    End If
                End If
            End If

            lcRecordSet = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Runs from New, so the three child pairs are bound to bcoPAO before the host calls
    ''' Inicializar, whatever database that call is given.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
        glfObjBDCC_TCEElementos.Inicializar(glfObjNegocioCC_TCEElementos, enuBancoFinanceira.bcoPAO)
        glfObjBDCC_TCEContaContabil.Inicializar(glfObjNegocioCC_TCEContaContabil, enuBancoFinanceira.bcoPAO)
        glfObjBDCC_TCERegras.Inicializar(glfObjNegocioCC_TCERegras, enuBancoFinanceira.bcoPAO)
    End Sub

#Region "ValidarDadosObrigatorio"
    ''' <summary>
    ''' No mandatory-field check is made here; the LostFocus handlers enforce the required fields
    ''' instead.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function
#End Region

#Region "Finalizar"
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

    End Sub
#End Region

#Region "Objetos Vinculados aos objetos internos da classe"
    Public ReadOnly Property Elementos As clsObjBancoDados
        Get
            Elementos = glfObjBDCC_TCEElementos
        End Get
    End Property

    Public ReadOnly Property ElementosBD As clsObjNegCCTCEElementos
        Get
            ElementosBD = glfObjNegocioCC_TCEElementos
        End Get
    End Property

    Public ReadOnly Property ContaContabil As clsObjBancoDados
        Get
            ContaContabil = glfObjBDCC_TCEContaContabil
        End Get
    End Property

    Public ReadOnly Property ContaContabilBD As clsObjNegCCTCEConta
        Get
            ContaContabilBD = glfObjNegocioCC_TCEContaContabil
        End Get
    End Property

    Public ReadOnly Property Regras As clsObjBancoDados
        Get
            Regras = glfObjBDCC_TCERegras
        End Get
    End Property

    Public ReadOnly Property RegrasBD As clsObjNegCCTCERegras
        Get
            RegrasBD = glfObjNegocioCC_TCERegras
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_DataView As clsGridData Implements IContainerObjeto.DataView
        Get
            IContainerObjeto_DataView = glfDataView
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container As clsContainer Implements IContainerObjeto.Container
        Get
            IContainerObjeto_Container = glfDados
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            IContainerObjeto_ServicoDB = glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            ObjetosVinculados = glfObjetosVinculados
        End Get
    End Property

    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            NoLock = glfNoLock
        End Get
        Set(parValue As Boolean)
            glfNoLock = parValue
        End Set
    End Property
#End Region

#Region "Inicializar"
    ''' <summary>
    ''' With a composite key, two rows for the same code differ only by dtAlteracao, and each row is
    ''' one version of the account.
    ''' </summary>
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        glfServicosDB.Inicializar(kTabela, parDataBase)
        glfDados = glfServicosDB.Data

        glfServicosDB.CamposChave = "cdContaCorrenteTCE,dtAlteracao"
    End Sub

#End Region

#Region "ValidarDados"
    ''' <summary>
    ''' Always returns True, because nothing in the Try block can fail.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim lcRetorno As Boolean = False

        Try

            lcRetorno = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
        Return lcRetorno
    End Function
#End Region

#Region "ValidadarDadosExclusao"
    ''' <summary>
    ''' Deletion is allowed only if MovimentoCC_TCE has no entry for this exact code and version.
    ''' That table is read from bcoTORRAVO, not bcoPAO. If entries exist, the result is False with
    ''' a message. If the query fails to run, the result is False with no message.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Dim lcValorSQL As String = "SELECT TOP 1 cdContaCorrenteTCE"
        Dim lcRecordset As New RecordSetFinanceira

        lcValorSQL = lcValorSQL & "  FROM MovimentoCC_TCE"
        lcValorSQL = lcValorSQL & " WHERE cdContaCorrenteTCE = " & Val(glfcdContaCorrenteTCE.Text)
        lcValorSQL = lcValorSQL & "   AND dtAlteracao = " & funSQLAjustaData(glfdtAlteracao.Text)
        lcRecordset.setSQL(lcValorSQL, enuBancoFinanceira.bcoTORRAVO)
        If lcRecordset.Exec Then
            If lcRecordset.EOF = False Then
                lcRecordset = Nothing
                parMensagemRetorno = "Conta Corrente já possui movimentação e não pode ser excluída."
            Else
                lcRecordset = Nothing
                Return True
            End If
        End If
    End Function
#End Region

#Region "DepoisGravar"
    ''' <summary>
    ''' The key fields of all three child business objects are refreshed before any child is
    ''' written. Children are then saved in the order elements, accounting accounts, rules. The
    ''' first failure stops the chain and returns False with that child's message, and the later
    ''' children are not written.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.DepoisGravar
        glfObjNegocioCC_TCEContaContabil.subAtualizaCamposChave()
        glfObjNegocioCC_TCEElementos.subAtualizaCamposChave()
        glfObjNegocioCC_TCERegras.subAtualizaCamposChave()
        If glfObjBDCC_TCEElementos.Grava(parValidarDados, parMensagemRetorno) Then
            If glfObjBDCC_TCEContaContabil.Grava(parValidarDados, parMensagemRetorno) Then
                If glfObjBDCC_TCERegras.Grava(parValidarDados, parMensagemRetorno) Then
                    Return True
                End If
            End If
        End If
    End Function
#End Region

#Region "CarregaRegistro"
    ''' <summary>
    ''' An empty filter loads the latest version of every code through funCarregaRegistrosConsulta,
    ''' without children or controls. Any other filter selects header rows and loads the three
    ''' children with that same filter text. Controls are filled only when exactly one row came
    ''' back.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        If parWhere = "" Then
            Return funCarregaRegistrosConsulta()
        End If

        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        ' The result of Selecionar is kept for now, but a successful select that returns zero rows
        ' is turned into False just below.
        IContainerObjeto_CarregaRegistro = glfServicosDB.Selecionar(parWhere)

        If glfServicosDB.Data.Count = 0 Then
            IContainerObjeto_CarregaRegistro = False
        Else
            If IContainerObjeto_CarregaRegistro Then
                If glfServicosDB.Data.Count = 1 Then subCarregaCamposVinculados()

                glfObjBDCC_TCEElementos.CarregaRegistro(parWhere, True, False)
                glfObjBDCC_TCEContaContabil.CarregaRegistro(parWhere, True, False)
                glfObjBDCC_TCERegras.CarregaRegistro(parWhere, True, False)
            End If
        End If
    End Function
#End Region

#Region "CarregaCamposVinculados"
    ''' <summary>
    ''' Returns True without loading anything; controls are actually filled by
    ''' subCarregaCamposVinculados.
    ''' </summary>
    Private Function IContainerObjeto_CarregaCamposVinculados(parWhere As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Walks the loaded row's fields from 1 to FieldCount and copies each value into the control
    ''' registered under that field's name. A mask gets the text and a combo gets ListIndex from the
    ''' integer, so a stored 2 selects the third item. A checkbox gets the integer directly on
    ''' integer columns; otherwise "S" checks it and any other text, including "", unchecks it.
    ''' </summary>
    Private Sub subCarregaCamposVinculados()
        Dim lcCampo As Short
        For lcCampo = 1 To glfServicosDB.Data.FieldCount
            If (Not glfObjetosVinculados.Objeto(glfServicosDB.Data.Field(lcCampo).Name) Is Nothing) Then
                If TypeOf glfObjetosVinculados.Objeto(glfServicosDB.Data.Field(lcCampo).Name) Is SUMask Then
                    glfObjetosVinculados.Objeto(glfServicosDB.Data.Field(lcCampo).Name).Text = glfServicosDB.Data.Field(lcCampo).AsString
                ElseIf TypeOf glfObjetosVinculados.Objeto(glfObjetosVinculados.Objetos.FieldByName("Nome").AsString) Is VB6ComboBox Then
                    glfObjetosVinculados.Objeto(glfServicosDB.Data.Field(lcCampo).Name).ListIndex = glfServicosDB.Data.Field(lcCampo).AsInteger
                ElseIf TypeOf glfObjetosVinculados.Objeto(glfObjetosVinculados.Objetos.FieldByName("Nome").AsString) Is VB6CheckBox Then
                    If glfServicosDB(glfObjetosVinculados.Objetos.FieldByName("Nome").AsString).DataType = enuContainerDataType.bytInteger Then
                        glfObjetosVinculados.Objeto(glfServicosDB.Data.Field(lcCampo).Name).Value = glfServicosDB.Data.Field(lcCampo).AsInteger
                    Else
                        glfObjetosVinculados.Objeto(glfServicosDB.Data.Field(lcCampo).Name).Value = IIf(glfServicosDB.Data.Field(lcCampo).AsString = "S", VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
                    End If
                End If
            End If
        Next lcCampo
    End Sub
#End Region

#Region "Limpa"
    ''' <summary>
    ''' Puts the screen back into the new-record state. Combos are set to no selection except
    ''' assunto, which is set to its first item, and the child grids are emptied. Editing then stays
    ''' closed until a date is accepted, and Tipo is enabled only when fugLicencaUsoCliente is
    ''' False.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        If glfObjetosVinculados.Count > 0 Then
            glfcdContaCorrenteTCE.Text = ""
            glfcdContaCorrenteTCE.Enabled = True
            glfdtAlteracao.Text = ""
            glfdtAlteracao.Enabled = True
            glfidSituacao.ListIndex = -1
            glfidSituacao.Enabled = True
            glfIdTipo.ListIndex = -1
            glfIdTipo.Enabled = Not fugLicencaUsoCliente()
            glfidAssunto.ListIndex = 0
            glfdsIdentificador.Text = ""
            glfdsIdentificador.Enabled = True
            glfdsDescricao.Text = ""
            glfdsDescricao.Enabled = True
            glfdsFuncao.Text = ""
            glfdsFuncao.Enabled = True
            glfchkPermiteInversaoCorrente.Value = VBRUN.CheckBoxConstants.vbUnchecked
            glfchkFlagAlterado.Value = VBRUN.CheckBoxConstants.vbUnchecked

            glfObjBDCC_TCEElementos.DataView.Dados.DeleteAll()
            glfObjBDCC_TCEElementos.DataView.Atualiza()
            glfObjBDCC_TCEContaContabil.DataView.Dados.DeleteAll()
            glfObjBDCC_TCEContaContabil.DataView.Atualiza()
            glfObjBDCC_TCERegras.DataView.Dados.DeleteAll()
            glfObjBDCC_TCERegras.DataView.Atualiza()

            subHabilitaControles(False)
        End If

        ' Save and delete stay off until LostFocus_dtAlteracao turns them back on for a chosen
        ' version.
        glfsbbButtonBar.ButtonEnabled("Grava") = False
        glfsbbButtonBar.ButtonEnabled("Exclui") = False

        ' The container is emptied and given one blank row, so AntesGravar and
        ' LostFocus_dtAlteracao have a row to read and write with FieldByName.
        glfServicosDB.Data.DeleteAll
        glfServicosDB.Data.Insert

        supVoltaCampo(glfcdContaCorrenteTCE)
        Return True
    End Function

#End Region

#Region "subHabilitaControles"
    ''' <summary>
    ''' Opens or closes editing for every field except the code and the date, which the LostFocus
    ''' handlers lock separately. Tipo stays disabled under a client license even when parHabilitar
    ''' is True. Each grid is rebuilt with MontaGrid after its Editavel flag changes.
    ''' </summary>
    Private Sub subHabilitaControles(parHabilitar As Boolean)
        glfidSituacao.Enabled = parHabilitar
        glfIdTipo.Enabled = parHabilitar And Not fugLicencaUsoCliente()
        glfidAssunto.Enabled = parHabilitar
        glfdsIdentificador.Enabled = parHabilitar
        glfdsDescricao.Enabled = parHabilitar
        glfdsFuncao.Enabled = parHabilitar
        glfchkPermiteInversaoCorrente.Enabled = parHabilitar
        glfchkFlagAlterado.Enabled = parHabilitar

        glfObjBDCC_TCEElementos.DataView.Editavel = parHabilitar
        glfObjBDCC_TCEElementos.DataView.MontaGrid()
        glfObjBDCC_TCEContaContabil.DataView.Editavel = parHabilitar
        glfObjBDCC_TCEContaContabil.DataView.MontaGrid()
        glfObjBDCC_TCERegras.DataView.Editavel = parHabilitar
        glfObjBDCC_TCERegras.DataView.MontaGrid()
    End Sub

#End Region

#Region "Exclui"
    ''' <summary>
    ''' The header row is deleted first and then the children. AndAlso stops at the first failure,
    ''' so anything after it is left in place. Any message from a child is shown with an exclamation
    ''' icon before the result is returned.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim lcRetorno As Boolean = funExcluiRegistros(parWhere, kTabela) AndAlso glfObjBDCC_TCEElementos.Exclui(parWhere, parMensagemRetorno) AndAlso glfObjBDCC_TCEContaContabil.Exclui(parWhere, parMensagemRetorno) AndAlso glfObjBDCC_TCERegras.Exclui(parWhere, parMensagemRetorno)
        If parMensagemRetorno <> "" Then supSMsgBox(parMensagemRetorno, vbExclamation)
        Return lcRetorno
    End Function
#End Region

#Region "funGeraProtocolo"
    ''' <summary>
    ''' Selects the identifier of the oldest version of the code (ascending dtAlteracao, TOP 1), so
    ''' that new versions can reuse it. A newly generated GUID is also passed to supValorSQL.
    ''' </summary>
    Private Function funGeraProtocolo(parID As Short) As String
        Return supValorSQL("SELECT TOP 1 cdProtocoloIdentificacao FROM PPACC_TCE WHERE cdContaCorrenteTCE = " & parID & " ORDER BY dtAlteracao", 0, glbDataBasePAODBC, "cdProtocoloIdentificacao", fugGeraGUID())
    End Function
#End Region

#Region "AntesGravar"
    ''' <summary>
    ''' The protocol is filled only when it is empty. LostFocus_dtAlteracao clears it after copying
    ''' an older version, so the copy gets its value here from funGeraProtocolo.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Dim lcRetorno As Boolean = True

        If glfServicosDB.Data.FieldByName("cdProtocoloIdentificacao").AsString = "" Then
            glfServicosDB.Data.FieldByName("cdProtocoloIdentificacao").AsString = funGeraProtocolo(glfServicosDB.Data.FieldByName("cdContaCorrenteTCE").AsInteger)
        End If

        Return lcRetorno
    End Function
#End Region

#Region "AntesExcluir"
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Return True
    End Function
#End Region

#Region "DepoisExcluir"
    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function
#End Region

#Region "Consulta"
    ''' <summary>
    ''' Has no body, so it returns False.
    ''' </summary>
    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
    End Function
#End Region

#Region "LostFocus"
    ''' <summary>
    ''' Field names not listed here pass with True and get no check.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Select Case parCampo

            Case "cdContaCorrenteTCE"
                Return LostFocus_cdContaCorrenteTCE()

            Case "dtAlteracao"
                Return LostFocus_dtAlteracao()

            Case "dsIdentificador"
                Return LostFocus_dsIdentificador()

            Case "dsDescricao"
                Return LostFocus_dsDescricao()

            Case Else
                Return True
        End Select
    End Function
#End Region

#Region "funRetornaProxCodigo"
    ''' <summary>
    ''' Returns MAX(code) + 1, so a highest code of 41 gives 42. If the query does not run, the
    ''' result is 0.
    ''' </summary>
    Private Function funRetornaProximoCodigo() As Integer
        Dim lcRecordSet As New RecordSetFinanceira

        lcRecordSet.setSQL("SELECT MAX(cdContaCorrenteTCE) MaxCodigo FROM PPACC_TCE", enuBancoFinanceira.bcoPAO)
        If lcRecordSet.Exec Then
            funRetornaProximoCodigo = lcRecordSet.Campo("MaxCodigo") + 1
            lcRecordSet = Nothing
        End If
    End Function
#End Region

#Region "LostFocus_dsIdentificador"
    ''' <summary>
    ''' Returns True only when the field is valid and filled; in every other case it falls through
    ''' and returns False.
    ''' </summary>
    Private Function LostFocus_dsIdentificador() As Boolean
        If supValidaCampo(glfdsIdentificador) Then
            If supCampoPreenchido(glfdsIdentificador) Then
                Return True
            End If
        End If
    End Function
#End Region

#Region "LostFocus_dsDescricao"
    ''' <summary>
    ''' Same rule as dsIdentificador: valid and filled gives True, anything else gives False.
    ''' </summary>
    Private Function LostFocus_dsDescricao() As Boolean
        If supValidaCampo(glfdsDescricao) Then
            If supCampoPreenchido(glfdsDescricao) Then
                Return True
            End If
        End If
    End Function
#End Region

#Region "LostFocus_cdContaCorrenteTCE"
    ''' <summary>
    ''' A blank or zero code is replaced by the next free number. For example, "" gives Val 0, and
    ''' with a highest code of 41 the field is set to 42. If the suggestion passes 999999, for
    ''' example 999999 + 1, the field is cleared and the user is told. An accepted code locks the
    ''' field and may fill the date through subVerificaAlimentaUnicaVigencia.
    ''' </summary>
    Private Function LostFocus_cdContaCorrenteTCE() As Boolean
        Dim lcRetorno As Boolean = False

        If supValidaCampo(glfcdContaCorrenteTCE) Then

            Dim lcValor As Integer = Val(glfcdContaCorrenteTCE.Text)
            If lcValor = 0 Then
                lcValor = funRetornaProximoCodigo()
            End If
            If lcValor > 999999 Then
                glfcdContaCorrenteTCE.Text = ""
                supSMsgBox("Não é possível sugerir o código pois a próxima numeração é maior que 999999", vbInformation)
            Else
                glfcdContaCorrenteTCE.Text = lcValor

                If supCampoPreenchido(glfcdContaCorrenteTCE) Then
                    glfcdContaCorrenteTCE.Enabled = False
                    subVerificaAlimentaUnicaVigencia()
                    lcRetorno = True
                End If
            End If
        End If

        Return lcRetorno
    End Function
#End Region

#Region "LostFocus_dtAlteracao"
    ''' <summary>
    ''' Runs only when the date is valid and filled and a code is already present. If that exact
    ''' version exists it is loaded and delete is enabled. If not, the user may copy the latest
    ''' version, or, when the code has no versions at all, the combos get their defaults. Finally
    ''' the movement check decides how much can be edited, the date is locked, save is enabled and
    ''' focus moves to situacao.
    ''' </summary>
    Private Function LostFocus_dtAlteracao() As Boolean
        Dim lcDtSolicitadaUltimaVigencia As String = ""
        Dim lcDtUltimaAlteracao As String = ""
        Dim lcValorSQL As String
        Dim lcRetorno As Boolean = False

        If supValidaCampo(glfdtAlteracao) AndAlso supCampoPreenchido(glfdtAlteracao) Then
            If supValidaData(glfdtAlteracao, VB6SpecialMethods.ByVal6(VB6VariantMethods.Null6)) AndAlso supCampoPreenchido(glfcdContaCorrenteTCE) Then
                lcDtSolicitadaUltimaVigencia = glfdtAlteracao.Text

                lcValorSQL = "cdContaCorrenteTCE = " & Val(glfcdContaCorrenteTCE.Text) & " and dtAlteracao = " & funSQLAjustaData(glfdtAlteracao.Text)
                ' The filter names both key columns, so the header and its three children load for
                ' that one version.
                If IContainerObjeto_CarregaRegistro(lcValorSQL) = False Then
                    lcDtUltimaAlteracao = funRetornaDataUltimaAlteracao(glfcdContaCorrenteTCE.Text)
                    If lcDtUltimaAlteracao <> "" Then
                        If supFMsgBox("Deseja carregar os dados existentes referentes a última alteração, efetuada em " & lcDtUltimaAlteracao & "?", vbQuestion + vbYesNo) = vbYes Then
                            lcValorSQL = "cdContaCorrenteTCE = " & Val(glfcdContaCorrenteTCE.Text) & " and dtAlteracao = " & funSQLAjustaData(lcDtUltimaAlteracao)
                            If (IContainerObjeto_CarregaRegistro(lcValorSQL)) Then
                                ' The copied fields stay, but the date control gets back the date
                                ' the user typed. The protocol is cleared so that AntesGravar
                                ' fills it again on save.
                                glfdtAlteracao.Text = lcDtSolicitadaUltimaVigencia
                                glfServicosDB.Data.FieldByName("cdProtocoloIdentificacao").AsString = ""
                            End If
                        End If
                    Else
                        ' Default positions for a new code: situacao and assunto go to the first
                        ' item, and tipo goes to item 0 under a client license and to item 1
                        ' otherwise.
                        sugPosicionaCombo(glfidSituacao, 0)
                        sugPosicionaCombo(glfIdTipo, IIf(fugLicencaUsoCliente, 0, 1))
                        sugPosicionaCombo(glfidAssunto, 0)
                    End If
                Else
                    glfsbbButtonBar.ButtonEnabled("Exclui") = True
                End If

                Dim parMsg As String = ""
                ' ValidarDadosExclusao is used here to decide editability. A version with
                ' movements stays read-only except for situacao, and the same locked state
                ' results, without any message, when the movement query does not run.
                If IContainerObjeto_ValidarDadosExclusao(parMsg) Then
                    subHabilitaControles(True)
                Else
                    If parMsg <> "" Then
                        supSMsgBox(parMsg, vbInformation)
                    End If
                    subHabilitaControles(False)
                    glfidSituacao.Enabled = True
                End If
                glfdtAlteracao.Enabled = False
                glfsbbButtonBar.ButtonEnabled("Grava") = True

                lcRetorno = True
                supVoltaCampo(glfidSituacao)
            End If
        End If

        Return lcRetorno
    End Function
#End Region

#Region "funCarregaRegistrosConsulta"
    ''' <summary>
    ''' The inner query keeps the highest dtAlteracao for each code, and the join brings back that
    ''' full row. A code with versions in January and March therefore loads only the March row. When
    ''' there are no rows or the query fails, the result is False and the container is left
    ''' unchanged.
    ''' </summary>
    Function funCarregaRegistrosConsulta() As Boolean
        Dim lcRetorno As Boolean = False
        Dim lcValorSQL As String

        lcValorSQL = "select b.* "
        lcValorSQL = lcValorSQL & " from "
        lcValorSQL = lcValorSQL & "     (select cdContaCorrenteTCE, MAX(dtAlteracao) dtAlteracao"
        lcValorSQL = lcValorSQL & "           from PPACC_TCE "
        lcValorSQL = lcValorSQL & "           group by cdcontaCorrenteTCE) a"
        lcValorSQL = lcValorSQL & " left join PPACC_TCE b on b.cdContaCorrenteTCE = a.cdContaCorrenteTCE and b.dtAlteracao = a.dtAlteracao"

        Using lcRecordset As New RecordSetFinanceira
            lcRecordset.setSQL(lcValorSQL, enuBancoFinanceira.bcoPAO)
            If lcRecordset.Exec Then
                If lcRecordset.RecordCount > 0 Then
                    glfServicosDB.Data.LoadFromRecordset(lcRecordset.snapShot, False)
                    lcRetorno = True
                End If
            End If
        End Using

        Return lcRetorno
    End Function
#End Region

#Region "funRetornaDataUltimaAlteracao"
    ''' <summary>
    ''' MAX returns one row holding NULL when the code has no versions, and that becomes "".
    ''' LostFocus_dtAlteracao reads "" as meaning the code has no versions.
    ''' </summary>
    Private Function funRetornaDataUltimaAlteracao(parCdContaCorrenteTCE As String) As String
        Dim lcValorSQL As String
        Dim lcRecordset As RecordSetFinanceira
        Dim lcRetorno As String = ""

        lcValorSQL = " SELECT MAX(dtAlteracao) AS dtAlteracao "
        lcValorSQL = lcValorSQL & " FROM PPACC_TCE "
        lcValorSQL = lcValorSQL & " WHERE PPACC_TCE.cdContaCorrenteTCE = " & Val(parCdContaCorrenteTCE)
        lcRecordset = New RecordSetFinanceira
        lcRecordset.setSQL(lcValorSQL, enuBancoFinanceira.bcoPAO)
        If lcRecordset.Exec Then
            If lcRecordset.EOF = False Then
                lcRetorno = IIf(IsNull(lcRecordset.Campo("dtAlteracao")), "", lcRecordset.Campo("dtAlteracao"))
            End If
            lcRecordset = Nothing
        End If

        Return lcRetorno
    End Function
#End Region

#Region "AssociaObjetosVinculados"
    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        subAssociaObjetos()
    End Sub

    ''' <summary>
    ''' Each key must match the name under which the form registered its control. The check box
    ''' named chkPermiteInversaoCorrente is bound to the key idInversaoSaldoCorrente.
    ''' </summary>
    Private Sub subAssociaObjetos()
        glfcdContaCorrenteTCE = glfObjetosVinculados.Objeto("cdContaCorrenteTCE")
        glfdtAlteracao = glfObjetosVinculados.Objeto("dtAlteracao")
        glfidSituacao = glfObjetosVinculados.Objeto("idSituacao")
        glfIdTipo = glfObjetosVinculados.Objeto("idTipo")
        glfidAssunto = glfObjetosVinculados.Objeto("idAssunto")
        glfdsIdentificador = glfObjetosVinculados.Objeto("dsIdentificador")
        glfdsDescricao = glfObjetosVinculados.Objeto("dsDescricao")
        glfchkPermiteInversaoCorrente = glfObjetosVinculados.Objeto("idInversaoSaldoCorrente")
        glfchkFlagAlterado = glfObjetosVinculados.Objeto("flagiIdInversaoSaldoCorrente")
        glfdsFuncao = glfObjetosVinculados.Objeto("dsFuncao")
        glfsbbButtonBar = glfObjetosVinculados.Objeto("sbbButtonBar")
    End Sub
#End Region

#Region "ClickButton"
    ''' <summary>
    ''' Buttons need no handling here, so every click is accepted.
    ''' </summary>
    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        Return True
    End Function
#End Region

#Region "Evento"
    ''' <summary>
    ''' Has no body, so it returns False for every event.
    ''' </summary>
    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function
#End Region

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
