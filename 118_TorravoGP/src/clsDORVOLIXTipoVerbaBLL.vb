' Business layer for linking pay items (verbas) to a verba type, with clsDORVOLIXTipoVerbaDAL
' doing the SQL. Lists are read through ObtemListaPorTipoVerba. Grava writes every row of an
' edited container. IDs removed by the user are queued with AddIDExcluido, and Exclui deletes them
' later. Both loops stop at the first failed row and return False, and rows already processed stay
' written or deleted.
Imports SULibrary

Class clsDORVOLIXTipoVerbaBLL

    Private glfCdTipoVerba As Short
    Private glfidTipoVerba As String = ""
    Private glfDsVerba As String = ""
    Private glfDsMensagem As String = ""
    Private glfcdVerba As Short

    ''' <summary>
    ''' Public type codes 1, 2 and 3 that callers pass as parCdTipoVerba.
    ''' </summary>
    Public TP_ENCARGOS As Short = 1
    Public TP_COMP_APOSENTADORIA As Short = 2
    Public TP_COMP_PENSAO_APOSENTADORIA As Short = 3

    ''' <summary>
    ''' Queue of row IDs waiting for deletion by Exclui. Its single ID column is defined in the
    ''' constructor, and that must happen before AddIDExcluido is used.
    ''' </summary>
    Private containerIdExcluidos As New SULibrary.clsContainer

    Private glfObjTipoVerbaDAL As New clsDORVOLIXTipoVerbaDAL

    Private Sub Class_Initialize_VB6()
        containerIdExcluidos.AddField("ID", enuContainerDataType.giINTEGER)
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Public Property CodigoTipoVerba() As Short
        Get
            Return glfCdTipoVerba
        End Get
        Set(ByVal value As Short)
            glfCdTipoVerba = value
        End Set
    End Property

    Public Property IdTipoVerba() As Short
        Get
            Return glfidTipoVerba
        End Get
        Set(ByVal value As Short)
            glfidTipoVerba = value
        End Set

    End Property

    Public Property DsVerba() As String
        Get
            Return glfDsVerba
        End Get
        Set(ByVal value As String)
            glfDsVerba = value
        End Set
    End Property
    Public Property DsMensagem() As String
        Get
            Return glfDsMensagem
        End Get
        Set(ByVal value As String)
            glfDsMensagem = value
        End Set
    End Property

    Public Sub Constroi(ByVal paridTipoVerba As Short, Optional ByVal parCdTipoVerba As Short = 0)
        IdTipoVerba = paridTipoVerba
        CodigoTipoVerba = parCdTipoVerba
    End Sub

    Public Sub AddIDExcluido(ByVal parID As Integer)
        containerIdExcluidos.Insert()
        containerIdExcluidos.FieldByName("ID").AsInteger = parID
    End Sub

    ''' <summary>
    ''' Returns True and fills DsVerba when the verba exists. Otherwise it returns False and puts a
    ''' not-found message in DsMensagem.
    ''' </summary>
    Public Function ObtemDsVerba(ByVal parcdVerba As Short) As Boolean

        Dim lclsVerbaDB As clsContainer
        lclsVerbaDB = glfObjTipoVerbaDAL.ObtemDsVerba(parcdVerba)
        ObtemDsVerba = False
        If Not lclsVerbaDB.EOF Then

            DsVerba = lclsVerbaDB.FieldByName("DsVerba").AsString
            ObtemDsVerba = True
        Else
            DsMensagem = "Verba não encontrada."

            ObtemDsVerba = False
        End If

        lclsVerbaDB = Nothing

    End Function

    Public Function ObtemListaPorTipoVerba(ByVal parCdTipoVerba As Short) As SULibrary.clsContainer

        CodigoTipoVerba = parCdTipoVerba

        Return glfObjTipoVerbaDAL.ObtemListaPorTipoVerba(parCdTipoVerba)

    End Function

    ''' <summary>
    ''' Each row's ID decides inside the DAL whether it is updated (above 0) or inserted. The same
    ''' parCdTipoVerba is applied to every row. The result stays at the default False if a row
    ''' fails.
    ''' </summary>
    Public Function Grava(ByVal parDados As SULibrary.clsContainer, ByVal parCdTipoVerba As Short) As Boolean

        parDados.MoveFirst()
        While parDados.EOF = False
            glfObjTipoVerbaDAL.ID = parDados.FieldByName("ID").AsInteger
            glfObjTipoVerbaDAL.ID_DORVOLIX_Tipo_Verba = parCdTipoVerba
            glfObjTipoVerbaDAL.cdVerba = parDados.FieldByName("CD_VERBA").AsInteger

            If Not glfObjTipoVerbaDAL.Grava Then
                Exit Function
            End If
            parDados.MoveNext()
        End While
        Grava = True
    End Function

    ''' <summary>
    ''' Entries already deleted before a failure remain in the queue, because nothing is removed
    ''' from it.
    ''' </summary>
    Public Function Exclui() As Boolean

        containerIdExcluidos.MoveFirst()
        While containerIdExcluidos.EOF = False
            If Not glfObjTipoVerbaDAL.Exclui(containerIdExcluidos.FieldByName("ID").AsInteger) Then
                Exit Function
            End If
            containerIdExcluidos.MoveNext()
        End While

        Exclui = True
    End Function

End Class
