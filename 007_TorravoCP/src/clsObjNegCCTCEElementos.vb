' Manages the detail rows of table PPACC_TCE_Elementos that belong to one master record and shows
' them in an editable grid. Inicializar must run first: it sets up the data service and the grid
' columns. CarregaRegistro loads rows into the grid, joining each common element's description.
' Cell callbacks check and look up element codes as the user edits. Before saving, AntesGravar
' copies the grid rows into the service container, stamps the master key values named in
' MasterCampos on each row, and deletes the stored rows that match those master keys.
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clsObjNegCCTCEElementos
    Implements IContainerObjeto

    ''' <summary>
    ''' Table name shared by the service initialization and by the delete in Exclui.
    ''' </summary>
    Private Const kTabela As String = "PPACC_TCE_Elementos"

    ''' <summary>
    ''' Reference taken from glfServicosDB.Data in the constructor; exposed as Container and checked
    ''' by ValidarDados.
    ''' </summary>
    Private glfDados As clsContainer
    Private glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Holds the rows the user edits; CarregaRegistro fills it and AntesGravar copies it into the
    ''' service container.
    ''' </summary>
    Private glfDataView As New clsGridData
    Private glfObjetosVinculados As New clsObjetosVinculados
    Private glfNoLock As Boolean = False
    ''' <summary>
    ''' Master record whose current field values feed both the key stamping and the delete filter;
    ''' when it is Nothing, neither step adds master values.
    ''' </summary>
    Private glfMasterObjeto As clsObjBancoDados
    ''' <summary>
    ''' Comma-separated field names; each one must exist in the master's Dados and in this table's
    ''' rows, because both subAtualizaCamposChave and Exclui read them by name.
    ''' </summary>
    Private glfMasterCampos As String = ""
    ''' <summary>
    ''' Set by AssociaObjetosVinculados; ValidarDados switches it to the first tab when no element
    ''' has been entered.
    ''' </summary>
    Private glfAba As SUTab

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
    End Sub

    Private Function fctValidarDadosObrigatorio(ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    Private ReadOnly Property fctDataView() As clsGridData Implements IContainerObjeto.DataView
        Get
            Return glfDataView
        End Get
    End Property

    Private ReadOnly Property fctContainer() As clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property

    Private ReadOnly Property fctServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property

    Public Property MasterObjeto() As clsObjBancoDados
        Get
            Return glfMasterObjeto
        End Get
        Set(value As clsObjBancoDados)
            glfMasterObjeto = value
        End Set
    End Property

    Public Property MasterCampos() As String
        Get
            Return glfMasterCampos
        End Get
        Set(value As String)
            glfMasterCampos = value
        End Set
    End Property

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(value As Boolean)
            glfNoLock = value
        End Set
    End Property

    Private Sub fctInicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        'Inicialização do container de dados
        Call glfServicosDB.Inicializar(kTabela, parDataBase, SULibrary.TipoParametro.paINICIALIZA_APENAS_SERVICO)

        ' Composite key: account, change date and element, so one element may appear only once per
        ' account and date.
        glfServicosDB.CamposChave = "cdContaCorrenteTCE,dtAlteracao,idElementoComum"

        glfDados.AddField("dsDescricao")
        ' dsDescricao is not a column of PPACC_TCE_Elementos; it comes from the join alias in
        ' CarregaRegistro or from the lookup in the cell validation.
        glfDados.FieldByName("dsDescricao").MemoryField = True

        'Associa o GridData ao Grid na aba
        With glfDataView
            .AdicionaColuna("cdContaCorrenteTCE", enuGridColumnType.gtInteger, "")
            .AdicionaColuna("dtAlteracao", enuGridColumnType.gtDate, "")
            .AdicionaColuna("idElementoComum", enuGridColumnType.gtInteger, "Elemento Comum")
            .AdicionaColuna("dsDescricao", enuGridColumnType.gtString, "Descrição")
            .AdicionaColuna("idTipo", enuGridColumnType.gtList, "Tipo")
            .AdicionaColuna("idClassificacao", enuGridColumnType.gtList, "Classificação")
            .AdicionaColuna("dsElemento", enuGridColumnType.gtString, "Descrição do Elemento")


            ' These key columns are hidden; their values come from the loaded rows or, at save
            ' time, from master fields named in MasterCampos.
            .ColunaPorNome("cdContaCorrenteTCE").Visivel = False
            .ColunaPorNome("dtAlteracao").Visivel = False
            .ColunaPorNome("dsElemento").Tamanho = 25
            .ColunaPorNome("dsElemento").Editavel = True
            .ColunaPorNome("dsElemento").Obrigatorio = False

            With .ColunaPorNome("idTipo")
                .Tamanho = 13
                ' The stored codes are "1" and "2"; the grid shows the labels.
                .AddItemCombo("1", "Referência")
                .AddItemCombo("2", "Informado")
                .Editavel = True
            End With

            With .ColunaPorNome("idClassificacao")
                .Tamanho = 13
                .AddItemCombo("0", "Obrigatório")
                .AddItemCombo("1", "Opcional")
                .Editavel = True
                .Obrigatorio = False
            End With

            With .ColunaPorNome("idElementoComum")
                .Editavel = True
                .ExibirBotaoConsulta = True
                ' Registers this object for the column's lookup button and cell validation; the
                ' two public methods below, named after this column, handle those events.
                .subClickButton = Me
                .subValidateCell = Me
                ' The mask limits the code to four digits.
                .Mascara = "####"
            End With

            With .ColunaPorNome("dsDescricao")
                .Tamanho = 50
                .Editavel = False
                .Visivel = True
            End With

            ' Leaving a blank row in the grid drops it, so it is never sent to the save.
            .ExcluirLinhaVaziaAoSair = True

        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the code is non-zero, exists in the lookup and is not already used on
    ''' another row. A zero code returns False without a message. For example, with rows holding 10
    ''' and 20, typing 10 on the second row makes Locate match the first row. The index then differs
    ''' from the one saved before the search, so the entry is rejected. A match on the row being
    ''' edited is not treated as a duplicate.
    ''' </summary>
    Public Function subValidateCellidElementoComum(ByVal parValue As String) As Boolean
        Dim FldVal As Integer = parValue
        If Val(FldVal) <> 0 Then
            Dim rs As New clsContainer
            rs = modConsultas.fugRetornaElementoComum(3, Val(FldVal))

            If rs.EOF Then
                supFMsgBox("Elemento Comum não cadastrado.", 64)
                rs = Nothing
            Else
                Dim vCurrentIndex As Short = 0
                vCurrentIndex = glfDataView.Dados.Index
                If glfDataView.Dados.Locate("idElementoComum", FldVal) And vCurrentIndex <> glfDataView.Dados.Index Then
                    supFMsgBox("Elemento já foi selecionado para essa Conta Corrente TCE.", 64)
                    Exit Function
                End If

                ' Fills the read-only description column from the lookup result and redraws the
                ' grid.
                glfDataView.Dados.FieldByName("dsDescricao").Value = rs.FieldByName("dsElementoComum").AsString
                glfDataView.Atualiza()
                rs = Nothing
                Return True
            End If
        End If

    End Function


    ''' <summary>
    ''' Opens the TCE element search. When the user picks one, it writes the code into the active
    ''' cell. The Tab keystroke then moves focus out of the cell, as if the user had typed the
    ''' value.
    ''' </summary>
    Public Sub subClickConsultaidElementoComum()
        Dim vIdFonte As Integer

        If fugConsultaElementoComum(enumTipoElementoComum.peTCE,
                    vIdFonte) Then
            glfdataView.PreencheCelulaAtiva(CStr(vIdFonte))
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the grid registered under the given linked-object name, if one exists.
    ''' </summary>
    Private Sub subSetaFocoVinculado(ByVal parNomeCampo As String)
        Dim vObjeto As SUGrid
        vObjeto = glfObjetosVinculados.Objeto(parNomeCampo)
        If Not vObjeto Is Nothing Then subVoltaCampo(vObjeto)
    End Sub

    Private Function fctValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function

    Private Function fctValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        ' Treats the tab as empty when there are no rows, or when the only row still has element
        ' 0, meaning an untouched blank row. For example, one row with idElementoComum 0 sets the
        ' message and shows tab 0, and the function returns its default False.
        If glfDados.Count = 0 Or (glfDados.Count = 1 And glfDados.FieldByName("idElementoComum").AsInteger = 0) Then
            parCancelarGravacao = True
            parMsgRetorno = "O preenchimento da aba Especificação é obrigatório."
            If glfAba IsNot Nothing Then glfAba.Tab = 0
        Else
            fctValidarDados = True
        End If
    End Function

    ''' <summary>
    ''' When a master is set, the edited rows replace the service container's data and receive the
    ''' master keys. The stored rows matching those keys are then deleted. A delete message is
    ''' shown, but the method still returns True.
    ''' </summary>
    Private Function fctAntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Dim vMsgRetorno As String

        If glfMasterObjeto IsNot Nothing Then
            glfServicosDB.Data.LoadFromContainer(glfDataView.Dados)
            Call subAtualizaCamposChave()
        End If

        vMsgRetorno = ""
        IContainerObjeto_Exclui("", vMsgRetorno)
        If vMsgRetorno <> "" Then Call supSMsgBox(vMsgRetorno)

        Return True
    End Function

    ''' <summary>
    ''' For every row in the service container, copies each field listed in MasterCampos from the
    ''' master's current record. For example, with "cdContaCorrenteTCE,dtAlteracao", every row gets
    ''' both master values. The cursor is left on the first row.
    ''' </summary>
    Public Sub subAtualizaCamposChave()
        Dim vCamposChave() As String
        Dim vIndex As Short

        'Atualiza demais Campos chave
        vCamposChave = Split(glfMasterCampos, ",")
        glfServicosDB.Data.MoveFirst()
        Do While Not glfServicosDB.Data.EOF
            For vIndex = 0 To UBound(vCamposChave)
                glfServicosDB.Data.FieldByName(vCamposChave(vIndex)).Value = glfMasterObjeto.Dados.FieldByName(vCamposChave(vIndex)).Value
            Next
            glfServicosDB.Data.MoveNext()
        Loop

        glfServicosDB.Data.MoveFirst()
    End Sub

    Private Function fctDepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Return True
    End Function

    ''' <summary>
    ''' The caller's filter is appended unchanged after WHERE, so it must refer to the alias a. The
    ''' left join keeps rows whose element has no matching TCE element, leaving dsDescricao empty.
    ''' Returns True only when at least one row was read. A failed Exec returns False before the
    ''' grid is touched.
    ''' </summary>
    Private Function fctCarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Dim vRetorno As Boolean = False
        Dim vSQL, vSQLWhere As String
        Dim vResult As Boolean
        vSQL = "select a.cdContaCorrenteTCE , a.dtAlteracao, a.dsElemento, a.idTipo, a.idClassificacao, "
        vSQL = vSQL & " a.idElementoComum, b.dsElementoComum as dsDescricao "
        vSQL = vSQL & "  from PPACC_TCE_Elementos a "
        vSQL = vSQL & "  left join PPAElementoComum b on b.idElementoComum = a.idElementoComum"
        vSQL = vSQL & "            and b.idTipo = " & enumTipoElementoComum.peTCE
        vSQL = vSQL & " where " & parWhere

        Using parRecordSet As New RecordSetFinanceira

            parRecordSet.setSQL(vSQL)
            If Not parRecordSet.Exec() Then Exit Function
            vResult = parRecordSet.RecordCount > 0

            ' Existing grid rows are cleared before loading, so a query with no results leaves the
            ' grid empty.
            glfDataView.Dados.deleteAll()

            glfDataView.Dados.LoadFromRecordset(parRecordSet.snapShot)
            ' Redraws only when a grid control is bound, so loading also works before the screen
            ' is linked.
            If glfDataView.Grid IsNot Nothing Then
                glfDataView.Atualiza()
            End If
        End Using

        vRetorno = vResult

        fctCarregaRegistro = vRetorno

    End Function

    ''' <summary>
    ''' Empties the grid rows and redraws it.
    ''' </summary>
    Private Function fctLimpa() As Boolean Implements IContainerObjeto.Limpa
        Call glfDataView.Dados.deleteAll()
        Call glfDataView.Atualiza()
    End Function

    ''' <summary>
    ''' Adds one equality per MasterCampos field to the filter, joined with "and" after any
    ''' condition already passed in. Each value is quoted as a string literal; for example, a master
    ''' cdContaCorrenteTCE of 5 adds cdContaCorrenteTCE = '5'. Without a master, parWhere passes
    ''' through unchanged.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(ByVal parWhere As String,
                               ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim vCampos() As String
        Dim vIndex As Short

        If glfMasterObjeto IsNot Nothing Then
            vCampos = Split(glfMasterCampos, ",")
            For vIndex = 0 To UBound(vCampos)
                If parWhere <> "" Then
                    parWhere = parWhere & " and "
                End If
                parWhere = parWhere & (glfMasterObjeto.Dados.FieldByName(vCampos(vIndex)).Name & " = '" & fctLiteralSQL(glfMasterObjeto.Dados.FieldByName(vCampos(vIndex)).Value) & "'")
            Next
        End If
        IContainerObjeto_Exclui = funExcluiRegistros(parWhere, kTabela)
    End Function

    ''' <summary>
    ''' Doubles single quotes so the value fits inside a quoted SQL literal; concatenating with ""
    ''' turns Nothing into an empty string.
    ''' </summary>
    Private Function fctLiteralSQL(ByVal parValor As Object) As String
        Return Replace("" & parValor, "'", "''")
    End Function

    Private Function fctAntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        fctAntesExcluir = True
    End Function

    Private Function fctDepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        fctDepoisExcluir = True
    End Function

    Private Function fctConsulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
    End Function


    ''' <summary>
    ''' Releases the service, grid data and linked-object references; the object should not be used
    ''' after this call.
    ''' </summary>
    Private Sub fctFinalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfDataView = Nothing
        glfObjetosVinculados = Nothing
    End Sub

    'Eventos da tela
    Private Function fctLostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Return True
    End Function

    Private Sub fctAssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        ' Takes the tab registered as "AbaDetalhes" so validation can switch it to the first page.
        glfAba = glfObjetosVinculados.Objeto("AbaDetalhes")

    End Sub

    Private Function fctClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function fctEvento(ByRef parCampo As String,
                               ByRef parTipoEvento As enuTipoEvento,
                               Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

End Class
