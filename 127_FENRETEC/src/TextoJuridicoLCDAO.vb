' Builds the legal-text records in the 2017 layout in two stages. First comes one record per
' licitatory process in parametros.ListaProcessos, then one per contract or addendum with a
' publication in the period, both with fixed type and nature codes. Every record goes through
' CriticaRegistros, and accepted ones are stored formatted with an idRetorno sequence that runs
' across both stages. Open keeps the filters in _filtro and calls MontaLista2017 only for version
' 2017.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports Torravo.AdmDados.Common.DAO
Imports System.Text
Imports JALTENOR.AR.DAL

Public Class TextoJuridicoLCDAO
  Inherits AbstractDAO(Of TextoJuridico2017)

#Region " Variáveis "

  Private _filtro As FiltroConsultaProcesso

#End Region

#Region "Implementação da Classe"

  Private Function MontaLista2017(ByVal parametros As ArquivoTCE_Versao) As List(Of TextoJuridico2017)
    Dim Lista As List(Of TextoJuridico2017)

    Try
      Lista = New List(Of TextoJuridico2017)
      Dim sql As New System.Text.StringBuilder
      Dim Reader As SqlDataReader

      ' The counter is shared by both stages, so if three processes are accepted, the first
      ' accepted contract gets id 4.
      Dim idRetorno As Long

      'Carga dos processos licitatórios
      For Each processo As ProcessoLicitatorioFiltro In parametros.ListaProcessos
        ' The current process is set on the check object before its record is checked, so any
        ' check raised refers to this process.
        parametros.Critica.Processo = processo
        Dim EProcesso As New TextoJuridico2017

        EProcesso.tipoTextoJuridico = 4
        ' The number is "number/year", for example process 5 of 2017 gives "5/2017".
        EProcesso.numeroTextoJuridico = processo.NumeroProcesso & "/" & processo.AnoProcesso
        EProcesso.naturezaTextoJuridico = 10
        EProcesso.descricaoEmenta = processo.DescricaoObjeto
        EProcesso.indicativoLeiOriginal = "S"
        EProcesso.numeroLeiAutorizativa = "8666/93"
        EProcesso.dataLeiAutorizativa = New Date(1993, 6, 21)


        If Not parametros.Critica.CriticaRegistros(EProcesso) Then
          idRetorno += 1
          EProcesso.idRetorno = idRetorno
          Lista.Add(EProcesso.RetornaFormatado)
        End If
      Next


      sql.Clear()
      ' The contract branch returns a constant 0 as the addendum number and cuts the object
      ' description to 255 characters, matching the addendum branch column by column.
      sql.Append("SELECT IC.NRINSTRUMENTOCONTRATUAL, ")
      sql.Append("       IC.DTANOINSTRUMENTOCONTRATUAL, ")
      sql.Append("       0 AS nrTermoAditivo, ")
      sql.Append("       TIPO = 'CONTRATO', ")
      sql.Append("       SUBSTRING(PROCESSOLICITATORIO.DSOBJETO,1, 255) AS DSOBJETO ")
      sql.Append(" FROM PUBLICACAO_ORGAO AS PO ")
      ' This branch takes contract publications with ID_TIPO_PUBLICACAO 2. The addendum branch
      ' below uses 4.
      sql.Append("INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO AND P.ID_TIPO_PUBLICACAO = 2 ")
      sql.Append("INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = P.ID_PROCESSO_LICITATORIO ")
      sql.Append("INNER JOIN INSTRUMENTOCONTRATUAL AS IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ")
      sql.Append(String.Format("WHERE PO.DATA_PUBLICACAO >= '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
      sql.Append(String.Format("  AND PO.DATA_PUBLICACAO <= '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))

      ' The unit restriction is skipped only when UnidadeGestora is exactly 9999, and the addendum
      ' branch repeats the same test.
      If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
        sql.Append(String.Format("  AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
      End If

      sql.Append(String.Format("   AND ({0}) ", LCLIB.MontaWhereModalidades("PROCESSOLICITATORIO", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)))

      ' Grouping collapses several publication rows of the same contract into one row, so each
      ' contract yields at most one record per distinct description.
      sql.Append(" GROUP BY IC.NRINSTRUMENTOCONTRATUAL, IC.DTANOINSTRUMENTOCONTRATUAL, SUBSTRING(PROCESSOLICITATORIO.DSOBJETO, 1, 255) ")
      ' UNION ALL keeps both branches without removing duplicates. Contract rows and addendum rows
      ' are told apart by nrTermoAditivo.
      sql.Append(" UNION ALL ")
      sql.Append("SELECT TA.NRINSTRUMENTOCONTRATUAL, ")
      sql.Append("       TA.DTANOINSTRUMENTOCONTRATUAL, ")
      sql.Append("       TA.nrTermoAditivo, ")
      sql.Append("       TIPO = 'ADITIVO', ")
      sql.Append("       SUBSTRING(PROCESSOLICITATORIO.DSOBJETO,1, 255) AS DSOBJETO ")
      sql.Append(" FROM PUBLICACAO_ORGAO AS PO ")
      sql.Append("INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO AND P.ID_TIPO_PUBLICACAO = 4 ")
      sql.Append("INNER JOIN INSTRUMENTOCONTRATUAL AS IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ")
      sql.Append("INNER JOIN TERMOADITIVO AS TA ON TA.PKID = P.ID_TERMO_ADITIVO ")
      sql.Append("INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = P.ID_PROCESSO_LICITATORIO ")
      sql.Append(String.Format("WHERE PO.DATA_PUBLICACAO >= '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
      sql.Append(String.Format("  AND PO.DATA_PUBLICACAO <= '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))
      ' The addendum branch repeats the date, modality and unit conditions, so any change to one
      ' branch's filters has to be made in the other too.
      sql.Append(String.Format("   AND ({0}) ", LCLIB.MontaWhereModalidades("PROCESSOLICITATORIO", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)))
      If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
        sql.Append(String.Format("  AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
      End If
      sql.Append(" GROUP BY TA.NRINSTRUMENTOCONTRATUAL, TA.DTANOINSTRUMENTOCONTRATUAL, TA.nrTermoAditivo, SUBSTRING(PROCESSOLICITATORIO.DSOBJETO,1, 255) ")

      Reader = Find(sql.ToString())

      While Reader.Read()

        Dim EObj As New TextoJuridico2017

        Dim nrTermoAditivo As Integer = Reader.GetValue(Of Integer)("nrTermoAditivo")

        ' A positive addendum number gets the ArquivoTCE_Campos addendum format. Zero gives
        ' "number/year", for example 7 and 2017 give "7/2017".
        If nrTermoAditivo > 0 Then
          EObj.numeroTextoJuridico = ArquivoTCE_Campos.FormataCampoNumeroTermoAditivo(Reader.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL"), Reader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL"), nrTermoAditivo)
        Else
          EObj.numeroTextoJuridico = Reader.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL") & "/" & Reader.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL")
        End If

        EObj.tipoTextoJuridico = 8

        EObj.naturezaTextoJuridico = 11
        EObj.descricaoEmenta = Reader.GetValue(Of String)("dsObjeto")
        EObj.indicativoLeiOriginal = "S"
        EObj.numeroLeiAutorizativa = "8666/93"
        EObj.dataLeiAutorizativa = New Date(1993, 6, 21)

        If Not parametros.Critica.CriticaRegistros(EObj) Then
          idRetorno += 1
          EObj.idRetorno = idRetorno
          Lista.Add(EObj.RetornaFormatado)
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
      ' An exception in either stage shows its message, and the function then returns Nothing.
      MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    MontaLista2017 = Nothing
  End Function
#End Region

#Region "Execução"
  ''' <summary>
  ''' The parameters must be an ArquivoTCE_Versao. Any version other than 2017 returns Nothing.
  ''' </summary>
  Public Overrides Function Open(Optional parameters As Object = Nothing) As System.Collections.Generic.List(Of TextoJuridico2017)
    Dim parametros As ArquivoTCE_Versao
    parametros = CType(parameters, ArquivoTCE_Versao)
    _filtro = parametros.FiltrosConsulta

    If parametros.Versao = 2017 Then
      Return MontaLista2017(parametros)
    Else
      Return Nothing
    End If
  End Function
#End Region

End Class
