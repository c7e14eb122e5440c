' Loads one INSCON_OCORRENCIA row into the object, found either by CODIGO or by ID. Both lookup
' constructors go through _inicializa, which builds the SELECT from NomeTabela and a WHERE
' fragment. The shared RetornaIdPorCodigoEnum uses the CODIGO path to turn an enuOcorrenciaINSCON
' value into the row's ID.
Option Explicit On
Option Strict On

Imports [AS].Comum
Imports VBLibrary

''' <summary>
''' Classe de gerada automaticamente para o acesso a tabela 'INSCON_OCORRENCIA'
''' </summary>
Public Class clsDAO_INSCON_OCORRENCIA : Inherits clsBaseDAO

    Private _CODIGO As Integer
    Private _DESCRICAO As String
    Private _ID_INSCON_OCORRENCIA_TIPO As Integer

#Region "Construtores"
    ''' <summary>
    ''' Construtor Padrão
    ''' </summary> 
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Construtor Inicializando por N/A
    ''' </summary> 
    Public Sub New(ByVal pCODIGO As Integer)
        Me._inicializa("CODIGO = " & pCODIGO)
    End Sub

    ''' <summary>
    ''' The Boolean is never read. It only gives this overload a different signature from the CODIGO
    ''' constructor, so New(5, True) filters on ID = 5 while New(5) filters on CODIGO = 5.
    ''' </summary>
    Public Sub New(ByVal pID As Integer, ByVal pInicializaPorID As Boolean)
        Me._inicializa("ID = " & pID)
    End Sub

    Private Sub _inicializa(ByVal pWhere As String)
        Dim rs As DAORecordset
        clsSQL.Consulta(String.Concat("SELECT ID, CODIGO, DESCRICAO, ID_INSCON_OCORRENCIA_TIPO FROM ", Me.NomeTabela, " WHERE ", pWhere), rs)
        Try
            ' Only the first returned row is read. When nothing matches, the fields keep their
            ' defaults (0 and Nothing) and glfID is not assigned.
            If Not rs.EOF Then
                _ID_INSCON_OCORRENCIA_TIPO = CInt(rs("ID_INSCON_OCORRENCIA_TIPO").Value)
                Me.glfID = CInt(rs("ID").Value)
                _CODIGO = CInt(rs("CODIGO").Value)
                _DESCRICAO = CType(rs("DESCRICAO").Value, String)

            End If
        Finally
            ' Runs even when a CInt or CType conversion throws, so the recordset is still closed.
            rs.Close()
        End Try
    End Sub

#End Region

#Region "Propriedades"

    Public Property CODIGO() As Integer
        Get
            Return _CODIGO
        End Get
        Set(ByVal value As Integer)
            _CODIGO = value
        End Set
    End Property

    Public Property DESCRICAO() As String
        Get
            Return _DESCRICAO
        End Get
        Set(ByVal value As String)
            _DESCRICAO = value
        End Set
    End Property

    Public Property ID_INSCON_OCORRENCIA_TIPO() As Integer
        Get
            Return _ID_INSCON_OCORRENCIA_TIPO
        End Get
        Set(ByVal value As Integer)
            _ID_INSCON_OCORRENCIA_TIPO = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_OCORRENCIA"
        End Get
    End Property


#End Region

#Region "Functions/Subs"

    ''' <summary>
    ''' The enum value becomes the CODIGO filter: a member with value 3 gives WHERE CODIGO = 3, and
    ''' the loaded row's ID is returned.
    ''' </summary>
    Public Shared Function RetornaIdPorCodigoEnum(pCodigo As enuOcorrenciaINSCON) As Integer
        Return New Torravo.LC.clsDAO_INSCON_OCORRENCIA(pCodigo).ID
    End Function

#End Region

End Class
