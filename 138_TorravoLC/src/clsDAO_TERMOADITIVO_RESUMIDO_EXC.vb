' Holds one row of the TERMOADITIVO_RESUMIDO_EXC table, with its contract, addendum and
' addendum-number columns. The three-value constructor fills the columns and then reads the table
' to recover the row id for that addendum.
Imports [AS].Comum

Public Class clsDAO_TERMOADITIVO_RESUMIDO_EXC
    Inherits clsBaseDAO

    Private _ID_CONTRATO_RESUMIDO_EXC As Integer
    Private _ID_TERMOADITIVO As Integer
    Private _NUMERO_TERMO_ADITIVO As Integer

    Public Sub New()

    End Sub

    Public Sub New(iD_CONTRATO_RESUMIDO_EXC As Integer, iD_TERMOADITIVO As Integer, nUMERO_TERMO_ADITIVO As Integer)
        ID_CONTRATO_RESUMIDO_EXC = iD_CONTRATO_RESUMIDO_EXC
        ID_TERMOADITIVO = iD_TERMOADITIVO
        NUMERO_TERMO_ADITIVO = nUMERO_TERMO_ADITIVO

        ' Stores the id of the row whose ID_TERMOADITIVO matches in the inherited ID; COALESCE
        ' turns a NULL ID column into 0. The integer is formatted straight into the SQL text, and
        ' NomeTabela already returns its constant during construction.
        ID = clsSQL.LerValorAsInteger(String.Format("SELECT COALESCE(ID, 0) AS ID 
                                        FROM {0} 
                                        WHERE ID_TERMOADITIVO = {1}", NomeTabela, iD_TERMOADITIVO))
    End Sub

    <AttributeCampoGravaExclui>
    <AttributeHash()>
    Public Property ID_CONTRATO_RESUMIDO_EXC() As Integer
        Get
            Return Me._ID_CONTRATO_RESUMIDO_EXC
        End Get
        Set(ByVal value As Integer)
            Me._ID_CONTRATO_RESUMIDO_EXC = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash()>
    Public Property ID_TERMOADITIVO() As Integer
        Get
            Return Me._ID_TERMOADITIVO
        End Get
        Set(ByVal value As Integer)
            Me._ID_TERMOADITIVO = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash()>
    Public Property NUMERO_TERMO_ADITIVO() As Integer
        Get
            Return Me._NUMERO_TERMO_ADITIVO
        End Get
        Set(ByVal value As Integer)
            Me._NUMERO_TERMO_ADITIVO = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "TERMOADITIVO_RESUMIDO_EXC"
        End Get
    End Property

End Class
