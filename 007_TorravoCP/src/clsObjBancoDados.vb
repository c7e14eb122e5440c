' Wraps an IContainerObjeto so a form can load, validate, save and delete one record through the
' object's container service. Controls bound by name to container fields are filled from the
' loaded row after a select and read back into the container before a save. Checkbox values are
' stored as an integer for boolean fields and as 'S' or 'N' otherwise. Loading, saving and
' deleting each run fixed sequences of hooks on the wrapped object and stop at the first one that
' returns False. Inicializar must run before any other member, and Dispose passes the object its
' Finalizar call.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' <name>Objeto_Banco_Dados</name>
''' <description>
'''     Classe responsável por definir o relacionamento do Objeto com a Banco
'''     de Dados, possuindo acesso aos registros do Objeto
''' </description>
''' <strategy objfunction="N"></strategy>
''' </summary>
Public Class clsObjBancoDados

    Implements IDisposable

    ' Interface do Objeto
    Private glfObjeto As IContainerObjeto

    ''' <summary>
    ''' Copied to the container before each select and each save; CarregaRegistro overwrites it with
    ''' its own parameter.
    ''' </summary>
    Private glfPermiteCamposNulos As Boolean

    ''' <summary>
    ''' Chooses between the plain select and the no-lock select in CarregaRegistro, and is passed on
    ''' to the wrapped object there.
    ''' </summary>
    Private glfNoLock As Boolean

#Region "Dados"

    Public ReadOnly Property DadosDB As clsContainerDB
        Get
            Return glfObjeto.ServicoDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados As clsObjetosVinculados
        Get
            Return Me.glfObjeto.ObjetosVinculados
        End Get
    End Property


    ''' <summary>
    ''' Setting replaces the container content: all rows are deleted before the given container is
    ''' loaded.
    ''' </summary>
    Public Property Dados() As clsContainer
        Get
            Return glfObjeto.ServicoDB.Data
        End Get
        Set(ByVal objDados As clsContainer)
            glfObjeto.ServicoDB.Data.DeleteAll()
            glfObjeto.ServicoDB.Data.LoadFromContainer(objDados)
        End Set
    End Property

#Region "No Lock"

    Public Property NoLock As Boolean
        Get
            Return glfNoLock
        End Get
        Set(ByVal parNoLock As Boolean)
            glfNoLock = parNoLock
        End Set
    End Property


#End Region

#Region "Permite Nulos"

    Public Property PermiteCamposNulos As Boolean
        Get
            Return glfPermiteCamposNulos
        End Get
        Set(value As Boolean)
            glfPermiteCamposNulos = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Copies control values into the current row, adding one empty row first when the container
    ''' has none. Each bound object is visited once, by its Nome; names with no matching field, and
    ''' control types other than mask, combo and checkbox, are skipped. A combo stores its selected
    ''' value as an integer. A checkbox stores its raw value for boolean fields, and 'S' when
    ''' checked or 'N' when not for other fields.
    ''' </summary>
    Private Sub subPreencheCamposContainer()

        If glfObjeto.ServicoDB.Data.Count = 0 Then
            glfObjeto.ServicoDB.Data.Insert()
        End If

        ObjetosVinculados.Objetos.MoveFirst()

        Do While Not ObjetosVinculados.Objetos.EOF

            If glfObjeto.ServicoDB.Data.FieldExists(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)) Then

                If TypeOf ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)) Is SUControls.SUMask Then
                    glfObjeto.ServicoDB.Item(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).AsString = ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).Text

                ElseIf TypeOf ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)) Is VB6ComboBox Then
                    glfObjeto.ServicoDB.Item(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).AsInteger = fugRetornaValorCombo(ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)))

                ElseIf TypeOf ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)) Is VB6CheckBox Then
                    If glfObjeto.ServicoDB.Item(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).DataType = enuContainerDataType.Boolean Then
                        glfObjeto.ServicoDB.Item(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).AsInteger = ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).Value
                    Else
                        glfObjeto.ServicoDB.Item(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).AsString = If(CBool(ObjetosVinculados.Objeto(CStr(ObjetosVinculados.Objetos.FieldByName("Nome").AsString)).Value), "S", "N")
                    End If
                End If
            End If

            ObjetosVinculados.Objetos.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Works in the opposite direction to subPreencheCamposContainer: it walks the fields from 1 to
    ''' FieldCount and fills the control of the same name, if there is one. For a non-boolean field,
    ''' only the text 'S' checks a checkbox; any other value leaves it unchecked.
    ''' </summary>
    Private Sub subCarregaCamposVinculados()

        Dim i As Int16

        For i = 1 To glfObjeto.ServicoDB.Data.FieldCount
            If ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name) IsNot Nothing Then
                If TypeOf ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name) Is SUControls.SUMask Then
                    ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name).Text = glfObjeto.ServicoDB.Data.Field(i).AsString
                ElseIf TypeOf ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name) Is VB6ComboBox Then
                    Call sugPosicionaCombo(ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name), glfObjeto.ServicoDB.Data.Field(i).AsInteger)
                ElseIf TypeOf ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name) Is VB6CheckBox Then
                    If glfObjeto.ServicoDB.Item(glfObjeto.ServicoDB.Data.Field(i).Name).DataType = enuContainerDataType.Boolean Then
                        ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name).Value = glfObjeto.ServicoDB.Data.Field(i).AsInteger
                    Else
                        ObjetosVinculados.Objeto(glfObjeto.ServicoDB.Data.Field(i).Name).Value = If(glfObjeto.ServicoDB.Data.Field(i).AsString = "S", VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
                    End If
                End If
            End If
        Next
    End Sub

#End Region

    Public ReadOnly Property DataView() As clsGridData
        Get
            Return glfObjeto.DataView
        End Get
    End Property

    ''' <summary>
    ''' Resets both flags, so values set before this call are lost, then initialises the wrapped
    ''' object against the given database.
    ''' </summary>
    Public Sub Inicializar(ByVal parObjeto As IContainerObjeto, ByRef parDataBase As enuBancoFinanceira)

        glfObjeto = parObjeto

        glfNoLock = False
        glfPermiteCamposNulos = False

        glfObjeto.Inicializar(parDataBase)

        'Rotina para Inicializar Definição de Tabelas

        Call InicializarTabelas()

    End Sub

    ''' <summary>
    ''' Selects with the where clause, then fills the bound controls only when exactly one row came
    ''' back and there are bound objects; with zero or several rows the controls stay unchanged. A
    ''' failed select returns False before the wrapped object's own CarregaRegistro runs; otherwise
    ''' that call's result is returned.
    ''' </summary>
    Public Function CarregaRegistro(ByVal parWhere As String, Optional ByVal parCarregaCamposVinculados As Boolean = True, Optional ByVal parPermiteCamposNulo As Boolean = False) As Boolean

        glfPermiteCamposNulos = parPermiteCamposNulo

        If glfNoLock Then
            glfObjeto.ServicoDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfObjeto.ServicoDB.Servico = enumContainerDBServico.enuSelect
        End If

        glfObjeto.ServicoDB.PermiteCamposNulos = glfPermiteCamposNulos

        If Not glfObjeto.ServicoDB.Selecionar(parWhere) Then Return False

        If parCarregaCamposVinculados AndAlso (glfObjeto.ServicoDB.Data.Count = 1 And glfObjeto.ObjetosVinculados.Count > 0) Then
            Call subCarregaCamposVinculados()
        End If

        glfObjeto.NoLock = glfNoLock

        Dim saida As Boolean = glfObjeto.CarregaRegistro(parWhere)

        ' Keeps this wrapper reachable up to this point, so it cannot be collected while the
        ' wrapped object's load is still running.
        GC.KeepAlive(Me)

        Return saida

    End Function

    Public Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean
        Return glfObjeto.ValidarDados(parCancelarGravacao, parMsgRetorno)
    End Function

    ''' <summary>
    ''' Runs AntesExcluir, the deletion checks, the delete itself and DepoisExcluir, in that order.
    ''' The first False stops the chain and is returned, with any message left in
    ''' parMensagemRetorno.
    ''' </summary>
    Public Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean

        If Not glfObjeto.AntesExcluir Then Return False
        If Not glfObjeto.ValidarDadosExclusao(parMensagemRetorno) Then Return False

        If Not glfObjeto.Exclui(parWhere, parMensagemRetorno) Then Return False

        If Not glfObjeto.DepoisExcluir Then Return False

        GC.KeepAlive(Me)

        Return True

    End Function

    Public Function LostFocus(ByRef parCampo As String) As Boolean
        Return glfObjeto.LostFocus(parCampo)
    End Function

    Public Function ClickButton(ByRef parCampo As String) As Boolean
        Return glfObjeto.ClickButton(parCampo)
    End Function

    Public Function Evento(ByRef parCampo As String, ByRef parEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean
        Return glfObjeto.Evento(parCampo, parEvento, parParametros)
    End Function

    Public Function Limpa() As Boolean
        Return glfObjeto.Limpa()
    End Function

    ''' <summary>
    ''' Save order: copy the controls into the container and run AntesGravar (only when there are
    ''' bound objects), then the optional full validation, the mandatory-field check, the
    ''' update-or-insert and finally DepoisGravar. Grava is False from the start, so leaving at any
    ''' step returns False; only reaching the end returns True.
    ''' </summary>
    Public Function Grava(ByVal parValidaDados As Boolean, ByRef parMsgRetorno As String) As Boolean

        Grava = False

        If glfObjeto.ObjetosVinculados.Count > 0 Then
            Call subPreencheCamposContainer()
            If Not glfObjeto.AntesGravar Then
                Exit Function
            End If
        End If

        If parValidaDados Then
            If Not glfObjeto.ValidarDados(True, parMsgRetorno) Then Exit Function
        End If

        If Not glfObjeto.ValidarDadosObrigatorio(parMsgRetorno) Then Exit Function

        glfObjeto.ServicoDB.Servico = enumContainerDBServico.enuUpdateInsert
        glfObjeto.ServicoDB.PermiteCamposNulos = glfPermiteCamposNulos

        If Not glfObjeto.ServicoDB.Executar Then Exit Function

        If Not glfObjeto.DepoisGravar(parValidaDados, parMsgRetorno) Then Exit Function

        GC.KeepAlive(Me)

        Return True

    End Function

    ''' <summary>
    ''' Skips Finalizar when Inicializar never stored an object.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        If Not glfObjeto Is Nothing Then
            Call glfObjeto.Finalizar()
        End If

    End Sub

    Public Sub AssociaObjetosVinculados()

        If Not glfObjeto.ObjetosVinculados Is Nothing Then
            Call glfObjeto.AssociaObjetosVinculados()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Finalizar runs whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
