' Builds the list of price quotations for the 2017 version of an export file. For each process in
' ListaProcessos, MontaLista2017 runs one query joining proposals, their first-order
' classification, the supplier, the process and an item source. The item source is chosen by the
' process's flags. Each row becomes a Cotacao2017 that is checked through parametros.Critica, and
' each kept row is formatted. The supplier name comes from a separate lookup per row in
' ProcuraNomeFornecedor. A shared counter numbers kept items across all processes. Open only
' serves version 2017.
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Torravo.Comum
Imports System.Windows.Forms
Imports JALTENOR.Classes

Public Class CotacaoDAO
    Inherits AbstractDAO(Of Cotacao2017)
    Sub New()
    End Sub

    ''' <summary>
    ''' Returns the formatted quotations of all processes, an empty list when none pass the checks,
    ''' or Nothing after an exception has been shown in a message box.
    ''' </summary>
    Private Function MontaLista2017(ByVal parametros As ArquivoTCE_Versao) As List(Of Cotacao2017)
        Try
            Dim Resultado As New List(Of Cotacao2017)
            Dim sql As New StringBuilder
            Dim inPessoaFisicaJuridica As LCLIB.enuTipoPessoa
            Dim nrCGCCGPF As String = String.Empty
            ' Counts every row read for the current process, before any record check, and is reset
            ' at the start of each process.
            Dim QtdeRegistro As Integer = 0
            Dim contadorId As Long

            For Each item As ProcessoLicitatorioFiltro In parametros.ListaProcessos

                QtdeRegistro = 0
                sql.Clear()

                sql.Append("Select DISTINCT Proposta.cdFornecedor ")
                sql.Append(", Proposta.nrProcesso ")
                sql.Append(", Proposta.dtAnoProcesso ")
                sql.Append(", Proposta.nrItemProposta ")
                sql.Append(", Proposta.Lote ")

                ' For processes flagged INMAIORDESCONTOTABELA = -1 the quantity is forced to 1,
                ' because the total below is already a single discounted price.
                sql.Append(",CASE  ")
                sql.Append(" WHEN PL.INMAIORDESCONTOTABELA  = -1 THEN 1 ")
                sql.Append(" ELSE PROPOSTA.QTITEMPROPOSTA ")
                sql.Append("END  QTITEMPROPOSTA ")

                sql.Append(", Fornecedor.inPessoaFisicaJuridica ")
                sql.Append(", Fornecedor.nrCGCCPF ")
                sql.Append(", Fornecedor.nrDocumentoEstrangeiro ")

                ' Discount case: an item estimated at 100.00 with a 12.5 percent proposal gives
                ' 100.00 - round(12.50, 2) = 87.50. Otherwise the total is unit price times
                ' quantity, for example 10.00 x 3 = 30.00.
                sql.Append(" ,CASE  ")
                sql.Append(" WHEN PL.INMAIORDESCONTOTABELA  = -1 THEN (I.VLCOTACAOITEM  - (round(I.VLCOTACAOITEM * PROPOSTA.VL_PERCENTUAL_PROPOSTA / 100, 2))) ")
                sql.Append(" ELSE (PROPOSTA.VLCOTACAOPROPOSTA * PROPOSTA.QTITEMPROPOSTA)	  ")
                sql.Append(" END  VLTOTALPROPOSTA")

                sql.Append(", Proposta.inVencedor ")
                sql.Append(", ClassificacaoProposta.nrClassificacao ")
                sql.Append(", I.NR_SEQUENCIA_TCE ")

                sql.Append(" FROM Proposta ")
                sql.Append(" INNER JOIN ClassificacaoProposta On ClassificacaoProposta.dtAnoProcesso = proposta.dtAnoProcesso ")
                sql.Append(" 	And ClassificacaoProposta.cdTipoProcesso = proposta.cdTipoProcesso ")
                sql.Append(" 	And ClassificacaoProposta.nrProcesso = proposta.nrProcesso ")
                sql.Append(" 	And ClassificacaoProposta.cdFornecedor = proposta.cdFornecedor ")
                sql.Append(" 	And ClassificacaoProposta.lote = proposta.lote ")
                sql.Append(" 	And ClassificacaoProposta.nrItem = proposta.nrItemProposta ")
                ' Only classification rows with Ordem = 1 are joined, so each proposal item is
                ' matched with at most that classification entry.
                sql.Append(" 	And CLASSIFICACAOPROPOSTA.Ordem = 1 ")
                sql.Append(" INNER JOIN Fornecedor On Fornecedor.cdFornecedor = Proposta.cdFornecedor ")
                sql.Append(" INNER JOIN PROCESSOLICITATORIO AS PL ON PL.PKID = PROPOSTA.FK_PROCESSO_LICITATORIO ")
                sql.Append(" INNER JOIN ( ")

                ' The maiorDescontoTabela test comes first, so a process that also has ehConcessao
                ' set still reads TABELA_PRECO_PROCESSO. Every branch aliases its columns to the
                ' same names used by the join and the SELECT.
                If item.maiorDescontoTabela = -1 Then

                    sql.Append(" 	Select DT_ANO_PROCESSO As dtAnoProcesso ")
                    sql.Append(" 		, CD_TIPO_PROCESSO As cdTipoProcesso ")
                    sql.Append(" 		, NR_PROCESSO As nrProcesso ")
                    sql.Append(" 		, NR_LOTE As Lote ")
                    sql.Append(" 		, NR_SEQUENCIA As nrItem ")
                    sql.Append(" 		, NR_SEQUENCIA_TCE ")
                    sql.Append(" 		,VL_ESTIMADO AS VLCOTACAOITEM")
                    sql.Append(" 	FROM TABELA_PRECO_PROCESSO ")


                ElseIf item.ehConcessao > 0 Then
                    sql.Append(" 	Select dtAnoProcesso ")
                    sql.Append(" 		, cdTipoProcesso ")
                    sql.Append(" 		, nrProcesso ")
                    sql.Append(" 		, Lote ")
                    sql.Append(" 		, nrItem ")
                    sql.Append(" 		, NR_SEQUENCIA_TCE ")
                    sql.Append(" 		,vlCotacaoItem ")
                    sql.Append(" 	FROM ITEMCONCESSAO ")
                Else
                    sql.Append(" 	Select dtAnoProcesso ")
                    sql.Append(" 		, cdTipoProcesso ")
                    sql.Append(" 		, nrProcesso ")
                    sql.Append(" 		, Lote ")
                    sql.Append(" 		, nrItem ")
                    sql.Append(" 		, NR_SEQUENCIA_TCE ")
                    sql.Append(" 		,vlCotacaoItem ")
                    sql.Append(" 	FROM ITEMOBJETO ")

                End If
                sql.Append(" 	) I On I.dtAnoProcesso = PROPOSTA.dtAnoProcesso ")
                sql.Append(" 		And I.nrProcesso = PROPOSTA.nrProcesso ")
                sql.Append(" 		And I.cdTipoProcesso = PROPOSTA.cdTipoProcesso ")
                sql.Append(" 		And I.Lote = PROPOSTA.Lote ")
                sql.Append(" 		And I.nrItem = PROPOSTA.nrItemProposta ")
                sql.Append(String.Format(" WHERE Proposta.dtAnoProcesso= {0}", item.AnoProcesso))
                sql.Append(String.Format(" And Proposta.cdTipoProcesso= {0}", item.CodigoTipoProcesso))
                sql.Append(String.Format(" And Proposta.nrProcesso= {0}", item.NumeroProcesso))

                ' For processes with InLancePorLote, only winning proposals (inVencedor = 'S') are
                ' exported.
                If item.InLancePorLote Then
                    sql.Append(" And Proposta.inVencedor = 'S'")
                End If
                ' The ordering by lot, item and sequence number fixes the order of Resultado and
                ' so the ids assigned below.
                sql.Append(" ORDER BY lote, nrItemProposta, NR_SEQUENCIA_TCE ")

                'Fim do Montar o Sql.

                Dim sdr = Find(sql.ToString())

                While sdr.Read()

                    QtdeRegistro += 1
                    inPessoaFisicaJuridica = sdr.GetValue(Of Short)("inPessoaFisicaJuridica")

                    If (inPessoaFisicaJuridica = LCLIB.enuTipoPessoa.FISICA) Or (inPessoaFisicaJuridica = LCLIB.enuTipoPessoa.JURIDICA) Then
                        nrCGCCGPF = sdr.GetValue(Of String)("nrCGCCPF")
                    Else
                        nrCGCCGPF = sdr.GetValue(Of String)("nrDocumentoEstrangeiro")
                    End If

                    Dim _newItem As New Cotacao2017

                    With _newItem
                        .tipoPessoa = CShort(inPessoaFisicaJuridica)
                        .codigoCICParticipante = nrCGCCGPF
                        ' The notice number is process number and year separated by a slash, for
                        ' example "7/2017".
                        .numeroEdital = sdr.GetValue(Of Integer)("nrProcesso") & "/" & sdr.GetValue(Of Short)("dtAnoProcesso")
                        .numeroSequencialItem = sdr.GetValue(Of Integer)("NR_SEQUENCIA_TCE")
                        .quantidadeItemCotado = sdr.GetValue(Of Double)("qtItemProposta")
                        .valorTotalCotadoItem = sdr.GetValue(Of Double)("VlTotalProposta")
                        .numeroItemProposta = sdr.GetValue(Of Integer)("nrItemProposta")
                        .codigoFornecedor = sdr.GetValue(Of Integer)("cdFornecedor")
                        ' Runs one extra query for each row to fetch the supplier name by code.
                        .nomeFornecedor = ProcuraNomeFornecedor(sdr.GetValue(Of Integer)("cdFornecedor"))
                        ' Holds the character length of the total's string form; for example 87.5
                        ' gives 4.
                        .tamanhoCampoValor = Len(CStr(sdr.GetValue(Of Double)("VlTotalProposta")))

                        ' An empty winner flag is exported as "N"; any other value is copied as
                        ' read.
                        If (sdr.GetValue(Of Char)("inVencedor") = "") Then
                            .indicativoVencedor = "N"
                        Else
                            .indicativoVencedor = sdr.GetValue(Of Char)("inVencedor")
                        End If

                        .numeroOrdemClassificacao = sdr.GetValue(Of Integer)("nrClassificacao")

                    End With


                    ' CriticasGerais returning True rejects the item, so only accepted items
                    ' receive an id and reach Resultado.
                    If Not parametros.Critica.CriticasGerais(_newItem, item) Then
                        contadorId += 1
                        _newItem.idRetorno = contadorId
                        Resultado.Add(_newItem.RetornaFormatado())
                    End If

                End While
                sdr.Close()

                ' The return value is not used here: rows of this process already added to
                ' Resultado stay even if the process-level check fails.
                parametros.Critica.CriticaRegistroProcesso(QtdeRegistro, item)
            Next


            ' The empty-file check runs once after all processes, and an empty list is still
            ' returned.
            If Resultado.Count = 0 Then
                parametros.Critica.CriticaArquivoSemRegristros()
            End If
            Return Resultado
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' parameters must be an ArquivoTCE_Versao; any version other than 2017 returns Nothing.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal parameters As Object = Nothing) As List(Of Cotacao2017)
        Dim parametros As ArquivoTCE_Versao
        parametros = DirectCast(parameters, ArquivoTCE_Versao)

        If parametros.Versao = 2017 Then
            Return MontaLista2017(parametros)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the nmFornecedor of the first matching supplier, or Nothing when no row exists for
    ''' the code.
    ''' </summary>
    Public Function ProcuraNomeFornecedor(ByVal codigoFornecedor As Integer) As String
        Dim resultado As String
        Dim sql As New StringBuilder

        resultado = String.Empty
        sql.Clear()
        sql.Append("SELECT nmFornecedor")
        sql.Append("    FROM Fornecedor")
        sql.Append(String.Format(" WHERE cdFornecedor = {0}", codigoFornecedor))

        Dim sdr = Find(sql.ToString())

        If sdr.Read() Then
            Return sdr.GetValue(Of String)("nmFornecedor")
        Else
            Return Nothing
        End If

    End Function

End Class
