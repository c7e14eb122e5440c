' Reads fiscal-management components by year and bimester, and returns them either as transmission
' events or as detail rows. RetornaListaEvento runs the SQL built by RetornaSQLGestaoFiscal and
' maps each row to an Evento through ConsultasComunsDAO. The detail methods inline the period as
' concat(Ano, '/', Bimestre) text, so callers must pass AnoBimestre in that same unpadded form.
' The list and container methods return Nothing when the query call reports failure, which callers
' must tell apart from an empty result.
Imports Torravo.CP
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum


Public Class ConsultaGestaoFiscalDAO

#Region " Metodos Públicos "
    ''' <summary>
    ''' Nothing means supConsultaSQL failed; a successful query with no rows gives an empty list.
    ''' The last RetornaEvento argument is true whenever a UG other than 0 was requested.
    ''' </summary>
    Public Function RetornaListaEvento(ByVal filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)
        Dim rst As DAORecordset
        Dim cn As clsContainer
        Dim listaEvento As New List(Of Evento)

        If Not modSUSQL.supConsultaSQL(RetornaSQLGestaoFiscal(filtros), 512, glbDataBaseIAODBC, rst) Then
            Return Nothing
        End If

        cn = New SULibrary.clsContainer
        cn.LoadFromRecordset(rst)

        Do While Not cn.EOF
            listaEvento.Add(ConsultasComunsDAO.RetornaEvento(cn, ESfingeConstantes.enuAssuntoTCE.GestaoFiscal, filtros.UG <> 0))
            cn.MoveNext()
        Loop

        RetornaListaEvento = listaEvento
    End Function
    
    ''' <summary>
    ''' Takes only the first mapped row, or Nothing when no component has that code for the period
    ''' and prefeitura.
    ''' </summary>
    Public Function RetornaInfoGestaoFiscal(cdGestaoFiscal As Integer, AnoBimestre As String, cdPrefeitura As Integer) As ESfingeInfoGestaoFiscal
        Return modSUSQL.supEnumeraSQL(Of ESfingeInfoGestaoFiscal)(RetornaInfoQueryGestaoFiscal(cdGestaoFiscal, AnoBimestre, cdPrefeitura), 512, Torravo.CP.modConstantesGerais.glbDataBaseIAODBC).FirstOrDefault
    End Function

    ''' <summary>
    ''' Uses the same period and prefeitura filter without the component code, and returns the raw
    ''' container so the caller can walk every component.
    ''' </summary>
    Public Function RetornaInfoGestaoFiscalTodos(AnoBimestre As String, cdPrefeitura As Integer) As clsContainer
        Dim rst As DAORecordset
        Dim cn As clsContainer

        If Not modSUSQL.supConsultaSQL(RetornaInfoQueryGestaoFiscalTodos(AnoBimestre, cdPrefeitura), 512, glbDataBaseIAODBC, rst) Then Return Nothing

        cn = New SULibrary.clsContainer
        cn.LoadFromRecordset(rst)

        Return cn
    End Function

    ''' <summary>
    ''' The view is LEFT JOINed, so a period that has components but no recorded occurrence still
    ''' returns a row, with both codes null.
    ''' </summary>
    Public Function RetornaInfoCodigoRetorno(parAnoBimestre As String, parCdPrefeitura As Integer) As ESfingeInfoGestaoFiscal

        Dim sql As String = "      SELECT DISTINCT E.CODIGO_REGISTRO_INFO     CodigoRegistroInfo "
        sql &= "            ,E.CODIGO_CONTROLE_RETORNO          CodigoControleRetorno "
        sql &= $"      FROM {glbPrefixoSql}iacetil.dbo.ComponentesFiscais CF"
        sql &= $" LEFT JOIN {glbPrefixoSql}iacetil.dbo.VW_FENRETEC_REGESFINGE_ULT_OCORRE E "
        sql &= "         ON CF.Ano = E.ANO_GESTAO_FISCAL "
        sql &= "        AND CF.Bimestre = E.BIMESTRE_GESTAO_FISCAL "
        ' Single quotes are doubled to keep the caller's text inside the literal. Bimester 2
        ' concatenates as the year, a slash and 2, with no zero padding.
        sql &= $"     WHERE concat (Ano, '/', Bimestre) = '{Replace(parAnoBimestre, "'", "''")}'"
        sql &= $"       AND prefeitura = {parCdPrefeitura}"

        Return supEnumeraSQL(Of ESfingeInfoGestaoFiscal)(sql, 512, glbDataBaseIAODBC).FirstOrDefault
    End Function
#End Region


#Region " Métodos Privados "

    Private Function RetornaInfoQueryGestaoFiscal(cdGestaoFiscal As Integer, AnoBimestre As String, cdPrefeitura As Integer) As String

        Dim sql As New AutoStringBuilder
        sql.AppendLine("      SELECT DISTINCT Codigo                     cdGestaoFiscal ")
        sql.AppendLine("            ,Descricao                          dsGestaoFiscal ")
        sql.AppendLine("            ,concat (Ano, '/', Bimestre)        AnoBimestre")
        sql.AppendLine("            ,Valor                              vlrComponente ")
        sql.AppendLine("            ,Prefeitura                         cdPrefeitura ")
        sql.AppendLine($"      FROM {glbPrefixoSql}iacetil.dbo.ComponentesFiscais CF")
        sql.AppendLine($"     WHERE concat (Ano, '/', Bimestre) = '{Replace(AnoBimestre, "'", "''")}'")
        sql.AppendLine($"       AND Prefeitura = {cdPrefeitura}")
        sql.AppendLine($"       AND Codigo = {cdGestaoFiscal}")

        Return sql.ToString()
    End Function

    Private Function RetornaInfoQueryGestaoFiscalTodos(AnoBimestre As String, cdPrefeitura As Integer) As String

        Dim sql As New AutoStringBuilder

        sql.AppendLine("     SELECT DISTINCT Codigo                     cdGestaoFiscal ")
        sql.AppendLine("            ,Descricao                          dsGestaoFiscal ")
        sql.AppendLine("            ,concat (Ano, '/', Bimestre)        AnoBimestre ")
        sql.AppendLine("            ,Valor                              vlrComponente ")
        sql.AppendLine("            ,Prefeitura                         cdPrefeitura ")
        sql.AppendLine($"      FROM {glbPrefixoSql}iacetil.dbo.ComponentesFiscais CF")
        sql.AppendLine($"     WHERE concat (Ano, '/', Bimestre) = '{Replace(AnoBimestre, "'", "''")}'")
        sql.AppendLine($"       AND prefeitura = {cdPrefeitura}")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Only DataInicial supplies the year, so a range that crosses a year boundary still searches
    ''' the starting year alone.
    ''' </summary>
    Private Function RetornaSQLGestaoFiscal(ByVal filtros As FiltroEsfinge) As String
        Dim sql As New AutoStringBuilder
        ' Each BimestreN ends as 0 or as N+1, and the zeros stay in the IN list. Example: a
        ' DataInicial in March and a DataFinal in June give 1 (6 >= 2), 2 (initial month 3), 3 (6
        ' >= 5) and then 0, 0, 0.
        Dim Bimestre0 As Short = 0
        Dim Bimestre1 As Short = 0
        Dim Bimestre2 As Short = 0
        Dim Bimestre3 As Short = 0
        Dim Bimestre4 As Short = 0
        Dim Bimestre5 As Short = 0
        Dim ano As Short = Year(filtros.DataInicial)
        Dim cdPrefeitura As Short

        If Month(filtros.DataInicial) = 1 Or Month(filtros.DataFinal) >= 2 Then
            Bimestre0 = 1
        End If
        If Month(filtros.DataInicial) = 3 Or Month(filtros.DataFinal) >= 3 Then
            Bimestre1 = 2
        End If
        If Month(filtros.DataInicial) = 5 Or Month(filtros.DataFinal) >= 5 Then
            Bimestre2 = 3
        End If
        If Month(filtros.DataInicial) = 7 Or Month(filtros.DataFinal) >= 7 Then
            Bimestre3 = 4
        End If
        If Month(filtros.DataInicial) = 9 Or Month(filtros.DataFinal) >= 9 Then
            Bimestre4 = 5
        End If
        If Month(filtros.DataInicial) = 11 Or Month(filtros.DataFinal) >= 11 Then
            Bimestre5 = 6
        End If

        ' UG 9999 selects components with Prefeitura 1, and any other UG selects Prefeitura 0.
        If filtros.UG = 9999 Then
            cdPrefeitura = 1
        Else
            cdPrefeitura = 0
        End If

        sql.AppendLine("SELECT DISTINCT  concat (Ano, '/', Bimestre) AnoBimestre, Prefeitura cdPrefeitura, ")
        ' The requested UG is echoed as a constant column, not read from the tables.
        sql.AppendLine(String.Format("               {0} cdUnidadeGestora, ", filtros.UG))
        sql.AppendLine("  DtLimite = ")
        ' Bimesters 1 to 5 map to fixed day/month prefixes joined with the row's Ano. Bimester 6,
        ' and any other value, falls to Else, which uses the January prefix with the same Ano.
        sql.AppendLine(" Case Bimestre ")
        sql.AppendLine("    WHEN 1 THEN concat ('30/03/', Ano) ")
        sql.AppendLine("    WHEN 2 THEN concat ('31/05/', Ano) ")
        sql.AppendLine("    WHEN 3 THEN concat ('31/07/', Ano) ")
        sql.AppendLine("    WHEN 4 THEN concat ('30/09/', Ano) ")
        sql.AppendLine("    WHEN 5 THEN concat ('30/11/', Ano) ")
        sql.AppendLine(" Else concat ('31/01/', Ano) ")
        sql.AppendLine(" End, ")
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLComumEventos(False))
        sql.AppendLine(String.Format(" FROM {0}iacetil.dbo.ComponentesFiscais CF ", glbPrefixoSql))
        sql.AppendLine($" INNER JOIN {glbPrefixoPPA}PPA.dbo.PPAUnidadeGestora UG ON CF.Prefeitura=UG.idTipoInstituicao ")
        sql.AppendLine(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA ON ULTOCORRENCIA.ANO_GESTAO_FISCAL = CF.Ano and  ULTOCORRENCIA.BIMESTRE_GESTAO_FISCAL = CF.Bimestre ")
        ' The following lines begin with AND, so they rely on this fragment opening the WHERE
        ' clause.
        sql.AppendLine(ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.GestaoFiscal))
        sql.AppendLine($" AND CF.ANO = {ano}")
        sql.AppendLine($" AND CF.BIMESTRE IN ({Bimestre0}, {Bimestre1}, {Bimestre2}, {Bimestre3}, {Bimestre4}, {Bimestre5})")
        sql.AppendLine($" AND CF.PREFEITURA = {cdPrefeitura}")
        ' Every non-aggregated selected column must be listed here for SQL Server to accept the
        ' query. Any column added to the common select fragment therefore needs a matching entry.
        sql.AppendLine(" GROUP BY Ano,Bimestre,Prefeitura,ULTOCORRENCIA.ID_FENRETEC_REGISTRO_ESFINGE,ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO,ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO,ULTOCORRENCIA.DESCRICAO_TIPO_OPERACAO")
        sql.AppendLine(" ,ULTOCORRENCIA.CODIGO_TIPO_OPERACAO,ULTOCORRENCIA.CODIGO_ASSUNTO,ULTOCORRENCIA.DESCRICAO_ASSUNTO,ULTOCORRENCIA.CODIGO_STATUS_RETORNO,ULTOCORRENCIA.CODIGO_CONTROLE_RETORNO")
        sql.AppendLine(" ,ULTOCORRENCIA.CODIGO_REGISTRO_INFO,ULTOCORRENCIA.JUSTIFICATIVA_ALT_EXC ")
        Return sql.ToString
    End Function

#End Region


End Class
