' Answers whether movements, or the fiscal-management bimesters of a year, have their last
' occurrence in VW_FENRETEC_REGESFINGE_ULT_OCORRE in status Enviado or TCE and not awaiting
' transmission. Both queries name their source table with ParametrosSistema.PrefixoSQL, and the
' movement query also uses ParametrosSistema.Exercicio, so the database read is chosen at run
' time. Each query runs through supExisteSQL. Any exception is passed to
' TratamentoExcecoes.sugRepassaMensagemExcecaoBD and the method returns False. FormatarListaSQL
' prepares the bimester list.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ESfingeDAO
  Implements IESfingeDAO

#Region " Dispose "
  ''' <summary>
  ''' Libera a memória alocada.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    'Liberar
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Não altere este código faça a limpeza em Dispose(ByVal que disposing As Boolean).
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

  Public Function VerificaMovimentoTransmissaoExecutada(ByVal parListaMovimento As List(Of Movimento),
                                                       ByVal parDataBaseIA As VBLibrary.DAODatabase) As Boolean Implements IESfingeDAO.VerificaMovimentoTransmissaoExecutada

    ' Each movement is joined to its last occurrence by sequence number and unit. Every sequence
    ' number in the list goes into the IN list, but the unit comes from the first item only. Items
    ' (10, unit 5) and (11, unit 7) give nrSequencia IN(10,11) AND cdUnidadeGestora = 5.
    Dim sql As AutoStringBuilder =
              $"     SELECT 1 
                          FROM {ParametrosSistema.PrefixoSQL}CPE{ParametrosSistema.Exercicio}.dbo.MOVIMENTO MV
                    INNER JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA
                            ON ULTOCORRENCIA.NUMERO_SEQUENCIA = MV.NRSEQUENCIA
                           AND ULTOCORRENCIA.CODIGO_UNIDADE_GESTORA = MV.CDUNIDADEGESTORA
                           AND ULTOCORRENCIA.FL_AGUARDANDO_TRANSMISSAO = 0
                         WHERE (ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {CInt(status.Enviado)}
                               OR ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {CInt(status.TCE)})
                           AND MV.nrSequencia IN({String.Join(",", parListaMovimento.Select(Function(x) x.NrSequencia).ToList())})
                           AND MV.cdUnidadeGestora = {parListaMovimento.Select(Function(x) x.CdUnidadeGestora).FirstOrDefault}"

    Try
      Return supExisteSQL(sql, 512, parDataBaseIA)

    Catch
      ' The caller therefore sees False both when the query fails and when nothing was
      ' transmitted.
      TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
      Return False
    End Try
  End Function

  Public Function VerificaMovimentoGestaoFiscalTransmissaoExecutada(ByVal parAno As Integer,
                                                       ByVal paraBimestre As String,
                                                       ByVal parDataBaseIA As VBLibrary.DAODatabase) As Boolean _
                               Implements IESfingeDAO.VerificaMovimentoGestaoFiscalTransmissaoExecutada

    ' Because the WHERE tests the view's status column, a fiscal component with no matching
    ' occurrence gives no row. Only a year and bimester with a sent or TCE occurrence count. The
    ' bimester list is built without parentheses, which the query itself adds.
    Dim sql As AutoStringBuilder =
              $"    SELECT 1 
                         FROM {ParametrosSistema.PrefixoSQL}iacetil.dbo.ComponentesFiscais 
                    LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA
                           ON ULTOCORRENCIA.ANO_GESTAO_FISCAL = ComponentesFiscais.Ano
                          AND ULTOCORRENCIA.BIMESTRE_GESTAO_FISCAL = ComponentesFiscais.Bimestre
                          AND ULTOCORRENCIA.FL_AGUARDANDO_TRANSMISSAO = 0
                        WHERE 
                              (ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {CInt(status.TCE)}
                              OR ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {CInt(status.Enviado)})
                          AND Ano = {parAno}
                          AND Bimestre IN ({FormatarListaSQL(paraBimestre)})"

    Try
      Return supExisteSQL(sql, 512, parDataBaseIA)

    Catch
      TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Applies the same item rules as the Anexo06MetaDAO helper of that name, but it neither strips
  ''' nor adds parentheses. So "1, 2" becomes 1,2, while "(1,2)" becomes '(1','2)'.
  ''' </summary>
  Private Shared Function FormatarListaSQL(ByVal parLista As String) As String
    Dim partes As String() = If(parLista, "").Split(","c)
    Dim numero As Long
    For i As Integer = 0 To partes.Length - 1
      Dim valor As String = partes(i).Trim()
      If valor.Length >= 2 AndAlso valor.StartsWith("'") AndAlso valor.EndsWith("'") Then
        partes(i) = "'" & valor.Substring(1, valor.Length - 2).Replace("''", "'").Replace("'", "''") & "'"
      ElseIf Long.TryParse(valor, System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, numero) Then
        partes(i) = valor
      Else
        partes(i) = "'" & valor.Replace("'", "''") & "'"
      End If
    Next
    Return String.Join(",", partes)
  End Function

End Class
