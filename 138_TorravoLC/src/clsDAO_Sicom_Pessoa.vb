' Maps one row of the SICOM_PESSOA table onto eight typed properties and loads it through the
' query helper from the imported namespace. Each column property carries the same three
' attributes, which the inherited base class can read. The constructor that takes an ID reads the
' whole row by primary key. The constructor that takes all column values copies them into the
' fields and then only looks up the matching row's ID. InicializaPorNumeroDocumento hands a
' document-number filter to the base's InicializaObjetoFromSql and reports success by whether ID
' came out positive.
Imports [AS].Comum

''' <summary>
''' Objeto de controle da tabela <b>SICOM_PESSOA</b>.
''' </summary>
Public Class clsDAO_Sicom_Pessoa
    Inherits clsBaseDAO

#Region "Atributos da Tabela"
    Private _EXERCICIO_REFERENCIA As Short
    ''' <summary>
    ''' The same log, write/delete and hash attribute trio is repeated on all eight column
    ''' properties, so any new column should follow this pattern.
    ''' </summary>
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property EXERCICIO_REFERENCIA As Short
        Get
            Return _EXERCICIO_REFERENCIA
        End Get
        Set(value As Short)
            _EXERCICIO_REFERENCIA = value
        End Set
    End Property

    Private _MES_REFERENCIA As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property MES_REFERENCIA As Short
        Get
            Return _MES_REFERENCIA
        End Get
        Set(value As Short)
            _MES_REFERENCIA = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal, not an integer type, so it can hold long document numbers; it is concatenated into
    ''' SQL with its default string form.
    ''' </summary>
    Private _NUMERO_DOCUMENTO As Decimal
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property NUMERO_DOCUMENTO As Decimal
        Get
            Return _NUMERO_DOCUMENTO
        End Get
        Set(value As Decimal)
            _NUMERO_DOCUMENTO = value
        End Set
    End Property

    Private _NOME As String
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property NOME As String
        Get
            Return _NOME
        End Get
        Set(value As String)
            _NOME = value
        End Set
    End Property

    Private _TIPO_CADASTRO As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property TIPO_CADASTRO As Short
        Get
            Return _TIPO_CADASTRO
        End Get
        Set(value As Short)
            _TIPO_CADASTRO = value
        End Set
    End Property

    Private _JUSTIFICATIVA_ALTERACAO As String
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property JUSTIFICATIVA_ALTERACAO As String
        Get
            Return _JUSTIFICATIVA_ALTERACAO
        End Get
        Set(value As String)
            _JUSTIFICATIVA_ALTERACAO = value
        End Set
    End Property


    Private _CODIGO_UNIDADE_GESTORA As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property CODIGO_UNIDADE_GESTORA As Short
        Get
            Return _CODIGO_UNIDADE_GESTORA
        End Get
        Set(value As Short)
            _CODIGO_UNIDADE_GESTORA = value
        End Set
    End Property


    Private _FL_STATUS As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property FL_STATUS As Short
        Get
            Return _FL_STATUS
        End Get
        Set(value As Short)
            _FL_STATUS = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Construtor padrão.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Construtor básico.
    ''' </summary>
    Public Sub New(ByVal pId As Integer)

        MyBase.New()

        ' The ID is stored before the query runs, so the object keeps the requested ID even when
        ' no row matches, while the column fields stay at their defaults (0 or Nothing).
        glfID = pId

        Dim strSql As String = MontaSqlConsulta()

        ' The integer is appended as literal text, e.g. pId 42 gives " WHERE ID = 42" after the
        ' base's select text.
        strSql &= " WHERE ID = " & pId

        Using qryBusca As New Global.[AS].Comum.clsQuery

            qryBusca.Open(strSql)

            ' Only the first returned row is read; on EOF nothing below runs and the object holds
            ' just the ID.
            If Not qryBusca.EOF Then
                With qryBusca
                    _EXERCICIO_REFERENCIA = .Field("EXERCICIO_REFERENCIA").AsShort
                    _MES_REFERENCIA = .Field("MES_REFERENCIA").AsShort
                    _NUMERO_DOCUMENTO = .Field("NUMERO_DOCUMENTO").AsDecimal
                    _NOME = .Field("NOME").AsString
                    _TIPO_CADASTRO = .Field("TIPO_CADASTRO").AsShort
                    _JUSTIFICATIVA_ALTERACAO = .Field("JUSTIFICATIVA_ALTERACAO").AsString
                    _CODIGO_UNIDADE_GESTORA = .Field("CODIGO_UNIDADE_GESTORA").AsShort
                    _FL_STATUS = .Field("FL_STATUS").AsShort
                End With
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Construtor sobrescrito.
    ''' </summary>
    Public Sub New(ByVal pExercicioReferencia As Short, _
                   ByVal pMesReferencia As Short, _
                   ByVal pNumeroDocumento As Decimal, _
                   ByVal pNome As String, _
                   ByVal pTipoCadastro As Short, _
                   ByVal pJustificativaAlteracao As String, _
                   ByVal pCodigoUnidadeGestora As Short, _
                   ByVal pStatus As Short)

        MyBase.New()

        ' Fields come from the arguments, not the database, so the in-memory values may differ
        ' from the stored row; the query below only resolves the ID.
        _EXERCICIO_REFERENCIA = pExercicioReferencia
        _MES_REFERENCIA = pMesReferencia
        _NUMERO_DOCUMENTO = pNumeroDocumento
        _NOME = pNome
        _TIPO_CADASTRO = pTipoCadastro
        _JUSTIFICATIVA_ALTERACAO = pJustificativaAlteracao
        _CODIGO_UNIDADE_GESTORA = pCodigoUnidadeGestora
        _FL_STATUS = pStatus

        Dim strSql As String = MontaSqlConsulta()

        ' The row is identified by four columns together: document number, managing unit, year and
        ' month, e.g. document 12345, unit 1, year 2020 and month 3 add four equality tests joined
        ' by AND.
        strSql &= " WHERE NUMERO_DOCUMENTO = " & pNumeroDocumento
        strSql &= "   AND CODIGO_UNIDADE_GESTORA = " & pCodigoUnidadeGestora
        strSql &= "   AND EXERCICIO_REFERENCIA = " & pExercicioReferencia
        strSql &= "   AND MES_REFERENCIA = " & pMesReferencia

        Using qryBusca As New Global.[AS].Comum.clsQuery

            qryBusca.Open(strSql)

            ' If no row matches, glfID keeps whatever the base constructor left; with several
            ' matches only the first row's ID is taken.
            If Not qryBusca.EOF Then
                glfID = qryBusca.Field("ID").AsInteger
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Filters on document number alone, ignoring unit, year and month, so the base picks among all
    ''' periods; True means the loaded ID is positive, e.g. ID 7 gives True.
    ''' </summary>
    Public Function InicializaPorNumeroDocumento(ByVal numeroDocumento As Decimal) As Boolean
        InicializaObjetoFromSql(String.Format("WHERE NUMERO_DOCUMENTO = {0}", numeroDocumento))
        Return ID > 0
    End Function

#End Region

#Region "Overrides"
    ''' <summary>
    ''' Exposed through the NomeTabela override, so the base class's table-driven operations act on
    ''' SICOM_PESSOA.
    ''' </summary>
    Private _NomeTabela As String = "SICOM_PESSOA"
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return _NomeTabela
        End Get
    End Property
#End Region


End Class
