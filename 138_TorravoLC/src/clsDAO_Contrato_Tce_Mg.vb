' Maps one contract's row in the CONTRATO_TCE_MG table, keyed by ID_CONTRATO, holding ANO_GERACAO,
' MES_GERACAO, ID_TIPO_CADASTRO_LICITACAO_TCE and a second year and month pair, ANO_GERACAO_OBRAS
' and MES_GERACAO_OBRAS. The six-argument constructor keeps every value the caller passes and only
' looks up the existing row's ID. The one-argument constructor fills the properties from that row.
' When no row matches, both leave glfID as the base class set it.
Imports [AS].Comum

Public Class clsDAO_Contrato_Tce_Mg
    Inherits clsBaseDAO

    Private _ID_CONTRATO As Integer
    ''' <summary>
    ''' This is the only key used to find the row. Both lookup constructors filter on it alone and
    ''' read only the first row returned.
    ''' </summary>
    <AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_CONTRATO() As Integer
        Get
            Return _ID_CONTRATO
        End Get
        Set
            _ID_CONTRATO = Value
        End Set
    End Property

    Private _ANO_GERACAO As Short
    <AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ANO_GERACAO() As Short
        Get
            Return _ANO_GERACAO
        End Get
        Set
            _ANO_GERACAO = Value
        End Set
    End Property

    Private _MES_GERACAO As Short
    <AttributeCampoGravaExclui(), AttributeHash()>
    Public Property MES_GERACAO() As Short
        Get
            Return _MES_GERACAO
        End Get
        Set
            _MES_GERACAO = Value
        End Set
    End Property

    Private _ID_TIPO_CADASTRO_LICITACAO_TCE As Integer
    <AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_TIPO_CADASTRO_LICITACAO_TCE() As Integer
        Get
            Return _ID_TIPO_CADASTRO_LICITACAO_TCE
        End Get
        Set
            _ID_TIPO_CADASTRO_LICITACAO_TCE = Value
        End Set
    End Property

    Private _ANO_GERACAO_OBRAS As Short
    <AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ANO_GERACAO_OBRAS() As Short
        Get
            Return _ANO_GERACAO_OBRAS
        End Get
        Set
            _ANO_GERACAO_OBRAS = Value
        End Set
    End Property

    Private _MES_GERACAO_OBRAS As Short
    <AttributeCampoGravaExclui(), AttributeHash()>
    Public Property MES_GERACAO_OBRAS() As Short
        Get
            Return _MES_GERACAO_OBRAS
        End Get
        Set
            _MES_GERACAO_OBRAS = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The query below resolves only glfID, so the other columns of a stored row never overwrite
    ''' the arguments passed here.
    ''' </summary>
    Public Sub New(ByVal pIdContrato As Integer, ByVal pAnoGeracao As Short, ByVal pMesGeracao As Short, ByVal pIdTipoCadastroLicitacaoTce As Integer, ByVal pAnoGeracaoObras As Short, ByVal pMesGeracaoObras As Short)

        ID_CONTRATO = pIdContrato
        ANO_GERACAO = pAnoGeracao
        MES_GERACAO = pMesGeracao
        ID_TIPO_CADASTRO_LICITACAO_TCE = pIdTipoCadastroLicitacaoTce
        ANO_GERACAO_OBRAS = pAnoGeracaoObras
        MES_GERACAO_OBRAS = pMesGeracaoObras

        Dim sql As String
        ' The filter is appended with a leading WHERE, so the text returned by MontaSqlConsulta
        ' must not already contain one.
        sql = MontaSqlConsulta()
        'Filtro de pesquisa
        sql &= " WHERE ID_CONTRATO = " & pIdContrato

        Using Qry As New clsQuery
            Qry.Open(sql)
            If Not Qry.EOF Then
                glfID = Qry.Field("ID").AsInteger
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Loads by contract ID alone. If the contract has no row, every property except ID_CONTRATO
    ''' stays zero.
    ''' </summary>
    Public Sub New(ByVal pIdContrato As Integer)

        ID_CONTRATO = pIdContrato

        Dim sql As String
        sql = MontaSqlConsulta()
        'Filtro de pesquisa
        sql &= " WHERE ID_CONTRATO = " & pIdContrato

        Using Qry As New clsQuery
            Qry.Open(sql)
            If Not Qry.EOF Then
                glfID = Qry.Field("ID").AsInteger
                ANO_GERACAO = Qry.Field("ANO_GERACAO").AsShort
                MES_GERACAO = Qry.Field("MES_GERACAO").AsShort
                ID_TIPO_CADASTRO_LICITACAO_TCE = Qry.Field("ID_TIPO_CADASTRO_LICITACAO_TCE").AsInteger
                ANO_GERACAO_OBRAS = Qry.Field("ANO_GERACAO_OBRAS").AsShort
                MES_GERACAO_OBRAS = Qry.Field("MES_GERACAO_OBRAS").AsShort
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The WHERE clauses in this class name columns of this table, so changing the name here needs
    ''' matching column names in the new table.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "CONTRATO_TCE_MG"
        End Get
    End Property

End Class
