' Builds the contract-measurement records for the 2017 version, taking measurements dated within
' the query period. Each measurement is joined to its contract, its instrument, its bidding
' process and the process's winning proposals. The query sums the adjudicated value per
' measurement, and the reading loop keeps only measurements whose process value exceeds 15000.
' Accepted rows are numbered in date order and added in formatted form.
Imports System.Text
Imports System.Data.SqlClient
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common.SqlDataReaderExtensions

Public Class MedicaoContratoDAO
  Inherits AbstractDAO(Of MedicaoContrato2017)

  Private Function MontaLista2017(parametros As ArquivoTCE_Versao) As List(Of MedicaoContrato2017)

    Try

      ' linha starts at 0, so the first accepted measurement gets idRetorno 1.
      Dim retorno As New List(Of MedicaoContrato2017)
      Dim sql As New StringBuilder
      Dim reader As SqlDataReader
      Dim linha As Long
      Dim listaMedicao As String = String.Empty

      sql.Clear()

      sql.Append(" SELECT CTR.DTANOINSTRUMENTOCONTRATUAL ")
      sql.Append("         , CTR.NRINSTRUMENTOCONTRATUAL ")
      sql.Append("         , MMC.NUMERO_MEDICAO ")
      '  Deve ser preenchido com o ano e mês do mês de referência da medição (mês de exercício contábil).
      sql.Append(" 		, YEAR(MMC.DATA_MEDICAO) AS ANO_MEDICAO_CONTRATO ")
      sql.Append(" 		,MONTH(MMC.DATA_MEDICAO) AS MES_MEDICAO_CONTRATO ")
      sql.Append(" 		, YEAR(MMC.DATA_MEDICAO_VALOR) AS ANO_MEDICAO_VALOR ")
      sql.Append(" 		,MONTH(MMC.DATA_MEDICAO_VALOR) AS MES_MEDICAO_VALOR ")
      sql.Append(" 		,MMC.DATA_MEDICAO ")
      sql.Append(" 		,VALOR_MEDICAO ")
      sql.Append(" 		,MMC.PKID ")
      sql.Append(" 		,MMC.ID_CONTRATO ")
      sql.Append(" 		,CTR.dtAnoInstrumentoContratual AS DT_ANO_CONTRATO ")
      sql.Append(" 		,CTR.cdUnidadeGestora as UNIDADE_GESTORA ")
      sql.Append("         ,TA.NRTERMOADITIVO")
      ' Sums quantity times price over the winning proposals. For example, 10 × 1000 plus 5 × 2000
      ' gives 20000.
      sql.Append("         ,SUM(PROPOSTA.qtItemAdjudicado * PROPOSTA.vlCotacaoProposta) AS vlAdjudicado")
      ' Sums each estimated value minus its proposed discount percentage. For example, 20000 at 10
      ' gives 20000 - 2000 = 18000.
      sql.Append("         ,SUM(TABELA_PRECO_PROCESSO.VL_ESTIMADO - (TABELA_PRECO_PROCESSO.VL_ESTIMADO * (PROPOSTA.VL_PERCENTUAL_PROPOSTA / 100))) vlAdjudiCadoDesconto")
      sql.Append("         ,PL.inMaiorDescontoTabela")
      sql.Append(" FROM MEDICAO_MANUTENCAO_CONTRATO MMC ")
      sql.Append(" INNER JOIN CONTRATO CTR ON CTR.PKID = MMC.ID_CONTRATO ")
      sql.Append(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
      sql.Append("    ON IC.dtAnoInstrumentoContratual = CTR.dtAnoInstrumentoContratual")
      sql.Append("   AND IC.nrInstrumentoContratual = CTR.nrInstrumentoContratual")
      sql.Append("   AND IC.cdUnidadeGestora = CTR.cdUnidadeGestora")
      sql.Append(" INNER Join PROCESSOLICITATORIO PL")
      sql.Append("    ON PL.dtAnoProcesso = IC.dtAnoProcesso")
      sql.Append("   AND PL.nrProcessO = IC.nrProcesso")
      sql.Append("   AND PL.cdTipoProcesso = IC.cdTipoProcesso")
      sql.Append("  LEFT JOIN TERMOADITIVO TA ON TA.PKID = MMC.ID_TERMO_ADITIVO ")
      ' Measurements whose process has no winning proposal are dropped by this inner join. Each
      ' measurement row is repeated once per winning proposal until the GROUP BY folds them back.
      sql.Append(" INNER JOIN PROPOSTA ON PROPOSTA.FK_PROCESSO_LICITATORIO = PL.PKID ")
      sql.Append("        AND PROPOSTA.inVencedor = 'S' ")
      sql.Append(" LEFT JOIN TABELA_PRECO_PROCESSO ON PROPOSTA.FK_TABELA_PRECO_PROCESSO = TABELA_PRECO_PROCESSO.PKID ")

      ' Both bounds are compared against dates formatted as yyyy-MM-dd and include the bound
      ' itself.
      sql.Append(String.Format(" WHERE MMC.DATA_MEDICAO >= '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
      sql.Append(String.Format("   AND MMC.DATA_MEDICAO <= '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))

      ' When UnidadeGestora is 9999, no unit filter is added and contracts of every unit are
      ' included.
      If Not parametros.FiltrosConsulta.UnidadeGestora = 9999 Then
        ' Doubling single quotes keeps the unit code inside its SQL string literal.
        sql.Append(String.Format("  AND CTR.cdunidadegestora IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
      End If

      ' The modality condition comes from LCLIB.MontaWhereModalidades, applied to alias PL, and is
      ' wrapped in parentheses so it ANDs as one term.
      sql.Append(String.Format(" AND ({0}) ", LCLIB.MontaWhereModalidades("PL", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)))

      ' Every non-aggregated column of the select list is repeated here, giving one row per
      ' measurement with the two sums.
      sql.Append(" GROUP BY  CTR.DTANOINSTRUMENTOCONTRATUAL ")
      sql.Append("         , CTR.NRINSTRUMENTOCONTRATUAL ")
      sql.Append("         , MMC.NUMERO_MEDICAO ")
      '  Deve ser preenchido com o ano e mês do mês de referência da medição (mês de exercício contábil).
      sql.Append(" 		, YEAR(MMC.DATA_MEDICAO) ")
      sql.Append(" 		,MONTH(MMC.DATA_MEDICAO) ")
      sql.Append(" 		, YEAR(MMC.DATA_MEDICAO_VALOR) ")
      sql.Append(" 		,MONTH(MMC.DATA_MEDICAO_VALOR) ")
      sql.Append(" 		,MMC.DATA_MEDICAO ")
      sql.Append(" 		,VALOR_MEDICAO ")
      sql.Append(" 		,MMC.PKID ")
      sql.Append(" 		,MMC.ID_CONTRATO ")
      sql.Append(" 		,CTR.dtAnoInstrumentoContratual ")
      sql.Append(" 		,CTR.cdUnidadeGestora ")
      sql.Append("         ,TA.NRTERMOADITIVO")
      sql.Append("         ,PL.inMaiorDescontoTabela")
      sql.Append(" ORDER BY DATA_MEDICAO")

      reader = Find(sql.ToString)

      While (reader.Read)

        Dim usarLinha As Boolean = True

        'valor de processo >=15000 implica na obrigatoriedade de contrato, logo não replicar aqui
        If reader.GetValue(Of Integer)("inMaiorDescontoTabela") = -1 Then
          ' Uses the discounted total for price-table processes and the plain adjudicated total
          ' for the rest. A value of exactly 15000 is excluded, because the test is <=.
          If reader.GetValue(Of Double)("vlAdjudiCadoDesconto") <= 15000 Then
            usarLinha = False
          End If
        Else
          If reader.GetValue(Of Double)("vlAdjudicado") <= 15000 Then
            usarLinha = False
          End If
        End If

        If usarLinha Then
          Dim obj As New MedicaoContrato2017

          ' The LEFT JOIN leaves NRTERMOADITIVO null when the measurement has no aditivo. A read
          ' value of 0 produces the plain contract number "nr/ano", for example "45/2017".
          Dim NRTERMOADITIVO As Integer = reader.GetValue(Of Integer)("NRTERMOADITIVO")
          If (NRTERMOADITIVO = 0) Then
            obj.numeroContratoOuAditivo = reader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL") & "/" & reader.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL")
          Else
            obj.numeroContratoOuAditivo = ArquivoTCE_Campos.FormataCampoNumeroTermoAditivo(reader.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL"), reader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL"), NRTERMOADITIVO)
          End If
          obj.numeroMedicao = reader.GetValue(Of Integer)("NUMERO_MEDICAO")
          ' Year followed by the zero-padded month. For example, 2017 and 3 give "201703".
          obj.anoMesMedicao = reader.GetValue(Of String)("ANO_MEDICAO_CONTRATO") & String.Format("{0:00}", reader.GetValue(Of Integer)("MES_MEDICAO_CONTRATO"))
          obj.dataMedicao = reader.GetValue(Of Date)("DATA_MEDICAO")
          obj.valorMedicao = reader.GetValue(Of Double)("VALOR_MEDICAO")

          'usado apos leitura
          obj.pKMedicao = reader.GetValue(Of Integer)("PKID")
          obj.anoMedicao = reader.GetValue(Of Integer)("ANO_MEDICAO_CONTRATO")
          obj.mesMedicao = reader.GetValue(Of Integer)("MES_MEDICAO_CONTRATO")
          obj.anoMedicaoValor = reader.GetValue(Of Integer)("ANO_MEDICAO_VALOR")
          obj.mesMedicaoValor = reader.GetValue(Of Integer)("MES_MEDICAO_VALOR")

          linha += 1
          obj.idRetorno = linha
          retorno.Add(obj.RetornaFormatado)
        End If
      End While

      ' The empty-file check runs before the reader is closed and does not stop the empty list
      ' from being returned.
      If retorno.Count = 0 Then
        parametros.Critica.CriticaArquivoSemRegristros()
      End If

      reader.Close()

      Return retorno

    Catch ex As Exception
      ' Any failure shows the message in a dialog and returns Nothing.
      MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Only version 2017 builds a list; any other version returns Nothing.
  ''' </summary>
  Public Overrides Function Open(Optional parameters As Object = Nothing) As System.Collections.Generic.List(Of MedicaoContrato2017)
    Dim parametros As ArquivoTCE_Versao = parameters

    Select Case parametros.Versao
      Case 2017
        Return MontaLista2017(parametros)
      Case Else
        Return Nothing
    End Select
  End Function

End Class
