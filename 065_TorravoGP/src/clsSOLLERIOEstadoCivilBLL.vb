' Holds one civil-status row in its own fields, loads it by code through
' clsSOLLERIOEstadoCivilDAL, and writes or deletes it through that same object. Grava and Exclui
' copy the current properties into the data-access object and open a transaction. They commit only
' when its call returns True and roll back otherwise. ID has to be loaded, by ObtemEstadoCivil or
' PublicarRegistro, before PodeExcluir, Exclui or an update through Grava.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSU
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer

Public Class clsSOLLERIOEstadoCivilBLL

    '*************************************************
    '* Define as propriedades
    '*************************************************
    Private glfID As Short
    Private glfCodigo As Short
    Private glfDescricao As String = ""
    Private glfDsMensagem As String = ""
    Private glfObjEstadoCivilDAL As New clsSOLLERIOEstadoCivilDAL

    Public Property ID() As Short
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Short)
            glfID = Value
        End Set
    End Property

    Public Property Codigo() As Short
        Get
            Codigo = glfCodigo
        End Get
        Set(ByVal Value As Short)
            glfCodigo = Value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
        Set(ByVal Value As String)
            glfDescricao = Value
        End Set
    End Property

    Public Property DsMensagem() As String
        Get
            DsMensagem = glfDsMensagem
        End Get
        Set(ByVal Value As String)
            glfDsMensagem = Value
        End Set
    End Property

    ''' <summary>
    ''' On a hit only ID and Descricao are filled, so Codigo keeps whatever it held before; on a
    ''' miss all three are cleared. A parCodigo of 0 reads every row, and the first one, the lowest
    ''' CODIGO, is the one taken.
    ''' </summary>
    Public Function ObtemEstadoCivil(ByVal parCodigo As Short) As Boolean

        Dim objEstadoCivil As clsContainer
        objEstadoCivil = glfObjEstadoCivilDAL.ObtemEstadoCivil(parCodigo)

        ObtemEstadoCivil = False
        If Not objEstadoCivil.EOF Then
            ID = objEstadoCivil.FieldByName("ID").AsInteger
            Descricao = objEstadoCivil.FieldByName("Descricao").AsString
            ObtemEstadoCivil = True
        Else
            DsMensagem = "Estado Civil não encontrado."
            ID = 0
            Codigo = 0
            Descricao = ""
            ObtemEstadoCivil = False
        End If

        objEstadoCivil = Nothing

    End Function

    Public Function ObtemListaEstadoCivil() As clsContainer
        ObtemListaEstadoCivil = glfObjEstadoCivilDAL.ObtemListaEstadoCivil()
    End Function

    ''' <summary>
    ''' True when no row of SOLLERIO_ESTADO_CIVIL_GP points at the current ID; a new
    ''' clsSOLLERIOEstadoCivilGPBLL is made for each check.
    ''' </summary>
    Public Function PodeExcluir() As Boolean

        Dim objEstadoCivilGPBLL As New clsSOLLERIOEstadoCivilGPBLL

        PodeExcluir = Not objEstadoCivilGPBLL.VerificaPeloIDTCPEEstadoCivil(ID)

    End Function

    ''' <summary>
    ''' Upserts by code. If code 3 already exists with ID 7, ID becomes 7 and Grava updates that
    ''' row. If code 3 is absent, ID becomes 0 and Grava inserts it.
    ''' </summary>
    Public Sub PublicarRegistro(ByVal parCodigo As Short, ByVal parDescricao As String)

        Dim objExiste As clsContainer
        objExiste = glfObjEstadoCivilDAL.ObtemEstadoCivil(parCodigo)

        'Se existe altera o registro
        If Not objExiste.EOF Then
            ID = objExiste.FieldByName("ID").AsInteger
            Codigo = parCodigo
            Descricao = parDescricao
        Else
            ID = 0
            Codigo = parCodigo
            Descricao = parDescricao
        End If

        Grava()

    End Sub

    Public Function Grava() As Boolean

        glfObjEstadoCivilDAL.ID = ID
        glfObjEstadoCivilDAL.Codigo = Codigo
        glfObjEstadoCivilDAL.Descricao = Descricao

        supBeginTrans()

        Grava = glfObjEstadoCivilDAL.Grava

        If Grava = True Then
            supCommitTrans()
        Else
            supRollback()
        End If

    End Function

    Public Function Exclui() As Boolean

        glfObjEstadoCivilDAL.ID = ID

        supBeginTrans()

        Exclui = glfObjEstadoCivilDAL.Exclui

        If Exclui = True Then
            supCommitTrans()
        Else
            supRollback()
        End If

    End Function


End Class
