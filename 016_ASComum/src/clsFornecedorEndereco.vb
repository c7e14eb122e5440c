' Loads the address of one supplier for one address type (commercial or correspondence) into a
' clsContainer, then exposes each column as a read-only string property. Names of the street type,
' country, state and municipality come from lookup tables joined to ENDERECOFORNECEDOR. Raw codes
' (CDPAIS, CDUF, CDLOGRADOURO) are also exposed. Inicializa, called directly or through the second
' constructor, must run before any property is read.
Imports SULibrary

Public Class clsFornecedorEndereco
    Private endereco As clsContainer = New clsContainer

    ''' <summary>
    ''' The values are sent as INTIPOENDERECO through CShort. For example, Correspondencia and
    ''' ENU_EnderecoCorrespondencia both filter on 2.
    ''' </summary>
    Public Enum enuTpEndereco As Integer
        Comercial = 1
        Correspondencia = 2
        ENU_EnderecoComercial = Comercial
        ENU_EnderecoCorrespondencia = Correspondencia
    End Enum

    ''' <summary>
    ''' This constructor leaves the container empty until Inicializa is called.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(cdFornecedor As Integer, tipoEndereco As enuTpEndereco)

        Inicializa(cdFornecedor, tipoEndereco)

    End Sub

    Public Sub Inicializa(cdFornecedor As Integer, tipoEndereco As enuTpEndereco)

        ' The country name is joined through the LOGRADOURO row's CDPAIS, not the address's own
        ' CDPAIS. With no matching logradouro, NMPAIS is empty while cdPais still has a value. The
        ' municipality join also requires a matching UNIDADEFEDERACAO row, so without one
        ' NMMUNICIPIO is empty.
        Dim sql As String = String.Format("SELECT A.CDCEP, A.DSENDERECO, A.NMBAIRRO, A.CDPAIS, C.NMPAIS, A.CDUF, D.sgUF,D.NMUF, A.CDLOGRADOURO, B.NMLOGRADOURO, A.DSCOMPLEMENTOLOGRADOURO, A.NRIMOVEL, E.NMMUNICIPIO
                  FROM ENDERECOFORNECEDOR A
                  LEFT JOIN LOGRADOURO B ON B.CDLOGRADOURO = A.CDLOGRADOURO
                  LEFT JOIN PAIS C ON C.CDPAIS = B.CDPAIS
                  LEFT JOIN UNIDADEFEDERACAO D ON D.CDUF = A.CDUF
                  LEFT JOIN MUNICIPIO E ON E.CDMUNICIPIO = A.CDMUNICIPIO AND E.cdUF = D.cdUF 
                 WHERE A.CDFORNECEDOR = {0}
                   AND A.INTIPOENDERECO = {1}", cdFornecedor, CShort(tipoEndereco))

        endereco.LoadFromSQL(sql, Nothing, 0, False)

    End Sub

    Public ReadOnly Property Cep As String
        Get
            Return endereco.FieldByName("CDCEP").AsString
        End Get
    End Property

    Public ReadOnly Property Municipio As String
        Get
            Return endereco.FieldByName("NMMUNICIPIO").AsString
        End Get
    End Property

    Public ReadOnly Property dsEndereco As String
        Get
            Return endereco.FieldByName("DSENDERECO").AsString
        End Get
    End Property

    Public ReadOnly Property Bairro As String
        Get
            Return endereco.FieldByName("nmBairro").AsString
        End Get
    End Property

    Public ReadOnly Property Pais As String
        Get
            Return endereco.FieldByName("NMPAIS").AsString
        End Get
    End Property

    Public ReadOnly Property Estado As String
        Get
            Return endereco.FieldByName("NMUF").AsString
        End Get
    End Property

    Public ReadOnly Property SiglaEstado As String
        Get
            Return endereco.FieldByName("sgUF").AsString
        End Get
    End Property

    Public ReadOnly Property Logradouro As String
        Get
            Return endereco.FieldByName("NMLOGRADOURO").AsString
        End Get
    End Property

    Public ReadOnly Property ComplementoLogradouro As String
        Get
            Return endereco.FieldByName("DSCOMPLEMENTOLOGRADOURO").AsString
        End Get
    End Property

    Public ReadOnly Property Numero As String
        Get
            Return endereco.FieldByName("NRIMOVEL").AsString
        End Get
    End Property

    ''' <summary>
    ''' The code columns are returned through AsString like the name columns, so callers get text,
    ''' not numbers.
    ''' </summary>
    Public ReadOnly Property cdPais As String
        Get
            Return endereco.FieldByName("CDPAIS").AsString
        End Get
    End Property

    Public ReadOnly Property cdUf As String
        Get
            Return endereco.FieldByName("CDUF").AsString
        End Get
    End Property

    Public ReadOnly Property cdLogradouro As String
        Get
            Return endereco.FieldByName("CDLOGRADOURO").AsString
        End Get
    End Property

End Class
