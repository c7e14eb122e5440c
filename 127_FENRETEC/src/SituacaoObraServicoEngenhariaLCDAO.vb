' Builds the monthly situation records for contracts and contract addenda in the 2017 layout, but
' first checks every contract and addendum published in the period against the situation table.
' Open casts the parameters and calls MontaLista2017 only for version 2017. MontaLista2017 stores
' the parameters in _parametros and then calls ValidaContAditivoSemSituacao. That method runs
' MontaSql twice, once for contracts and once for addenda, and hands each reader to
' ExecutaCritica, which passes every row to Critica.CriticasGerais. The main query's rows are then
' filtered by adjudicated value, formatted, checked by CriticaRegistros and numbered in order.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports Torravo.AdmDados.Common.DAO
Imports System.Text
Imports JALTENOR.AR.DAL

Public Class SituacaoObraServicoEngenhariaLCDAO
  Inherits AbstractDAO(Of SituacaoObraServicoEngenharia2017)

#Region "Implementação da Classe"
  ''' <summary>
  ''' MontaSql and ExecutaCritica have no parameters argument and read this field, so it must be
  ''' assigned before either of them runs.
  ''' </summary>
  Private _parametros As ArquivoTCE_Versao

  ''' <summary>
  ''' Returns the formatted records that passed the checks. If any step throws, including the
  ''' validation queries, it shows the message in a box and returns Nothing.
  ''' </summary>
  Private Function MontaLista2017(ByVal parametros As ArquivoTCE_Versao) As List(Of SituacaoObraServicoEngenharia2017)
    Try
      ' This must come before ValidaContAditivoSemSituacao, because that call builds its SQL from
      ' _parametros.
      _parametros = parametros
      Dim Lista As New List(Of SituacaoObraServicoEngenharia2017)
      Dim sql As New System.Text.StringBuilder
      Dim Reader As SqlDataReader

      ' Starts at 0 and grows only when a record is accepted, so the accepted records get ids 1,
      ' 2, 3… in the query's ORDER BY order.
      Dim idRetorno As Long

      Dim inIncluir As Boolean

      'não pode existir contrato/aditivo sem situação
      ValidaContAditivoSemSituacao()

      sql.Clear()
      sql.Append(" SELECT C.DTANOINSTRUMENTOCONTRATUAL,")
      sql.Append("        C.NRINSTRUMENTOCONTRATUAL,")
      sql.Append("        T.NRTERMOADITIVO,")
      sql.Append("        YEAR(S.DATA_SITUACAO) AS ANO_SITUACAO,")
      sql.Append("        MONTH(S.DATA_SITUACAO) AS MES_SITUACAO,")
      sql.Append("        S.ID_SITUACAO AS TIPO_SITUACAO")
      ' Both adjudicated totals are computed for every group, and the loop picks one per row using
      ' inMaiorDescontoTabela. For example, VL_ESTIMADO 20000 with VL_PERCENTUAL_PROPOSTA 10 adds
      ' 20000 - 2000 = 18000 to the discounted sum.
      sql.Append("       ,SUM(PROPOSTA.qtItemAdjudicado * PROPOSTA.vlCotacaoProposta) AS vlAdjudicado")
      sql.Append("       ,SUM(TABELA_PRECO_PROCESSO.VL_ESTIMADO - (TABELA_PRECO_PROCESSO.VL_ESTIMADO * (PROPOSTA.VL_PERCENTUAL_PROPOSTA / 100))) vlAdjudiCadoDesconto")
      sql.Append("       ,PL.inMaiorDescontoTabela")

      sql.Append(" FROM SITUACAO_MANUTENCAO_CONTRATO S")
      sql.Append(" INNER JOIN CONTRATO C ON C.PKID = S.ID_CONTRATO")
      sql.Append(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
      sql.Append("    ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual")
      sql.Append("   AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual")
      sql.Append("   AND IC.cdUnidadeGestora = C.cdUnidadeGestora")
      sql.Append(" INNER Join PROCESSOLICITATORIO PL")
      sql.Append("    ON PL.dtAnoProcesso = IC.dtAnoProcesso")
      sql.Append("   AND PL.nrProcessO = IC.nrProcesso")
      sql.Append("   AND PL.cdTipoProcesso = IC.cdTipoProcesso")
      ' This is a LEFT JOIN, so situations recorded only against the contract still produce rows.
      ' The loop treats a zero NRTERMOADITIVO as the contract itself.
      sql.Append(" LEFT JOIN TERMOADITIVO T ON T.PKID = S.ID_TERMO_ADITIVO")

      'Obtém valor adjudicado
      sql.Append(" INNER JOIN PROPOSTA ON PROPOSTA.FK_PROCESSO_LICITATORIO = PL.PKID ")
      sql.Append("        AND PROPOSTA.inVencedor = 'S' ")
      sql.Append(" LEFT JOIN TABELA_PRECO_PROCESSO ON PROPOSTA.FK_TABELA_PRECO_PROCESSO = TABELA_PRECO_PROCESSO.PKID ")

      ' Both date bounds are inclusive and are written as yyyy-MM-dd literals taken from the
      ' consultation filters.
      sql.Append(String.Format(" WHERE S.DATA_SITUACAO >= '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
      sql.Append(String.Format("   AND S.DATA_SITUACAO <= '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))

      ' The management-unit restriction is added only when UnidadeGestora is below 9990. Otherwise
      ' every unit's contracts are included.
      If parametros.FiltrosConsulta.UnidadeGestora < 9990 Then
        ' Any single quote in the unit code is doubled, so the value stays inside its SQL string
        ' literal.
        sql.Append(String.Format(" AND C.cdUnidadeGestora IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
      End If

      ' The condition returned by LCLIB is wrapped in parentheses so that any OR inside it cannot
      ' escape the surrounding AND chain.
      sql.Append(String.Format(" AND ({0}) ", LCLIB.MontaWhereModalidades("PL", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)))

      sql.Append(" GROUP BY C.DTANOINSTRUMENTOCONTRATUAL")
      sql.Append("         ,C.NRINSTRUMENTOCONTRATUAL ")
      sql.Append("         ,T.NRTERMOADITIVO")
      sql.Append("         ,YEAR(S.DATA_SITUACAO)")
      sql.Append("         ,MONTH(S.DATA_SITUACAO)")
      sql.Append("         ,S.ID_SITUACAO	")
      sql.Append("         ,PL.inMaiorDescontoTabela")
      ' Sorting by year, number and addendum keeps each contract's rows together. It also fixes
      ' the order in which idRetorno values are assigned.
      sql.Append(" ORDER BY C.DTANOINSTRUMENTOCONTRATUAL, C.NRINSTRUMENTOCONTRATUAL, T.NRTERMOADITIVO")

      Reader = Find(sql.ToString())

      While Reader.Read()
        inIncluir = True

        ' A flag of -1 selects the discounted total, and any other value selects quantity × price.
        ' In both cases a total of exactly 15000 is dropped, while 15000.01 is kept.
        If Reader.GetValue(Of Integer)("inMaiorDescontoTabela") = -1 Then
          If Reader.GetValue(Of Double)("vlAdjudiCadoDesconto") <= 15000 Then
            'Não envia para os contratos com valor igual ou menor que 15.000,00 conforme sugestão do TCE
            inIncluir = False
          End If
        Else
          If Reader.GetValue(Of Double)("vlAdjudicado") <= 15000 Then
            'Não envia para os contratos com valor igual ou menor que 15.000,00 conforme sugestão do TCE
            inIncluir = False
          End If
        End If

        'Filtro acima de 15 mil, conforme sugestão TCE
        If inIncluir = True Then
          Dim eObj As New SituacaoObraServicoEngenharia2017

          Dim nrTermoAditivo As Integer = Reader.GetValue(Of Integer)("NRTERMOADITIVO")

          ' With no addendum the number is "number/year", for example 12 and 2017 give "12/2017".
          ' Otherwise ArquivoTCE_Campos formats the year, number and addendum.
          If nrTermoAditivo = 0 Then
            eObj.numeroContratoOuAditivo = Reader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL") & "/" & Reader.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL")
          Else
            eObj.numeroContratoOuAditivo = ArquivoTCE_Campos.FormataCampoNumeroTermoAditivo(Reader.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL"), Reader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL"), nrTermoAditivo)
          End If

          ' The year is followed by a zero-padded two-digit month, so year 2017 and month 3 give
          ' "201703".
          eObj.anoMes = Reader.GetValue(Of String)("ANO_SITUACAO") & String.Format("{0:00}", Reader.GetValue(Of Integer)("MES_SITUACAO"))

          eObj.tipoSituacaoObraServicoEngenharia = CShort(Reader.GetValue(Of Integer)("TIPO_SITUACAO"))

          ' The record is kept only when CriticaRegistros returns False. A rejected record does
          ' not consume an id.
          If Not parametros.Critica.CriticaRegistros(eObj) Then
            idRetorno += 1
            eObj.idRetorno = idRetorno
            ' The list stores the value returned by RetornaFormatado, not eObj itself.
            Lista.Add(eObj.RetornaFormatado)
          End If
        End If


      End While

      ' An empty result is reported through the check object, but the empty list is still
      ' returned.
      If Lista.Count = 0 Then
        parametros.Critica.CriticaArquivoSemRegristros()
      End If

      Reader.Close()

      MontaLista2017 = Lista
      Exit Function
    Catch ex As Exception
      MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    MontaLista2017 = Nothing
  End Function

  ''' <summary>
  ''' Builds the validation query. pInTA False selects contracts with a type-2 publication, and True
  ''' selects their addenda with a type-4 publication. In both cases only rows whose earliest
  ''' publication date falls in the period and whose process purpose maps to 2 are kept. ID_SIT
  ''' comes from the left-joined situation subquery, so it is empty when the contract or addendum
  ''' has no situation. No row is filtered out on that basis here.
  ''' </summary>
  Private Function MontaSql(pInTA As Boolean) As String
    Dim sql As New System.Text.StringBuilder
    sql.Clear()
    sql.AppendLine("SELECT C.DTANOINSTRUMENTOCONTRATUAL ")
    sql.AppendLine("      ,C.NRINSTRUMENTOCONTRATUAL")
    sql.AppendLine("      ,C.cdUnidadeGestora as cdUnidadeGestoraContrato")
    If pInTA Then
      sql.AppendLine("  ,T.nrTermoAditivo as NRTERMOADITIVO")
    Else
      ' In contract mode a constant 0 is returned, so ExecutaCritica can read the same
      ' NRTERMOADITIVO column in both modes.
      sql.AppendLine("  ,0 as NRTERMOADITIVO")
    End If
    sql.AppendLine("      ,PL.dtAnoProcesso")
    sql.AppendLine("      ,PL.nrProcesso	")
    sql.AppendLine("      ,PL.cdUnidadeGestora as cdUnidadeGestoraProcesso")
    If pInTA Then
      sql.AppendLine("  ,SIT.ID_TERMO_ADITIVO AS ID_SIT")
    Else
      sql.AppendLine("  ,SIT.ID_CONTRATO AS ID_SIT")
    End If
    ' Here the choice is made in SQL: a flag of 0 uses quantity × price, and any other value uses
    ' the discounted estimated total.
    sql.AppendLine("      ,CASE WHEN PL.inMaiorDescontoTabela = 0 ")
    sql.AppendLine("            Then SUM(PROPOSTA.qtItemAdjudicado * PROPOSTA.vlCotacaoProposta)")
    sql.AppendLine("            ELSE SUM(TABELA_PRECO_PROCESSO.VL_ESTIMADO - (TABELA_PRECO_PROCESSO.VL_ESTIMADO * (PROPOSTA.VL_PERCENTUAL_PROPOSTA / 100))) END AS vlAdjudicado")
    sql.AppendLine("  FROM CONTRATO C ")

    sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual")
    sql.AppendLine("   And IC.nrInstrumentoContratual = C.nrInstrumentoContratual")
    sql.AppendLine("   AND IC.cdUnidadeGestora = C.cdUnidadeGestora")
    ' Only instruments with tpInstrumentoContratual 1 take part.
    sql.AppendLine("   And IC.tpInstrumentoContratual = 1")

    sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = IC.dtAnoProcesso")
    sql.AppendLine("   And PL.nrProcessO = IC.nrProcesso")
    sql.AppendLine("   AND PL.cdTipoProcesso = IC.cdTipoProcesso")


    sql.AppendLine("  LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PL.tpCompra")
    ' The purpose mapping is limited to the federation unit whose sgUF is 'SC'.
    sql.AppendLine("   AND FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
    sql.AppendLine("  LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")

    sql.AppendLine(" INNER JOIN PROPOSTA ON PROPOSTA.FK_PROCESSO_LICITATORIO = PL.PKID")
    sql.AppendLine("   And PROPOSTA.inVencedor = 'S'")
    sql.AppendLine("  LEFT JOIN TABELA_PRECO_PROCESSO ON PROPOSTA.FK_TABELA_PRECO_PROCESSO = TABELA_PRECO_PROCESSO.PKID")

    If pInTA Then
      sql.AppendLine(" INNER JOIN TERMOADITIVO T ON T.ID_CONTRATO = c.PKID")
    End If

    If pInTA Then
      ' Grouping by the id gives at most one row per addendum or contract, so this join does not
      ' multiply rows when several situations exist.
      sql.AppendLine(" LEFT JOIN (SELECT ID_TERMO_ADITIVO")
      sql.AppendLine(" 	         FROM SITUACAO_MANUTENCAO_CONTRATO")
      sql.AppendLine("             GROUP BY ID_TERMO_ADITIVO) AS SIT")
      sql.AppendLine("        ON SIT.ID_TERMO_ADITIVO = T.PKID")
    Else
      sql.AppendLine("  LEFT JOIN (SELECT ID_CONTRATO")
      sql.AppendLine("               FROM SITUACAO_MANUTENCAO_CONTRATO ")
      sql.AppendLine("              GROUP BY ID_CONTRATO) As SIT")
      sql.AppendLine("                 ON SIT.ID_CONTRATO = C.PKID")
    End If


    ' For each publication of the required type code, the subquery takes the earliest
    ' DATA_PUBLICACAO of its PUBLICACAO_ORGAO rows. The INNER JOIN drops contracts or addenda that
    ' have no such publication.
    If pInTA Then
      sql.AppendLine(" INNER Join(SELECT ID_TERMO_ADITIVO,")
      sql.AppendLine("                  (SELECT MIN(DATA_PUBLICACAO) FROM PUBLICACAO_ORGAO ")
      sql.AppendLine("				       WHERE ID_PUBLICACAO = P.ID) AS DATA_PUBLICACAO")
      sql.AppendLine("			            FROM PUBLICACAO P")
      sql.AppendLine("             INNER JOIN TIPO_PUBLICACAO TP ")
      sql.AppendLine("                ON TP.ID = P.ID_TIPO_PUBLICACAO")
      sql.AppendLine("             WHERE TP.CODIGO = 4) AS PUB")
      sql.AppendLine("   ON PUB.ID_TERMO_ADITIVO = T.PKID")
    Else
      sql.AppendLine("        INNER Join(SELECT ID_INSTRUMENTO_CONTRATUAL,")
      sql.AppendLine("(SELECT MIN(DATA_PUBLICACAO) FROM PUBLICACAO_ORGAO ")
      sql.AppendLine("				     WHERE ID_PUBLICACAO = P.ID) AS DATA_PUBLICACAO")
      sql.AppendLine("			  From PUBLICACAO P")
      sql.AppendLine("             INNER Join TIPO_PUBLICACAO TP ")
      sql.AppendLine("                On TP.ID = P.ID_TIPO_PUBLICACAO")
      sql.AppendLine("             WHERE TP.CODIGO = 2) AS PUB")
      sql.AppendLine("   On PUB.ID_INSTRUMENTO_CONTRATUAL = IC.ID")
    End If

    ' BETWEEN includes both the start and end dates.
    sql.AppendLine(String.Format("  WHERE PUB.DATA_PUBLICACAO BETWEEN '{0}'", _parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
    sql.AppendLine(String.Format("                                AND '{0}'", _parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))

    If _parametros.FiltrosConsulta.UnidadeGestora < 9990 Then
      sql.AppendLine(String.Format(" AND C.cdUnidadeGestora IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(_parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
    End If

    ' COALESCE turns a missing purpose mapping into 0, so processes without a mapping fail the
    ' comparison with 2 and are left out.
    sql.AppendLine(String.Format("And COALESCE(FP_TCE.CD_FINALIDADE_PROCESSO_TCE,0) = {0}", 2))

    sql.AppendLine(" GROUP BY C.DTANOINSTRUMENTOCONTRATUAL")
    sql.AppendLine("         ,C.NRINSTRUMENTOCONTRATUAL")
    sql.AppendLine("         ,C.cdUnidadeGestora")
    ' The GROUP BY must mirror the non-aggregated SELECT columns in each mode. A column added to
    ' the SELECT needs a matching entry here.
    If pInTA Then
      sql.AppendLine("     ,T.NRTERMOADITIVO")
    End If
    sql.AppendLine("         ,PL.dtAnoProcesso")
    sql.AppendLine("         ,PL.nrProcesso")
    sql.AppendLine("         ,PL.cdUnidadeGestora")
    If pInTA Then
      sql.AppendLine("     ,SIT.ID_TERMO_ADITIVO")
    Else
      sql.AppendLine("     ,SIT.ID_CONTRATO ")
    End If
    sql.AppendLine("         ,PL.inMaiorDescontoTabela")

    Return sql.ToString()
  End Function

  ''' <summary>
  ''' Runs the contract check first and the addendum check second, each on its own reader. Every row
  ''' of both reaches CriticasGerais.
  ''' </summary>
  Private Sub ValidaContAditivoSemSituacao()
    Dim Reader As SqlDataReader
    Reader = Find(MontaSql(False))
    ExecutaCritica(Reader)

    Reader = Find(MontaSql(True))
    ExecutaCritica(Reader)
  End Sub

  ''' <summary>
  ''' Reads each row into a ContratoSemSituacao and hands it to CriticasGerais with Nothing as the
  ''' second argument. Years, management units and the addendum number are read as Int16 and the
  ''' situation id as Int64.
  ''' </summary>
  Private Sub ExecutaCritica(pReader As SqlDataReader)
    Dim objCritica As SituacaoObraServicoEngenharia2017.ContratoSemSituacao

    While pReader.Read()
      objCritica = New SituacaoObraServicoEngenharia2017.ContratoSemSituacao
      objCritica.dtAnoInstrumentoContratual = pReader.GetValue(Of Int16)("DTANOINSTRUMENTOCONTRATUAL")
      objCritica.nrInstrumentoContratual = pReader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL")
      objCritica.cdUnidadeGestoraProcesso = pReader.GetValue(Of Int16)("cdUnidadeGestoraProcesso")
      objCritica.cdUnidadeGestoraContrato = pReader.GetValue(Of Int16)("cdUnidadeGestoraContrato")
      objCritica.nrTermoAditivo = pReader.GetValue(Of Int16)("nrTermoAditivo")
      objCritica.dtAnoProcesso = pReader.GetValue(Of Int16)("dtAnoProcesso")
      objCritica.nrProcesso = pReader.GetValue(Of Integer)("nrProcesso")
      objCritica.idSituacao = pReader.GetValue(Of Int64)("ID_SIT")
      objCritica.vlAdjudicado = pReader.GetValue(Of Double)("vlAdjudicado")
      _parametros.Critica.CriticasGerais(objCritica, Nothing)
    End While
  End Sub

#End Region

#Region "Execução"
  ''' <summary>
  ''' The parameters must be an ArquivoTCE_Versao. Any version other than 2017 returns Nothing
  ''' without querying.
  ''' </summary>
  Public Overrides Function Open(Optional parameters As Object = Nothing) As System.Collections.Generic.List(Of SituacaoObraServicoEngenharia2017)
    Dim parametros As ArquivoTCE_Versao
    parametros = CType(parameters, ArquivoTCE_Versao)

    If parametros.Versao = 2017 Then
      Return MontaLista2017(parametros)
    Else
      Return Nothing
    End If
  End Function
#End Region
End Class
