' Reads TIPO_CADASTRO_LICITACAO_TCE, whose rows are filtered by federation unit, through one
' shared SQL builder. The list method walks a recordset returned by clsSQL.ConsultaSqlPadrao. The
' two single-value lookups open a clsQuery, read only the first row in CODIGO order, and return 0
' when nothing matches.
Imports System.Text
Imports [AS].Comum

Public Class clsRep_Tipo_Cadastro_Licitacao_Tce

    ''' <summary>
    ''' An ID above zero takes priority and ignores both the unit and the code. Otherwise rows are
    ''' filtered by unit and, when pCodigo is above zero, by code as well. For example,
    ''' _retornaSql(3, 0, 7) gives WHERE ID = 7, while _retornaSql(3, 12) gives WHERE
    ''' ID_UNIDADEFEDERACAO = 3 AND CODIGO = 12.
    ''' </summary>
    Private Shared Function _retornaSql(ByVal pIdUnidadeFederacao As Integer, Optional ByVal pCodigo As Integer = 0, Optional pId As Integer = 0) As String

        Dim strSql As New StringBuilder(String.Empty)
        strSql.AppendLine(" SELECT ID, CODIGO, DESCRICAO ")
        strSql.AppendLine(" FROM TIPO_CADASTRO_LICITACAO_TCE ")

        If pId > 0 Then
            strSql.AppendLine(String.Format(" WHERE ID = {0} ", pId))
        Else
            strSql.AppendLine(String.Format(" WHERE ID_UNIDADEFEDERACAO = {0} ", pIdUnidadeFederacao))
            If pCodigo > 0 Then
                strSql.AppendLine(String.Format("  AND CODIGO = {0} ", pCodigo))
            End If
        End If

        strSql.AppendLine(" ORDER BY CODIGO ")

        Return strSql.ToString

    End Function

    Public Shared Function RetornaListaTipoCadastroLicitacao(ByVal pIdUnidadeFederacao As Integer) As List(Of clsObj_Tipo_Cadastro_Licitacao_Tce)

        Dim lstCadastro As New List(Of clsObj_Tipo_Cadastro_Licitacao_Tce)
        Dim rs As VBLibrary.DAORecordset

        ' A failed query returns the empty list without reading or closing rs.
        If Not clsSQL.ConsultaSqlPadrao(_retornaSql(pIdUnidadeFederacao), rs) Then
            Return lstCadastro
        End If

        If Not rs.EOF Then
            Do While Not rs.EOF
                lstCadastro.Add(New clsObj_Tipo_Cadastro_Licitacao_Tce(rs("ID").Value,
                                                                       rs("CODIGO").Value,
                                                                       rs("DESCRICAO").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        Return lstCadastro

    End Function

    ''' <summary>
    ''' A pCodigo of 0 drops the code filter, so the ID returned is the unit's row with the lowest
    ''' code.
    ''' </summary>
    Public Shared Function RetornaId(ByVal pIdUnidadeFederacao As Integer,
                                     ByVal pCodigo As Integer) As Integer
        Using qR As New clsQuery
            qR.Open(_retornaSql(pIdUnidadeFederacao, pCodigo))
            If Not qR.EOF Then
                Return qR.Field("ID").AsInteger
            Else
                Return 0
            End If
        End Using

    End Function

    ''' <summary>
    ''' A pId of 0 or less falls into the unit branch with unit 0, so the lookup searches unit 0
    ''' instead of an ID.
    ''' </summary>
    Public Shared Function RetornaCodigo(ByVal pId As Integer) As Integer
        Using qR As New clsQuery
            qR.Open(_retornaSql(0, 0, pId))
            If Not qR.EOF Then
                Return qR.Field("CODIGO").AsInteger
            Else
                Return 0
            End If
        End Using

    End Function

End Class
