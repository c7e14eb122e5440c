' Fetches the homologation details of a bidding process, from the live process tables or from a
' cancellation record. It also returns the registration code and the return-control code from the
' matching occurrence view. Both SQL builders alias their columns identically, so MontaObjeto can
' map either result. MontaObjeto returns Nothing when no row comes back.
Imports System.Text
Imports [AS].Comum

Public Class clsESfingeInfoHomologacaoRepository

    ''' <summary>
    ''' All fields are strings, and Data arrives already formatted.
    ''' </summary>
    Public Class clsInfo
        Public Property Data As String
        Public Property Decreto As String
        Public Property Ordenador As String
        Public Property NumeroInscricao As String
        Public Property FuncaoOrdenador As String
        Public Property CodigoRegistroInfo As String
        Public Property CodigoControleRetorno As String
    End Class

    Public Shared Function RetornaInfoNormal(idProcesso As Integer) As clsInfo
        Return MontaObjeto(MontaSqlNormal(idProcesso))
    End Function

    Public Shared Function RetornaInfoCancelamento(idRegistroExc As Integer) As clsInfo
        Return MontaObjeto(MontaSqlCancelamento(idRegistroExc))

    End Function

    ''' <summary>
    ''' Maps only the first row of the result; retorno remains Nothing when the query is empty.
    ''' </summary>
    Private Shared Function MontaObjeto(sql As String) As clsInfo
        Dim retorno As clsInfo
        Using query As New clsQuery(sql)
            query.Open()
            If query.HasRecords Then
                retorno = New clsInfo() With {
                    .Data = clsString.FmtData(query("DATA_HOMOLOGACAO").AsDate),
                    .Decreto = query("DECRETO").AsString,
                    .Ordenador = query("NOME_ORDENADOR").AsString,
                    .NumeroInscricao = query("NUMERO_INSCRICAO_ORDENADOR").AsString,
                    .FuncaoOrdenador = query("FUNCAO_ORDENADOR").AsString,
                    .CodigoRegistroInfo = query("CODIGO_REGISTRO_INFO").AsString,
                    .CodigoControleRetorno = query("CODIGO_CONTROLE_RETORNO").AsString
                }
            End If
        End Using
        Return retorno
    End Function

    ''' <summary>
    ''' PROCESSOLICITATORIO_COMPLEMENTO is an INNER JOIN, so a process without a complement row
    ''' yields no row at all. OrdenadorDespesa and the occurrence view are LEFT JOINs, which leave
    ''' their columns null without dropping the process. CShort(3) is interpolated as the literal 3
    ''' in the CODIGO_ASSUNTO filter.
    ''' </summary>
    Private Shared Function MontaSqlNormal(idProcesso As Integer) As String
        Dim query As New StringBuilder()
        query.AppendLine("SELECT PL.dtHomologacao AS DATA_HOMOLOGACAO,")
        query.AppendLine("	   PL.dsDecretoHomologacao AS DECRETO,")
        query.AppendLine("	   O.cdOrdenador AS CODIGO_ORDENADOR,")
        query.AppendLine("	   O.nmOrdenador AS NOME_ORDENADOR,")
        query.AppendLine("	   PL.nrInscricaoOrdenadorDespesa AS NUMERO_INSCRICAO_ORDENADOR,")
        query.AppendLine("	   PL.dsFuncaoOrdenador AS FUNCAO_ORDENADOR,")
        query.AppendLine("	   E.CODIGO_REGISTRO_INFO,")
        query.AppendLine("	   E.CODIGO_CONTROLE_RETORNO")
        query.AppendLine("FROM PROCESSOLICITATORIO PL")
        query.AppendLine("INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID	")
        query.AppendLine(" LEFT JOIN OrdenadorDespesa O ON O.ID = PC.ID_ORDENADOR_RATIFICADOR")
        query.AppendLine($"LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PROCESSOLICITATORIO = PL.PKID AND CODIGO_ASSUNTO = {CShort(3)}")
        query.AppendLine("WHERE PL.PKID = " & idProcesso)
        Return query.ToString
    End Function

    ''' <summary>
    ''' Every value except the two codes comes from the HOMOLOGACAO_DELIBERACAO_EXC row itself. The
    ''' cancellation occurrence view is joined on that row's ID and may contribute nulls.
    ''' </summary>
    Private Shared Function MontaSqlCancelamento(idRegistroExc As Integer) As String
        Dim query As New StringBuilder()
        query.AppendLine("SELECT H.DATA_HOMOLOGACAO_DELIBERACAO AS DATA_HOMOLOGACAO,")
        query.AppendLine("	   H.DECRETO AS DECRETO,")
        query.AppendLine("	   H.NOME_ORDENADOR,")
        query.AppendLine("	   H.NUMERO_INSCRICAO_ORDENADOR,")
        query.AppendLine("	   H.FUNCAO_ORDENADOR,")
        query.AppendLine("	   E.CODIGO_REGISTRO_INFO,")
        query.AppendLine("	   E.CODIGO_CONTROLE_RETORNO")
        query.AppendLine("FROM HOMOLOGACAO_DELIBERACAO_EXC H")
        query.AppendLine("LEFT JOIN VW_FENRETEC_REGESFINGE_CANCELA_ULTOCORRE E ON E.ID_HOMOLOGACAO_DELIBERACAO_EXC = H.ID ")
        query.AppendLine($"WHERE H.ID = {idRegistroExc}")
        Return query.ToString
    End Function
End Class
