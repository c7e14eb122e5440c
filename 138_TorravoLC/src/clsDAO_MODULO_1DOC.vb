' Maps rows of table MODULO_1DOC, each a module code with its description, onto a DAO built on
' clsBaseDAO. The code-and-description constructor sets both properties and then looks up any
' existing row with the same CODIGO to fill the inherited ID. clsModulo1DOCService relies on this
' when it calls Grava right after construction. The ID constructor hands loading to the base
' class's InicializaPorID.
Imports [AS].Comum

Public Class clsDAO_MODULO_1DOC
    Inherits clsBaseDAO

    Private _CODIGO As Int16
    Private _DESCRICAO As String

    Public Sub New()
    End Sub
    Public Sub New(cODIGO As Int16, dESCRICAO As String)
        Inicializa(cODIGO, dESCRICAO)
    End Sub
    Public Sub New(iD As Int32)
        InicializaPorID(iD)
    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "MODULO_1DOC"
        End Get
    End Property

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO As Int16
        Get
            Return _CODIGO
        End Get
        Set(value As Int16)
            _CODIGO = value
        End Set
    End Property
    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DESCRICAO As String
        Get
            Return _DESCRICAO
        End Get
        Set(value As String)
            _DESCRICAO = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the fields first, then searches for a row by code; when no row matches, ID keeps
    ''' whatever value it already had. Example: code 7 produces WHERE CODIGO = 7.
    ''' </summary>
    Private Sub Inicializa(pCodigo As Int16, pDescricao As String)

        Me.CODIGO = pCodigo
        Me.DESCRICAO = pDescricao

        Using qry As clsQuery = clsQuery.NewRaw()
            qry.Append("SELECT ID")
            qry.Append("  FROM MODULO_1DOC")
            qry.Append(String.Format(" WHERE CODIGO = {0}", pCodigo))

            qry.Open()

            If qry.HasRecords Then
                Me.ID = qry.Field("ID").AsInteger
            End If
        End Using

    End Sub

End Class
