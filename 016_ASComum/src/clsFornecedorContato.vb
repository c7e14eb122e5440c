' Loads the contact records of one supplier for one contact type into a clsContainer with a SQL
' query, then exposes the description, contact person and type name as read-only strings. Either
' the second constructor or a later call to Inicializa must run before the properties are read.
Imports SULibrary

Public Class clsFornecedorContato

    Public Contato As clsContainer = New clsContainer

    Public Enum enuTipoContato
        ''' <summary>
        ''' The numeric values are sent as CDTIPOCONTATO through CShort. For example, Email, and its
        ''' alias CTT_EMail, both filter on 3.
        ''' </summary>
        Telefone = 1
        Fax
        Email
        Site
        Outros
        ' LC's names for the same kinds.
        CTT_Telefone = Telefone : CTT_Fax = Fax : CTT_EMail = Email : CTT_Site = Site : CTT_Outros = Outros
    End Enum

    ''' <summary>
    ''' This constructor leaves Contato empty until Inicializa is called.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(cdFornecedor As Integer, tipoContato As enuTipoContato)
        Inicializa(cdFornecedor, tipoContato)

    End Sub

    Public Sub Inicializa(cdFornecedor As Integer, tipoContato As enuTipoContato)

        ' Because of the LEFT JOIN, DSTIPOCONTATO comes back empty when the type code has no
        ' matching TIPOCONTATO row, while the contact itself is still returned.
        Dim sql As String = String.Format("SELECT A.DSNUMDESCCONTATO AS DESCRICAO,
                       A.NMPESSOACONTATO AS PESSOACONTATO,
                       B.DSTIPOCONTATO
                 FROM CONTATOSFORNECEDOR A
                 LEFT JOIN TIPOCONTATO B ON B.CDTIPOCONTATO = A.CDTIPOCONTATO
                WHERE A.CDFORNECEDOR = {0}
                  AND A.CDTIPOCONTATO = {1}", cdFornecedor, CShort(tipoContato))

        Contato.LoadFromSQL(sql, Nothing, 0, False)

    End Sub

    Public ReadOnly Property DescricaoContato As String
        Get
            Return Contato.FieldByName("DESCRICAO").AsString
        End Get
    End Property

    Public ReadOnly Property PessoaContato As String
        Get
            Return Contato.FieldByName("PESSOACONTATO").AsString
        End Get
    End Property

    Public ReadOnly Property dsTipoContato As String
        Get
            Return Contato.FieldByName("DSTIPOCONTATO").AsString
        End Get
    End Property

End Class
