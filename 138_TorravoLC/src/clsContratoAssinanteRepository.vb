' Reads and writes the CONTRATO_ASSINANTE rows that link a contract, or one of its amendments, to
' its signers: an integrante, an ordenador or a representante. Every method builds SQL text from
' its arguments and passes it to clsSQL or clsQuery, with no state kept between calls. A
' termoAditivo greater than zero selects that amendment. Zero or less means the base contract,
' written as TERMO_ADITIVO IS NULL, except in ExcluirTodos, where zero drops the amendment filter.
' AdicionaRepresentantesPorContrato pairs the Existe* checks with AdicionarAssinantePorContrato so
' each signer is stored once per contract and amendment.
Imports [AS].Comum
Imports System.Text

Public Class clsContratoAssinanteRepository

    ''' <summary>
    ''' Only builds the text; the caller runs it. Each CONTRATO_ASSINANTE row is left-joined to the
    ''' three signer tables, so columns for roles not set on that row come back NULL. Example:
    ''' pIDContrato 10 and pIDTermo 0 end with WHERE A.CONTRATO = 10 followed by AND A.TERMO_ADITIVO
    ''' IS NULL.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaAssinantesPorContrato(pIDContrato As Int32, pIDTermo As Int32) As String
        Dim sql As New StringBuilder
        sql.AppendLine("SELECT A.ID, A.CONTRATO, B.PKID as IDIntegrante, B.cdIntegrante CodigoIntegrante, B.nrCPF AS CPFIntegrante, ContatoIntegrante.dsNumDescContato as EmailIntegrante, ")
        sql.AppendLine("c.ID as IDOrdenador, C.cdOrdenador as CodigoOrdenador, C.nrCPF as CPFOrdenador, c.dsEmail as EmailOrdenador, D.ID as IDRepresentante, D.cdRepresentante As CodigoRepresentante, ")
        sql.AppendLine("B.nmIntegrante as NomeIntegrante, C.nmOrdenador as NomeOrdenador, D.nmRepresentante as NomeRepresentante, D.nrCNPJCPF AS CPFRepresentante, ContatoRepresentante.dsNumDescContato as EmailRepresentante ")
        sql.AppendLine("FROM CONTRATO_ASSINANTE A ")
        sql.AppendLine("Left Join INTEGRANTE B ON B.PKID = A.INTEGRANTE ")
        sql.AppendLine("Left Join ORDENADORDESPESA C ON C.ID = A.ORDENADOR ")
        sql.AppendLine("Left Join REPRESENTANTE D ON D.ID = A.REPRESENTANTE ")
        ' OUTER APPLY with TOP 1 takes at most one type 3 contact per signer, so contacts never
        ' multiply result rows, and a signer without one still appears with a NULL email column.
        ' The line breaks from AppendLine keep clauses apart without trailing spaces.
        sql.AppendLine("OUTER APPLY (SELECT TOP 1 * FROM CONTATOSINTEGRANTE E WHERE E.cdIntegrante = B.cdIntegrante and E.cdTipoContato = 3 ) AS ContatoIntegrante")
        sql.AppendLine("OUTER APPLY (SELECT TOP 1 * FROM CONTATOSREPRESENTANTE F WHERE F.cdRepresentante = D.cdRepresentante and F.cdTipoContato = 3 ) AS ContatoRepresentante")
        sql.AppendLine(String.Format("WHERE A.CONTRATO = {0}", pIDContrato))

        ' IS NULL is needed because TERMO_ADITIVO = NULL would match no row in SQL.
        If pIDTermo > 0 Then
            sql.AppendLine(String.Format("AND A.TERMO_ADITIVO = {0}", pIDTermo))
        Else
            sql.AppendLine("AND A.TERMO_ADITIVO IS NULL")
        End If

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' True when the contract and amendment already have a row naming this id; the parameter called
    ''' assinante is matched against the INTEGRANTE column.
    ''' </summary>
    Public Shared Function ExisteIntegrantePorContratoTermo(contrato As Int32,
                                                            termoAditivo As Int32,
                                                            assinante As Int32) As Boolean

        Dim sql As New StringBuilder
        sql.AppendFormat("SELECT 1 FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0} And INTEGRANTE = {1}", contrato, assinante)
        ' IIf returns Object, hence the ToString. Example: termoAditivo 5 gives " AND
        ' TERMO_ADITIVO = 5", and 0 gives " AND TERMO_ADITIVO IS NULL".
        sql.Append(" AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString())

        Return clsSQL.ConsultaTemRegistros(sql.ToString())
    End Function

    ''' <summary>
    ''' Same check as ExisteIntegrantePorContratoTermo, against the REPRESENTANTE column.
    ''' </summary>
    Public Shared Function ExisteRepresentantePorContratoTermo(pIDContrato As Int32,
                                                               termoAditivo As Int32,
                                                               representante As Int32) As Boolean

        Dim sql As New StringBuilder
        sql.AppendFormat("SELECT 1 FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0} And REPRESENTANTE = {1}", pIDContrato, representante)
        sql.Append(" AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString())

        Return clsSQL.ConsultaTemRegistros(sql.ToString())
    End Function

    ''' <summary>
    ''' Same check as ExisteIntegrantePorContratoTermo, against the ORDENADOR column.
    ''' </summary>
    Public Shared Function ExisteOrdenadorPorContratoTermo(pIDContrato As Int32,
                                                           termoAditivo As Int32,
                                                           ordenador As Int32) As Boolean

        Dim sql As New StringBuilder
        sql.AppendFormat("SELECT 1 FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0} And ORDENADOR = {1}", pIDContrato, ordenador)
        sql.Append(" AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString())

        Return clsSQL.ConsultaTemRegistros(sql.ToString())
    End Function

    ''' <summary>
    ''' Inserts one signer row. Ids of zero or less become SQL NULL, so callers pass the one role
    ''' they want and zeros for the others. Values are positional, in the order contract, amendment,
    ''' integrante, ordenador, representante, and must follow the table's column order. Example:
    ''' (10, 0, 7, 0, 0) gives VALUES (10 , NULL, 7 , NULL, NULL). pIDContrato is written as given,
    ''' with no zero check.
    ''' </summary>
    Public Shared Sub AdicionarAssinantePorContrato(pIDContrato As Int32,
                                                    pIDTermoAditivo As Int32,
                                                    pIDIntegrante As Int32,
                                                    pIDOrdenador As Int32,
                                                    pIDRepresentante As Int32)

        Dim sql As String = String.Format(
            "INSERT INTO CONTRATO_ASSINANTE VALUES ({0} , {1}, {2} , {3}, {4})",
            pIDContrato, If(pIDTermoAditivo > 0, CStr(pIDTermoAditivo), "NULL"),
            If(pIDIntegrante > 0, CStr(pIDIntegrante), "NULL"),
            If(pIDOrdenador > 0, CStr(pIDOrdenador), "NULL"),
            If(pIDRepresentante > 0, CStr(pIDRepresentante), "NULL"))

        clsSQL.Executa(sql)
    End Sub

    ''' <summary>
    ''' Deletes only this integrante's rows for the given contract and amendment; other signers
    ''' stay.
    ''' </summary>
    Public Shared Sub ExcluirIntegrantePorContratoTermo(contrato As Int32,
                                                        termoAditivo As Int32,
                                                        integrante As Int32)

        Dim sql As New StringBuilder
        sql.AppendFormat("DELETE FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0} AND INTEGRANTE = {1}", contrato, integrante)
        sql.Append(" AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString())

        clsSQL.Executa(sql.ToString())
    End Sub

    Public Shared Sub ExcluirOrdenadorPorContratoTermo(contrato As Int32,
                                                       termoAditivo As Int32,
                                                       ordenador As Int32)

        Dim sql As New StringBuilder
        sql.AppendFormat("DELETE FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0} AND ORDENADOR = {1}", contrato, ordenador)
        sql.Append(" AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString())

        clsSQL.Executa(sql.ToString())
    End Sub

    Public Shared Sub ExcluirRepresentantePorContratoTermo(contrato As Int32,
                                                           termoAditivo As Int32,
                                                           representante As Int32)

        ' Same filters as the other Excluir methods in a different order; since they are joined by
        ' AND, the order does not change the result.
        Dim sql As String = String.Concat(String.Format("DELETE FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0}", contrato),
                                          " AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString(),
                                          String.Format(" AND REPRESENTANTE = {0} ", representante))


        clsSQL.Executa(sql)
    End Sub

    ''' <summary>
    ''' Returns 0 for a null, empty or non-numeric document, and when no representante matches.
    ''' </summary>
    Public Shared Function ConsultaIDRepresentanteByCPFCNPJ(pCPFCNPJ As String) As Integer
        If String.IsNullOrEmpty(pCPFCNPJ) Then
            Return 0
        End If

        Dim numeroCPFCNPJ As Int64
        ' Parsing to Int64 lets only a number reach the SQL, and the comparison is numeric, so
        ' leading zeros do not matter: "00123" and "123" both become 123.
        If Not Int64.TryParse(pCPFCNPJ, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, numeroCPFCNPJ) Then
            Return 0
        End If

        Dim rst As VBLibrary.DAORecordset
        clsSQL.Consulta(String.Format("SELECT TOP 1 ID FROM REPRESENTANTE where nrCNPJCPF = {0}", numeroCPFCNPJ.ToString(System.Globalization.CultureInfo.InvariantCulture)), rst)
        With rst

            ' Finally closes the recordset on both return paths, and also when the conversion
            ' throws.
            Try
                If .EOF Then
                    Return 0
                End If

                Return CInt(.Fields("ID").Value)
            Finally
                .Close()
            End Try

        End With
    End Function

    ''' <summary>
    ''' Unlike ConsultaIDRepresentanteByCPFCNPJ, compares the text as given against both nrCNPJCPF
    ''' and NR_DOCUMENTO_ESTRANGEIRO, and returns Nothing rather than 0 when there is no input or no
    ''' match.
    ''' </summary>
    Public Shared Function ConsultaIDRepresentante(documento As String) As Integer?
        'Documento pode ser CPF, CNPJ ou Cadastro estrangeiro
        If String.IsNullOrEmpty(documento) Then
            Return Nothing
        End If
        ' Doubling single quotes keeps the value inside its quoted literal: A'B becomes A''B.
        Dim documentoSeguro As String = documento.Replace("'", "''")
        Dim rst As VBLibrary.DAORecordset
        clsSQL.Consulta(String.Format("SELECT TOP 1 ID FROM REPRESENTANTE WHERE nrCNPJCPF = '{0}' OR NR_DOCUMENTO_ESTRANGEIRO = '{1}'", documentoSeguro, documentoSeguro), rst)
        With rst
            Try
                If .EOF Then
                    Return Nothing
                End If
                Return CInt(.Fields("ID").Value)
            Finally
                .Close()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Adds up to four rows, one for each positive id not yet stored for this contract and
    ''' amendment. responsavelSP is stored and checked as an integrante. Because it is checked after
    ''' integrante is inserted, passing the same id for both yields a single row. And does not
    ''' short-circuit, so the existence query still runs for a zero id, but the insert is skipped.
    ''' </summary>
    Public Shared Sub AdicionaRepresentantesPorContrato(contrato As Int32,
                                                        termoAditivo As Int32,
                                                        integrante As Int32, ordenador As Int32,
                                                        responsavel As Int32, responsavelSP As Int32)

        If integrante > 0 And Not ExisteIntegrantePorContratoTermo(contrato, termoAditivo, integrante) Then
            AdicionarAssinantePorContrato(contrato, termoAditivo, integrante, 0, 0)
        End If

        If ordenador > 0 And Not ExisteOrdenadorPorContratoTermo(contrato, termoAditivo, ordenador) Then
            AdicionarAssinantePorContrato(contrato, termoAditivo, 0, ordenador, 0)
        End If

        If responsavel > 0 And Not ExisteRepresentantePorContratoTermo(contrato, termoAditivo, responsavel) Then
            AdicionarAssinantePorContrato(contrato, termoAditivo, 0, 0, responsavel)
        End If

        If responsavelSP > 0 And Not ExisteIntegrantePorContratoTermo(contrato, termoAditivo, responsavelSP) Then
            AdicionarAssinantePorContrato(contrato, termoAditivo, responsavelSP, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' True when the contract or amendment has any signer row at all, whatever its role.
    ''' </summary>
    Public Shared Function ExisteAssinantePorContratoTermo(contrato As Int32, termoAditivo As Int32) As Boolean

        Dim qrContratoAssinante As New clsQuery()

        qrContratoAssinante.Append(String.Format("SELECT * FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0}", contrato))
        qrContratoAssinante.Append(" AND TERMO_ADITIVO" & IIf(termoAditivo > 0, " = " & termoAditivo, " IS NULL").ToString())
        qrContratoAssinante.Open()

        Return qrContratoAssinante.HasRecords
    End Function

    ''' <summary>
    ''' The email checks take the same keys the signer query returns: cdIntegrante for integrantes,
    ''' ID for ordenadores and cdRepresentante for representantes. A NULL dsNumDescContato fails
    ''' &lt;&gt; '' just as an empty one does, so only non-blank type 3 contacts count.
    ''' </summary>
    Public Shared Function IntegranteEmailValido(codigoIntegrante As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT * FROM CONTATOSINTEGRANTE where cdIntegrante = {0} and cdTipoContato = 3 AND dsNumDescContato <> ''", codigoIntegrante))
    End Function

    ''' <summary>
    ''' Reads dsEmail directly from ORDENADORDESPESA, since ordenadores have no separate contact
    ''' table here.
    ''' </summary>
    Public Shared Function OrdenadorEmailValido(codigoOrdenador As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT * FROM ORDENADORDESPESA WHERE ID = {0} AND dsEmail <> ''", codigoOrdenador))
    End Function

    Public Shared Function RepresentanteEmailValido(codigoRepresentante As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT * FROM CONTATOSREPRESENTANTE WHERE cdRepresentante = {0} AND cdTipoContato = 3 AND dsNumDescContato <> ''", codigoRepresentante))
    End Function

    ''' <summary>
    ''' Unlike the other methods, a termoAditivo of zero or less adds no amendment filter. It
    ''' therefore removes the signers of the contract and of every amendment. A positive value
    ''' removes only that amendment's rows.
    ''' </summary>
    Public Shared Sub ExcluirTodos(contrato As Int32, termoAditivo As Int32)
        Dim sql As String = String.Format("DELETE FROM CONTRATO_ASSINANTE WHERE CONTRATO = {0}", contrato)
        If termoAditivo > 0 Then
            sql &= String.Format(" AND TERMO_ADITIVO = {0} ", termoAditivo)
        End If

        clsSQL.Executa(sql)
    End Sub

    ''' <summary>
    ''' Returns the query already opened and not closed, so reading and closing it falls to the
    ''' caller. The OUTER APPLY adds at most one type 3 contact per representante without
    ''' duplicating rows.
    ''' </summary>
    Public Shared Function ConsultaRepresentantePorCPFCNPJ(numeroCNPJCPF As Int64) As clsQuery
        Dim qr As New clsQuery

        qr.Append("SELECT * FROM REPRESENTANTE A")
        qr.Append(" OUTER APPLY (SELECT TOP 1 * FROM CONTATOSREPRESENTANTE B WHERE B.cdRepresentante = A.cdRepresentante and B.cdTipoContato = 3 ) AS ContatoRepresentante")
        qr.Append(String.Format(" WHERE A.nrCNPJCPF = {0}", numeroCNPJCPF))
        qr.Open()

        Return qr
    End Function

    ''' <summary>
    ''' True when an attachment of the given contract instrument and process has a DOCUMENTO_DIGITAL
    ''' row with STATUS 3. Filtering DIG.STATUS in WHERE drops attachments with no digital row, so
    ''' the LEFT JOIN acts as an inner join.
    ''' </summary>
    Public Shared Function ExisteDocumentoDigitalAguardandoAssinatura(numeroIntrumentoContratual As Int64,
                                                                      ugIntrumentoContratual As String,
                                                                      anoIntrumentoContratual As Int64,
                                                                      anoProcesso As Int64, numeroProcesso As Int64,
                                                                      numeroTermoAditivo As Int64) As Boolean

        Dim qr As New clsQuery

        qr.Append("SELECT DIG.STATUS, D.NR_SEQUENCIA , A.NM_ARQUIVO , A.DS_EXTENSAO , A.NR_TAMANHO ,A.DT_ARQUIVO, D.PKID")
        qr.Append(" FROM ARQUIVO A   ")
        qr.Append(" INNER JOIN DOCUMENTO_ANEXO AS D ON D.FK_ARQUIVO = A.PKID  ")
        qr.Append(" LEFT JOIN DOCUMENTO_DIGITAL AS DIG ON DIG.DOCUMENTO = D.PKID ")
        qr.Append(String.Format(" WHERE D.TP_INSTRUMENTO_CONTRATUAL = 1 AND D.CD_UG_INSTRUMENTO_CONTRATUAL = {0} AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = {1} ",
                                ugIntrumentoContratual, anoIntrumentoContratual))


        qr.Append(String.Format(" AND D.NR_INSTRUMENTO_CONTRATUAL = {0} AND D.DT_ANO_PROCESSO = {1}  And D.NR_PROCESSO = {2} ",
                                numeroIntrumentoContratual, anoProcesso, numeroProcesso))

        qr.Append(" AND DIG.STATUS = 3 ")

        ' A positive amendment number selects phase 4; otherwise phase 3.
        If (numeroTermoAditivo > 0) Then
            qr.Append("  AND D.CD_FASE = 4")
        Else
            qr.Append("  AND D.CD_FASE = 3")
        End If

        ' Here zero is matched literally as NR_TERMO_ADITIVO = 0, not as IS NULL as in the
        ' CONTRATO_ASSINANTE methods.
        qr.Append(String.Format(" AND D.NR_TERMO_ADITIVO = {0}", numeroTermoAditivo))
        qr.Open()
        Return qr.HasRecords
    End Function

End Class
