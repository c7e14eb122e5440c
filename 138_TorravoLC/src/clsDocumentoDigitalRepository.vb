' Stores and reads DOCUMENTO_DIGITAL rows, each tying a key and a status to a DOCUMENTO_ANEXO
' attachment, and finds the cdOrgao of a contract. Status values come from
' EnumStatusDocumentoDigital and are written as integers. RetornaCodigoDepartamentoUnidadeOrgao
' chains two private lookups, CONTRATO_ITEM then DESPESA, before reading ORGAO. Query methods
' return opened clsQuery objects, or Nothing when given no ids, and no state is kept between
' calls.
Imports [AS].Comum
Imports SULibrary

Public Class clsDocumentoDigitalRepository

    ''' <summary>
    ''' Values are positional: key, document, status, then the current local time as text in
    ''' month-day-year order. A null key is stored as an empty string, and single quotes are doubled
    ''' so the key stays inside its literal.
    ''' </summary>
    Public Shared Sub Adicionar(chave As String, documento As Long, status As EnumStatusDocumentoDigital)

        Dim inteiroStatus As Integer = status

        Dim dataAtual As String = DateTime.Now.ToString("MM-dd-yyyy HH:mm:ssss")

        Dim Sql As String = String.Format("INSERT INTO DOCUMENTO_DIGITAL VALUES ('{0}' , {1}, {2}, '{3}')",
                                          If(chave, String.Empty).Replace("'", "''"), documento, inteiroStatus, dataAtual)

        clsSQL.Executa(Sql)

    End Sub
    ''' <summary>
    ''' Removes every digital row of the attachment, whatever its status.
    ''' </summary>
    Public Shared Sub ExcluirPorDocumento(documento As Long)

        Dim qrDocumento As New clsQuery()

        qrDocumento.Append(String.Format("DELETE FROM DOCUMENTO_DIGITAL where DOCUMENTO = {0}", documento))

        qrDocumento.Execute()

    End Sub

    ''' <summary>
    ''' Changes every row with this key except those already marked Excluido, so a deleted row keeps
    ''' that status.
    ''' </summary>
    Public Shared Sub AlterarStatus(chave As String, status As EnumStatusDocumentoDigital)

        Dim inteiroStatus As Integer = status

        Dim statusExcluido As Integer = EnumStatusDocumentoDigital.Excluido

        Dim sql As String = String.Format("UPDATE DOCUMENTO_DIGITAL SET STATUS = {0} WHERE CHAVE = '{1}' AND STATUS <> {2}",
                                          inteiroStatus, If(chave, String.Empty).Replace("'", "''"), statusExcluido)
        clsSQL.Executa(sql)
    End Sub

    ''' <summary>
    ''' Looks the row up by ID only, with no status filter. Returns an empty string for ids of zero
    ''' or less and when no row exists.
    ''' </summary>
    Public Shared Function RetornaChavePorDocumentoDigitalAtivo(documento_digital As Long) As String

        Dim qrDocumentoDigital As New clsQuery()

        If (documento_digital <= 0) Then
            Return String.Empty
        Else
            qrDocumentoDigital.Append(String.Format("SELECT CHAVE FROM DOCUMENTO_DIGITAL WHERE ID = {0}", documento_digital))
            qrDocumentoDigital.Open()
            If (qrDocumentoDigital.EOF = True) Then
                Return String.Empty
            End If
            Return qrDocumentoDigital.Field("CHAVE").Value
        End If
    End Function

    ''' <summary>
    ''' Reads the first CONTRATO_ITEM row. Return Nothing from an Integer function yields 0, so a
    ''' contract without items gives expense code 0.
    ''' </summary>
    Private Shared Function RetornaDespesaPorContrato(contrato As Long) As Integer

        Dim qrCursos As New clsQuery()

        qrCursos.Append(String.Format("SELECT * FROM CONTRATO_ITEM WHERE ID_CONTRATO = {0}", contrato))
        qrCursos.Open()

        If (qrCursos.EOF = False) Then
            Return qrCursos.Field("Cd_Despesa").Value
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Same pattern: 0 when no DESPESA row matches the year and code.
    ''' </summary>
    Private Shared Function RetornaCodigoReduzidoDespesa(ano As Long, despesa As Long) As Integer

        Dim qrDespesa As New clsQuery()

        qrDespesa.Append(String.Format("SELECT * From DESPESA WHERE dtAno = {0} And cdDespesa = {1}", ano, despesa))

        qrDespesa.Open()

        If (qrDespesa.EOF = False) Then
            Return qrDespesa.Field("cdOrgaoReduzido").Value
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Chains the lookups from contract to expense code, from expense to cdOrgaoReduzido for the
    ''' year, then to ORGAO for that year. A 0 from either step is still queried; the result is
    ''' empty only when ORGAO has no match.
    ''' </summary>
    Public Shared Function RetornaCodigoDepartamentoUnidadeOrgao(contrato As Long, ano As Long) As String

        Dim cursoID As Integer = RetornaDespesaPorContrato(contrato)

        Dim codeReduzido As Integer = RetornaCodigoReduzidoDespesa(ano, cursoID)

        Dim qrOrgao As New clsQuery()

        qrOrgao.Append(String.Format("SELECT * FROM ORGAO WHERE dtAno = {0} AND cdOrgaoReduzido = {1}", ano, codeReduzido))

        qrOrgao.Open()

        If (qrOrgao.EOF = False) Then
            Return qrOrgao.Field("cdOrgao").Value.ToString()
        End If

        Return String.Empty

    End Function

    Public Shared Function ConsultaDocumentoDigitalPorDocumentoAnexo(listaDocumento As List(Of Long)) As clsQuery

        ' Returns Nothing, not an empty query, for a null or empty list, so callers must check for
        ' it.
        If (listaDocumento Is Nothing OrElse listaDocumento.Count <= 0) Then
            Return Nothing
        End If

        ' Example: ids 4 and 9 become "4,9", giving IN (4,9).
        Dim listaDocumentoPorVirgula As String = String.Join(",", listaDocumento.ToArray)

        Dim qrDocumentoDigital As New clsQuery()

        qrDocumentoDigital.Append(String.Format("SELECT * FROM DOCUMENTO_DIGITAL WHERE DOCUMENTO IN ({0})", listaDocumentoPorVirgula))
        qrDocumentoDigital.Open()

        Return qrDocumentoDigital

    End Function

    Public Shared Function ConsultaUltimoDocumentoDigitalPorDocumentoAnexo(documento As Long) As clsQuery

        If (documento <= 0) Then
            Return Nothing
        End If

        Dim qrDocumentoDigital As New clsQuery()

        ' All of the attachment's rows are returned, newest DATA first, so the first row is the
        ' latest.
        qrDocumentoDigital.Append(String.Format("SELECT * FROM DOCUMENTO_DIGITAL WHERE DOCUMENTO = {0} ORDER BY DATA DESC", documento))
        qrDocumentoDigital.Open()

        Return qrDocumentoDigital

    End Function

    Public Shared Function ConsultaContratoComAnexos(contratoID As Int32) As clsQuery

        Dim qrAnexoContrato As New clsQuery()

        qrAnexoContrato.Append("SELECT A.PKID as PKID_CONTRATO, B.PKID AS PKID_DOCUMENTOANEXO, ")
        qrAnexoContrato.Append("DS_DOCUMENTO, A.DS_OBJETO_CONTRATO, a.nrInstrumentoContratual, " & " * FROM CONTRATO A")
        ' Attachments are matched to the contract by instrument number, instrument year and
        ' cdUnidadeGestora.
        qrAnexoContrato.Append("INNER JOIN DOCUMENTO_ANEXO B ON B.NR_INSTRUMENTO_CONTRATUAL = A.nrInstrumentoContratual AND b.DT_ANO_INSTRUMENTO_CONTRATUAL = a.dtAnoInstrumentoContratual AND A.cdUnidadeGestora = B.CD_UG_INSTRUMENTO_CONTRATUAL")
        qrAnexoContrato.Append(String.Format("WHERE A.PKID = {0} ", contratoID))

        qrAnexoContrato.Open()

        Return qrAnexoContrato
    End Function

    Public Shared Function ProcessoTemDocumentoDigitalAtivo(idProcesso As Integer) As Boolean

        ' Using disposes the query when the method returns, on either path.
        Using q As clsQuery = clsQuery.NewRaw()

            q.Append("SELECT TOP 1 1")
            q.Append("  FROM DOCUMENTO_DIGITAL DD")
            q.Append(" INNER JOIN DOCUMENTO_ANEXO DA")
            q.Append("    ON DA.PKID = DD.DOCUMENTO")
            ' Attachments link to the process by year and number, not by PKID.
            q.Append(" INNER JOIN PROCESSOLICITATORIO PL")
            q.Append("    ON PL.dtAnoProcesso = DA.DT_ANO_PROCESSO")
            q.Append("   AND PL.nrProcesso = DA.NR_PROCESSO")
            q.Append(String.Format(" WHERE PL.PKID = {0}", idProcesso))
            ' The parenthesis opened here closes in the next append. CShort makes String.Format
            ' write the enum's number rather than its name. Only rows in neither status Excluido
            ' nor AssinadoSigedoc count.
            q.Append(String.Format("   AND (DD.STATUS <> {0}", CShort(EnumStatusDocumentoDigital.Excluido)))
            q.Append(String.Format("   AND DD.STATUS <> {0})", CShort(EnumStatusDocumentoDigital.AssinadoSigedoc)))
            q.Open()

            Return q.HasRecords

        End Using

    End Function

End Class
