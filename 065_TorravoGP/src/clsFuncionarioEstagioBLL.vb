' Holds one FuncionarioEstagio row, keyed by cdMatricula and sqContrato, as properties, and passes
' all database work to a private clsFuncionarioEstagioDAL instance, which reads those properties
' back from this object. The usual sequence is to call Obtem with the key, which loads the row and
' sets ExisteRegistro, then change properties and call Grava. Grava inserts when ExisteRegistro is
' False and updates otherwise. Exclui removes the row for whatever key the properties hold at that
' moment, and no value is checked here before it reaches the DAL.
Imports VBLibrary
Imports SULibrary

Public Class clsFuncionarioEstagioBLL
    '=========================================================================
    ' Campos da Tabela FuncionarioEstagio
    '=========================================================================
    Private glfcdMatricula As Integer
    Private glfSqcontrato As Int16
    Private glfcdnatEstagio As Integer
    Private glfcdnivEstagio As Integer
    Private glfdsareaEstagio As String = ""
    Private glfnrApoliceSeguroEstagio As String = ""
    Private glfvlBolsaEstagio As Double
    Private glfdtPrevistaTerminoEstagio As Date
    Private glfID_ENT_EXT_INST_ENSINO As Integer
    Private glfID_ENT_EXT_AGENTE_INTEGR As Integer
    Private glfcdPessoaSupervisorEstagio As Integer
    ''' <summary>
    ''' Set by Obtem and read by Grava to choose between insert and update. It is also publicly
    ''' settable, so a caller can force either path.
    ''' </summary>
    Private glfExisteRegistro As Boolean    'Indica se achou ou não o FuncionarioEstagio 
    ''' <summary>
    ''' The single DAL for this object; containers returned by Obtem and ObtemTodos come from this
    ''' instance's one internal container.
    ''' </summary>
    Private glfObjFuncionarioEstagioDAL As New clsFuncionarioEstagioDAL

    Public Property cdMatricula() As Integer
        Get
            cdMatricula = glfcdMatricula
        End Get
        Set
            glfcdMatricula = Value
        End Set
    End Property

    Public Property sqContrato() As Int16
        Get
            sqContrato = glfSqcontrato
        End Get
        Set
            glfSqcontrato = Value
        End Set
    End Property

    Public Property cdNatEstagio() As Integer
        Get
            cdNatEstagio = glfcdnatEstagio
        End Get
        Set
            glfcdnatEstagio = Value
        End Set
    End Property

    Public Property cdnivEstagio() As Integer
        Get
            cdnivEstagio = glfcdnivEstagio
        End Get
        Set
            glfcdnivEstagio = Value
        End Set
    End Property

    Public Property dsAreaEstagio() As String
        Get
            dsAreaEstagio = glfdsareaEstagio
        End Get
        Set
            glfdsareaEstagio = Value
        End Set
    End Property

    Public Property nrApoliceSeguroEstagio() As String
        Get
            nrApoliceSeguroEstagio = glfnrApoliceSeguroEstagio
        End Get
        Set
            glfnrApoliceSeguroEstagio = Value
        End Set
    End Property

    Public Property vlBolsaEstagio() As Double
        Get
            vlBolsaEstagio = glfvlBolsaEstagio
        End Get
        Set
            glfvlBolsaEstagio = Value
        End Set
    End Property

    Public Property dtPrevistaTerminoEstagio() As Date
        Get
            dtPrevistaTerminoEstagio = glfdtPrevistaTerminoEstagio
        End Get
        Set
            glfdtPrevistaTerminoEstagio = Value
        End Set
    End Property

    Public Property ID_ENT_EXT_INST_ENSINO() As Integer
        Get
            ID_ENT_EXT_INST_ENSINO = glfID_ENT_EXT_INST_ENSINO
        End Get
        Set
            glfID_ENT_EXT_INST_ENSINO = Value
        End Set
    End Property

    Public Property ID_ENT_EXT_AGENTE_INTEGR() As Integer
        Get
            ID_ENT_EXT_AGENTE_INTEGR = glfID_ENT_EXT_AGENTE_INTEGR
        End Get
        Set
            glfID_ENT_EXT_AGENTE_INTEGR = Value
        End Set
    End Property

    Public Property cdPessoaSupervisorEstagio() As Integer
        Get
            cdPessoaSupervisorEstagio = glfcdPessoaSupervisorEstagio
        End Get
        Set
            glfcdPessoaSupervisorEstagio = Value
        End Set
    End Property

    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = glfExisteRegistro
        End Get
        Set
            glfExisteRegistro = Value
        End Set
    End Property

    Public Function Obtem(ByVal parCdMatricula As Integer, parSqContrato As Int16) As Boolean
        '---------------------------------
        '   MODELO DE USO DO Obtem  
        '---------------------------------
        Dim objContainer As clsContainer

        ' The key is stored on this object before the call because the DAL builds its WHERE clause
        ' from these two properties of Me.
        cdMatricula = parCdMatricula
        sqContrato = parSqContrato

        ' If the DAL load fails, the function returns False. The properties stay unchanged apart
        ' from the key just set, and ExisteRegistro keeps its previous value.
        If glfObjFuncionarioEstagioDAL.Obtem(Me, objContainer) Then
            If Not objContainer.EOF Then
                cdMatricula = objContainer.FieldByName("cdMatricula").AsInteger
                sqContrato = objContainer.FieldByName("SqContrato").AsInteger
                Me.cdNatEstagio = objContainer.FieldByName("cdnatEstagio").AsInteger
                Me.cdnivEstagio = objContainer.FieldByName("cdnivEstagio").AsInteger
                Me.dsAreaEstagio = objContainer.FieldByName("dsareaEstagio").AsString
                Me.nrApoliceSeguroEstagio = objContainer.FieldByName("nrApoliceSeguroEstagio").AsString
                ' The stipend is read through Fields with AsCurrency, not FieldByName, and is
                ' stored in a Double.
                Me.vlBolsaEstagio = objContainer.Fields("vlBolsaEstagio").AsCurrency
                ' The end date is assigned only when the column text is recognised as a date.
                ' Otherwise the property keeps the value it had before this call, such as a date
                ' from an earlier Obtem.
                If VB6Methods.IsDate6(objContainer.FieldByName("dtPrevistaTerminoEstagio").AsString) Then
                    Me.dtPrevistaTerminoEstagio = objContainer.FieldByName("dtPrevistaTerminoEstagio").AsString
                End If
                Me.ID_ENT_EXT_INST_ENSINO = objContainer.FieldByName("ID_ENT_EXT_INST_ENSINO").AsInteger
                Me.ID_ENT_EXT_AGENTE_INTEGR = objContainer.FieldByName("ID_ENT_EXT_AGENTE_INTEGR").AsInteger
                Me.cdPessoaSupervisorEstagio = objContainer.FieldByName("cdPessoaSupervisorEstagio").AsInteger
                ExisteRegistro = True
            Else
                ' No row was found, so every field is reset, the key included. cdMatricula and
                ' sqContrato become 0 and must be set again before Grava; otherwise the insert
                ' uses key 0 and 0.
                cdMatricula = Nothing
                sqContrato = Nothing
                Me.cdNatEstagio = Nothing
                Me.cdnivEstagio = Nothing
                Me.dsAreaEstagio = ""
                Me.nrApoliceSeguroEstagio = ""
                Me.vlBolsaEstagio = Nothing
                ' The end date is reset to 1/1/1900 rather than the Date default, and Inclui
                ' writes this value if the caller does not set another one.
                Me.dtPrevistaTerminoEstagio = #1/1/1900#
                Me.ID_ENT_EXT_INST_ENSINO = Nothing
                Me.ID_ENT_EXT_AGENTE_INTEGR = Nothing
                Me.cdPessoaSupervisorEstagio = Nothing
                ExisteRegistro = False
            End If

            ' Returns True only when a row was found.
            Obtem = ExisteRegistro
        End If
    End Function

    Public Function ObtemTodos() As clsContainer
        '---------------------------------
        '   MODELO DE USO DO ObtemTodos  
        '---------------------------------
        Dim objContainer As New clsContainer
        ' The DAL replaces objContainer with its own internal container, so the result is the same
        ' object that later loads on this instance fill. On failure the function returns Nothing.
        If glfObjFuncionarioEstagioDAL.ObtemTodos(objContainer) Then
            ObtemTodos = objContainer
        End If
    End Function

    Public Function Grava() As Boolean
        '------------------------------------------------------------------------------------
        'ATENÇÃO: Se ExisteRegistro = False, pesquisar antes se já existe esta mãe
        '------------------------------------------------------------------------------------
        If Not ExisteRegistro Then
            Grava = glfObjFuncionarioEstagioDAL.Inclui(Me)
        Else
            Grava = glfObjFuncionarioEstagioDAL.Altera(Me)
        End If
    End Function

    Public Function Exclui() As Boolean
        ' Deletes by the current cdMatricula and sqContrato properties, which are 0 after an Obtem
        ' that found no row.
        Exclui = glfObjFuncionarioEstagioDAL.Exclui(Me)
    End Function
End Class
