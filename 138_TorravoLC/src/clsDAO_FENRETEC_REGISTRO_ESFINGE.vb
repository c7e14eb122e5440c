' Maps one row of FENRETEC_REGISTRO_ESFINGE, whose properties carry the base class's attributes,
' and offers three ways to build it: empty, loaded by primary key through InicializaPorID, or from
' a full set of key values. The key-value constructor first copies every argument into the
' properties. It then searches the table for a row whose columns equal those values, optionally
' narrowed to one occurrence type through the link table. When a row matches, its ID is stored on
' the instance. Every nullable key is compared through the text clsSQL.RetornaComparacaoCampo
' returns, so the lookup depends on that helper for absent values.
Imports [AS].Comum

Public Class clsDAO_FENRETEC_REGISTRO_ESFINGE
    Inherits clsBaseDAO

#Region "PROPERTYS"

    <AttributeHash()> _
    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_ASSUNTO() As Integer

    <AttributeHash()> _
    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_UNIDADE_GESTORA() As Integer

    <AttributeHash()> _
    <AttributeCampoGravaExclui()> _
    Public Property ID_PROCESSOLICITATORIO() As Nullable(Of Integer)

    <AttributeHash()> _
<AttributeCampoGravaExclui()> _
    Public Property ID_CONTRATO() As Nullable(Of Integer)

    ''' <summary>
    ''' Of all the properties, only ID_TERMOADITIVO also carries AttributeCampoLog, with both flags
    ''' set.
    ''' </summary>
    <AttributeHash()> _
    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    Public Property ID_TERMOADITIVO() As Nullable(Of Integer)

    <AttributeHash()> _
    <AttributeCampoGravaExclui()> _
    Public Property ID_PUBLICACAO() As Nullable(Of Integer)

    <AttributeHash()> _
    <AttributeCampoGravaExclui()> _
    Public Property ID_PUBLICACAO_ORGAO() As Nullable(Of Integer)

    <AttributeHash()> _
    <AttributeCampoGravaExclui()> _
    Public Property ID_SUSPENSAO_PROCESSO() As Nullable(Of Integer)

    <AttributeHash()> _
<AttributeCampoGravaExclui()> _
    Public Property DATA_SITUACAO_MANUTENCAO_CONTRATO() As Nullable(Of DateTime)

    <AttributeHash()> _
<AttributeCampoGravaExclui()> _
    Public Property ID_MEDICAO_MANUTENCAO_CONTRATO() As Nullable(Of Integer)

#End Region

#Region "PROPERTY OVERIDED"

    ''' <summary>
    ''' Table name given to the base class; the key-value constructor names the same table as a
    ''' literal in its query, so both must change together.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "FENRETEC_REGISTRO_ESFINGE"
        End Get
    End Property

#End Region

#Region "MÉTODOS PÚBLICOS"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' MyBase.New is not written here, so VB implicitly runs the base parameterless constructor
    ''' before InicializaPorID loads the row with this id.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        MyBase.InicializaPorID(id)
    End Sub

    ''' <summary>
    ''' The properties are assigned before the query runs, so the instance holds the given keys even
    ''' when no stored row matches them.
    ''' </summary>
    Public Sub New( _
            ByVal iD_FENRETEC_ASSUNTO As Integer, _
            ByVal cODIGO_UNIDADE_GESTORA As Integer, _
            ByVal iD_PROCESSOLICITATORIO As Nullable(Of Integer), _
            ByVal iD_CONTRATO As Nullable(Of Integer), _
            ByVal iD_TERMOADITIVO As Nullable(Of Integer), _
            ByVal iD_PUBLICACAO As Nullable(Of Integer), _
            ByVal iD_PUBLICACAO_ORGAO As Nullable(Of Integer), _
            ByVal iD_SUSPENSAO_PROCESSO As Nullable(Of Integer), _
            ByVal dATA_SITUACAO_MANUTENCAO_CONTRATO As Nullable(Of DateTime), _
            ByVal iD_MEDICAO_MANUTENCAO_CONTRATO As Nullable(Of Integer), _
            ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia)

        Me.ID_FENRETEC_ASSUNTO = iD_FENRETEC_ASSUNTO
        Me.CODIGO_UNIDADE_GESTORA = cODIGO_UNIDADE_GESTORA
        Me.ID_PROCESSOLICITATORIO = iD_PROCESSOLICITATORIO
        Me.ID_CONTRATO = iD_CONTRATO
        Me.ID_TERMOADITIVO = iD_TERMOADITIVO
        Me.ID_PUBLICACAO = iD_PUBLICACAO
        Me.ID_PUBLICACAO_ORGAO = iD_PUBLICACAO_ORGAO
        Me.ID_SUSPENSAO_PROCESSO = iD_SUSPENSAO_PROCESSO
        Me.DATA_SITUACAO_MANUTENCAO_CONTRATO = dATA_SITUACAO_MANUTENCAO_CONTRATO
        Me.ID_MEDICAO_MANUTENCAO_CONTRATO = iD_MEDICAO_MANUTENCAO_CONTRATO

        ' The SQL is built by string concatenation: the two Integer keys go in as literals, and
        ' each nullable key is followed by the comparison text clsSQL.RetornaComparacaoCampo
        ' returns for its value.
        Using q = clsQuery.NewRaw("")
            q.Append("SELECT E.ID")
            q.Append("  FROM FENRETEC_REGISTRO_ESFINGE E")
            ' A tipoOcorrencia of 0 means no filter: the two joins and the O.CODIGO condition are
            ' both skipped, so any row with matching keys qualifies whatever its occurrence types.
            ' Both If blocks must use the same test, or the query would refer to alias O without
            ' joining it.
            If tipoOcorrencia <> 0 Then
                q.Append("  INNER JOIN FENRETEC_REG_ESFINGE_TIPO_OCORRE EO ON EO.ID_FENRETEC_REGISTRO_ESFINGE = E.ID ")
                q.Append("  INNER JOIN FENRETEC_TIPO_OCORRENCIA O ON O.ID = EO.ID_FENRETEC_TIPO_OCORRENCIA ")
            End If
            q.Append(String.Format(" WHERE E.ID_FENRETEC_ASSUNTO = {0}", iD_FENRETEC_ASSUNTO))
            q.Append(String.Format("   AND E.CODIGO_UNIDADE_GESTORA = {0}", cODIGO_UNIDADE_GESTORA))
            q.Append(String.Format("   AND E.ID_PROCESSOLICITATORIO {0}", clsSQL.RetornaComparacaoCampo(iD_PROCESSOLICITATORIO)))
            q.Append(String.Format("   AND E.ID_CONTRATO {0}", clsSQL.RetornaComparacaoCampo(iD_CONTRATO)))
            q.Append(String.Format("   AND E.ID_TERMOADITIVO {0}", clsSQL.RetornaComparacaoCampo(iD_TERMOADITIVO)))
            q.Append(String.Format("   AND E.ID_PUBLICACAO {0}", clsSQL.RetornaComparacaoCampo(iD_PUBLICACAO)))
            q.Append(String.Format("   AND E.ID_PUBLICACAO_ORGAO {0}", clsSQL.RetornaComparacaoCampo(iD_PUBLICACAO_ORGAO)))
            q.Append(String.Format("   AND E.ID_SUSPENSAO_PROCESSO {0}", clsSQL.RetornaComparacaoCampo(iD_SUSPENSAO_PROCESSO)))
            q.Append(String.Format("   AND E.DATA_SITUACAO_MANUTENCAO_CONTRATO {0}", clsSQL.RetornaComparacaoCampo(dATA_SITUACAO_MANUTENCAO_CONTRATO)))
            q.Append(String.Format("   AND E.ID_MEDICAO_MANUTENCAO_CONTRATO {0}", clsSQL.RetornaComparacaoCampo(iD_MEDICAO_MANUTENCAO_CONTRATO)))
            If tipoOcorrencia <> 0 Then
                ' The enum is matched by its numeric value against O.CODIGO, so the enum values
                ' must stay equal to the codes stored in FENRETEC_TIPO_OCORRENCIA.
                q.Append(String.Format("   AND O.CODIGO = {0}", CShort(tipoOcorrencia)))
            End If

            q.Open("", -1)

            ' ID is written only when the query returns a row; with no match it keeps the value it
            ' already had. With several matches, the ID comes from the record the query is
            ' positioned on after Open.
            If (q.HasRecords) Then
                Me.ID = q.Field("ID").AsInteger
            End If

        End Using

    End Sub

#End Region

End Class
