''' <summary>
''' Builds SQL text and reads supplier data: a tooltip text with document and city, the main-address
''' municipality, a supplier with a formatted CPF/CNPJ, and representatives. Shared SQL builders are
''' combined. MontaSQLNumCGCCPF supplies a formatted document column to the listing and load
''' queries. The two MontaSQLRepresentanteFornecedor overloads stack a date-validity filter on a
''' base representative query. Results come back as the nested classes or as Nothing when no row is
''' found.
''' </summary>
Public Class clsFornecedorRepository

  ''' <summary>
  ''' The inner joins require an address of type 1 with a matching municipality and state, so a
  ''' supplier lacking one yields an empty string. Output looks like "Fornecedor: X", a CPF, CNPJ or
  ''' foreign-document line, and "Cidade/UF: city/UF", separated by new lines.
  ''' </summary>
  Public Shared Function MontaDetalhamentoTooltipComEndereco(codigo As Integer) As String

    Dim retorno As String = String.Empty

    Using query As New clsQuery()
      query.Append("SELECT F.nrCGCCPF, ")
      query.Append("	   F.nrDocumentoEstrangeiro, ")
      query.Append("	   F.inPessoaFisicaJuridica,")
      query.Append("	   F.nmFantasia,")
      query.Append("	   M.nmMunicipio,")
      query.Append("	   UF.sgUF")
      query.Append("  FROM FORNECEDOR F")
      query.Append("INNER JOIN EnderecoFornecedor EF ON EF.cdFornecedor = F.cdFornecedor AND EF.inTipoEndereco = 1")
      query.Append("INNER JOIN MUNICIPIO M ON M.cdMunicipio = EF.cdMunicipio")
      query.Append("INNER JOIN UnidadeFederacao UF ON UF.cdUF = M.cdUF AND UF.cdPais = M.cdPais")
      query.Append(" WHERE F.cdFornecedor =" & codigo)
      query.Open()

      If Not query.HasRecords Then
        Return String.Empty
      End If

      retorno = String.Format("Fornecedor: {0}{1}", query.Fields("nmFantasia").AsString, vbNewLine)

      ' Person type codes of 3 or more are shown as a foreign document; below that, the length of
      ' nrCGCCPF picks the format.
      If query.Fields("inPessoaFisicaJuridica").AsShort >= 3 Then
        retorno &= String.Format("Documento Estrangeiro: {0}", query.Fields("nrDocumentoEstrangeiro").AsString)
      Else
        ' Up to 11 characters is formatted as CPF and longer as CNPJ, e.g. an 11-digit value is
        ' CPF and a 14-digit value is CNPJ.
        If VBLibrary.VB6Methods.Len6(query.Fields("nrCGCCPF").AsString) <= 11 Then
          retorno &= String.Format("CPF: {0}", clsString.FmtCPF(query.Fields("nrCGCCPF").AsString))
        Else
          retorno &= String.Format("CNPJ: {0}", clsString.FmtCNPJ(query.Fields("nrCGCCPF").AsString))
        End If
      End If

      retorno &= String.Format("{0}Cidade/UF: {1}/{2}", vbNewLine, query.Fields("nmMunicipio").AsString, query.Fields("sgUF").AsString)
    End Using

    Return retorno

  End Function

  ''' <summary>
  ''' Matches the municipality on country, state and code of the type 1 address and builds the
  ''' result from the first row; returns Nothing when the supplier has no such address.
  ''' </summary>
  Public Shared Function RetornaMunicipioFornecedor(codigoFornecedor As Integer) As clsMunicipioFornecedor

    Using query As New clsQuery
      query.Append("SELECT M.cdMunicipio, M.nmMunicipio")
      query.Append(" FROM ENDERECOFORNECEDOR  EF")
      query.Append("INNER JOIN Municipio M ")
      query.Append("   ON M.cdPais = EF.cdPais")
      query.Append("  AND M.cdUF = EF.cdUf")
      query.Append("  AND M.cdMunicipio = EF.cdMunicipio")
      query.Append(" WHERE cdFornecedor = " & codigoFornecedor)
      query.Append(" AND inTipoEndereco = 1")
      query.Open()

      If Not query.HasRecords Then
        Return Nothing
      End If

      Return New clsMunicipioFornecedor(query.Fields("cdMunicipio").AsInteger, query.Fields("nmMunicipio").AsString)
    End Using

  End Function

  ''' <summary>
  ''' Returns a select-list fragment that starts with a comma, so it must follow an earlier column
  ''' and expects the alias F for Fornecedor. Type '1' left-pads to 11 digits as 999.999.999-99,
  ''' e.g. 1234567890 becomes 012.345.678-90. Type '2' pads to 14 digits as 99.999.999/9999-99, e.g.
  ''' 12345678000195 becomes 12.345.678/0001-95. Other types return nrDocumentoEstrangeiro; each
  ''' case is aliased numCGCCPF.
  ''' </summary>
  Private Shared Function MontaSQLNumCGCCPF() As String
    Dim retorno As New System.Text.StringBuilder
    retorno.AppendLine("     , CASE F.inPessoaFisicaJuridica")
    retorno.AppendLine("       WHEN '1' THEN")
    retorno.AppendLine("         SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 3)")
    retorno.AppendLine("         + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST (ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 4, 3)")
    retorno.AppendLine("         + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 7, 3)")
    retorno.AppendLine("         + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 10, 2)")
    retorno.AppendLine("       WHEN '2' THEN")
    retorno.AppendLine("         SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 2)")
    retorno.AppendLine("         + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 3, 3)")
    retorno.AppendLine("         + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 6, 3)")
    retorno.AppendLine("         + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 9, 4)")
    retorno.AppendLine("         + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT)))")
    retorno.AppendLine("         + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 13, 2)")
    retorno.AppendLine("       ELSE")
    retorno.AppendLine("         F.nrDocumentoEstrangeiro")
    retorno.AppendLine("       END AS numCGCCPF")
    Return retorno.ToString()
  End Function

  ''' <summary>
  ''' The where text goes in verbatim right after the FROM clause, so it must carry its own WHERE
  ''' keyword or joins; rows are distinct and sorted by nmFornecedor.
  ''' </summary>
  Public Shared Function MontaSQLConsulta(Optional where As String = "") As String
    Dim retorno As New System.Text.StringBuilder
    retorno.AppendLine("SELECT DISTINCT F.cdFornecedor")
    retorno.AppendLine(MontaSQLNumCGCCPF)
    retorno.AppendLine("     , F.nmFornecedor")
    retorno.AppendLine("     , F.nmFantasia")
    retorno.AppendLine("  FROM Fornecedor F")
    If Not String.IsNullOrEmpty(where) Then
      retorno.AppendLine(String.Format("{0}", where))
    End If
    retorno.AppendLine(" ORDER BY nmFornecedor")
    Return retorno.ToString()
  End Function

  ''' <summary>
  ''' The LEFT JOIN keeps suppliers with no matching company size, and numCGCCPF comes from the
  ''' shared formatting fragment.
  ''' </summary>
  Public Shared Function CarregaFornecedor(cdFornecedor As Integer) As clsFornecedor
    Using qry As clsQuery = clsQuery.NewRaw
      qry.Append("SELECT F.cdFornecedor")
      qry.Append("     , F.nmFantasia")
      qry.Append(MontaSQLNumCGCCPF)
      qry.Append("     , P.nmPorteEmpresa")
      qry.Append("  FROM Fornecedor F")
      qry.Append("  LEFT JOIN PorteEmpresa P")
      qry.Append("    ON P.cdPorteEmpresa = F.cdPorteEmpresa")
      qry.Append(" WHERE cdFornecedor = {0}", cdFornecedor)
      qry.Open()

      If Not qry.HasRecords Then
        Return Nothing
      End If

      Return New clsFornecedor(qry.Fields("cdFornecedor").AsInteger,
                               qry.Fields("nmFantasia").AsString,
                               qry.Fields("numCGCCPF").AsString,
                               qry.Fields("nmPorteEmpresa").AsString)
    End Using
  End Function

  ''' <summary>
  ''' Limits the list to representatives with inTipoRepresentante 0 whose validity period covers the
  ''' given date, ordered by supplier.
  ''' </summary>
  Public Shared Function MontaSQLRepresentanteLegal(codigoFornecedor As Integer, data As DateTime) As String
    Dim retorno As New System.Text.StringBuilder
    retorno.AppendLine(MontaSQLRepresentanteFornecedor(codigoFornecedor, data, String.Format("FR.inTipoRepresentante = {0}", CShort(0))))
    retorno.AppendLine(" ORDER BY FR.cdFornecedor")
    Return retorno.ToString()
  End Function

  ''' <summary>
  ''' Adds the validity window to the base query: started on or before the date, and either ending
  ''' on or after it or with no end date, so an open-ended link matches any later date.
  ''' </summary>
  Private Shared Function MontaSQLRepresentanteFornecedor(codigoFornecedor As Integer, data As DateTime, where As String) As String
    Dim retorno As New System.Text.StringBuilder
    retorno.AppendLine(MontaSQLRepresentanteFornecedor(codigoFornecedor, where))
    retorno.AppendLine(String.Format("   AND FR.DtInicio <= {0}", clsSQL.DataToSQL(data)))
    retorno.AppendLine(String.Format("   AND (FR.DtTermino >= {0}", clsSQL.DataToSQL(data)))
    retorno.AppendLine("         OR FR.DtTermino IS NULL)")
    Return retorno.ToString()
  End Function

  ''' <summary>
  ''' The extra condition is appended after AND, so callers must pass a complete, non-empty
  ''' condition.
  ''' </summary>
  Private Shared Function MontaSQLRepresentanteFornecedor(codigoFornecedor As Integer, where As String) As String
    Dim retorno As New System.Text.StringBuilder
    retorno.AppendLine("SELECT FR.cdRepresentante")
    retorno.AppendLine("     , R.nmRepresentante")
    retorno.AppendLine("     , FR.inTipoRepresentante")
    retorno.AppendLine("     , FR.DtInicio")
    retorno.AppendLine("     , FR.DtTermino")
    retorno.AppendLine("  FROM FORNECEDORREPRESENTANTE FR")
    retorno.AppendLine(" INNER JOIN REPRESENTANTE R")
    retorno.AppendLine("    ON FR.cdRepresentante = R.cdRepresentante")
    retorno.AppendLine(String.Format(" WHERE FR.CdFornecedor = {0}", codigoFornecedor))
    retorno.AppendLine(String.Format("   AND {0}", where))
    Return retorno.ToString()
  End Function

  ''' <summary>
  ''' Tries first for a link valid on the given date; if none exists, it rebuilds the query on the
  ''' same object and takes the link with the highest nrsequencia for that supplier and
  ''' representative, whatever its dates. The first row by representative type is returned, or
  ''' Nothing when neither query finds a row.
  ''' </summary>
  Public Shared Function CarregaRepresentanteFornecedor(codigoFornecedor As Integer, data As DateTime, codigoRepresentante As Integer) As clsRepresentanteLegal
    Using qry As clsQuery = clsQuery.NewRaw
      qry.Append(MontaSQLRepresentanteFornecedor(codigoFornecedor, data, String.Format("FR.cdRepresentante = {0}", codigoRepresentante)))
      qry.Append(" ORDER BY FR.inTipoRepresentante")
      qry.Open()

      If Not qry.HasRecords Then
        qry.Clear()
        qry.Append(MontaSQLRepresentanteFornecedor(codigoFornecedor, String.Format("FR.cdRepresentante = {0}", codigoRepresentante)))
        qry.Append("   AND FR.nrsequencia = (SELECT MAX(FR2.nrsequencia)")
        qry.Append("                           FROM FornecedorRepresentante FR2")
        qry.Append("                          WHERE FR2.cdRepresentante = FR.cdRepresentante")
        qry.Append("                            AND FR2.cdfornecedor = FR.cdFornecedor)")
        qry.Append(" ORDER BY FR.inTipoRepresentante")
        qry.Open()
      End If

      If qry.HasRecords Then
        Return New clsRepresentanteLegal(qry.Fields("cdRepresentante").AsInteger,
                                         qry.Fields("nmRepresentante").AsString,
                                         CType(qry.Fields("inTipoRepresentante").AsShort, enuTipoRepresentanteFornecedor),
                                         qry.Fields("DtInicio").AsDate,
                                         qry.Fields("DtTermino").AsDateNullable)
      End If
    End Using

    Return Nothing
  End Function

  ''' <summary>
  ''' Checks for any link between the pair with no date filter; the result follows from how
  ''' clsSQL.LerValorAsBoolean reads the returned cdRepresentante.
  ''' </summary>
  Public Shared Function RepresentanteEstaRelacionadoFornecedor(codigoFornecedor As Integer, codigoRepresentante As Integer) As Boolean
    Dim sql As String

    sql = String.Format(" SELECT cdRepresentante
                                           FROM FornecedorRepresentante
                                           WHERE cdFornecedor = {0} 
                                             AND cdRepresentante = {1} ",
                         codigoFornecedor,
                         codigoRepresentante)

    Return clsSQL.LerValorAsBoolean(sql)
  End Function

  ''' <summary>
  ''' Null sequences count as 0 inside MAX, and the result is the highest sequence plus one, e.g. a
  ''' highest sequence of 3 gives 4.
  ''' </summary>
  Public Shared Function RetornaProximaSequenciaFornecedorRepresentante(codigoFornecedor As Integer) As Integer
    Dim sql As String

    sql = String.Format(" SELECT MAX(COALESCE(nrSequencia, 0))
                                           FROM FornecedorRepresentante
                                           WHERE cdFornecedor = {0} ", codigoFornecedor)

    Return clsSQL.LerValorAsInteger(sql) + 1
  End Function

  ''' <summary>
  ''' Looks only at address type 1, the same type used by the tooltip and municipality queries.
  ''' </summary>
  Public Shared Function ExisteEnderecoFornecedor(codigoFornecedor As Integer) As Boolean
    Dim sql As String = String.Format(" SELECT TOP 1 cdFornecedor 
                                           FROM EnderecoFornecedor
                                           WHERE cdFornecedor = {0} 
                                             AND inTipoEndereco = 1 ", codigoFornecedor)
    Return clsSQL.LerValorAsBoolean(sql)
  End Function

#Region "Classes de Domínio"

  ''' <summary>
  ''' Holds the code and name of the municipality returned by RetornaMunicipioFornecedor.
  ''' </summary>
  Public Class clsMunicipioFornecedor
    Public Sub New(codigo As Integer, nome As String)
      Me.Codigo = codigo
      Me.Nome = nome
    End Sub

    Public Property Codigo As Integer
    Public Property Nome As String
  End Class

  ''' <summary>
  ''' Read-only result of CarregaFornecedor; NumeroDocumento holds the already formatted numCGCCPF
  ''' text.
  ''' </summary>
  Public Class clsFornecedor

    Public Sub New(codigo As Integer, nomeFantasia As String, numeroDocumento As String, porteEmpresa As String)
      _Codigo = codigo
      _NomeFantasia = nomeFantasia
      _NumeroDocumento = numeroDocumento
      _PorteEmpresa = porteEmpresa
    End Sub

    Public ReadOnly Property Codigo As Integer
    Public ReadOnly Property NomeFantasia As String
    Public ReadOnly Property NumeroDocumento As String
    Public ReadOnly Property PorteEmpresa As String

  End Class

  ''' <summary>
  ''' DataTermino is Nothing when the link has no end date, matching the open-ended case in the
  ''' validity filter.
  ''' </summary>
  Public Class clsRepresentanteLegal

    Public Sub New(codigo As Integer, nome As String, tipo As enuTipoRepresentanteFornecedor, dataInicio As Date, dataTermino As Date?)
      Me.Codigo = codigo
      Me.Nome = nome
      Me.Tipo = tipo
      Me.DataInicio = dataInicio
      Me.DataTermino = dataTermino
    End Sub

    Public Property Codigo As Integer
    Public Property Nome As String
    Public Property Tipo As enuTipoRepresentanteFornecedor
    Public Property DataInicio As Date
    Public Property DataTermino As Date?
  End Class

#End Region
End Class
