' Builds the list of invited bidders for the 2017 version of an export file. Open checks the
' requested version and hands the ArquivoTCE_Versao to MontaLista2017, which queries each matching
' process in ListaProcessos. Each bidder row is mapped to a ConvidadoLicitacao2017 and checked
' through the shared parametros.Critica object, and surviving rows are formatted. Rows are
' gathered per process, so a process rejected as a whole adds nothing. A single id counter runs
' across all processes, giving kept items consecutive idRetorno values.
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Torravo.Comum
Imports System.Windows.Forms
Imports JALTENOR.Classes

Public Class ConvidadoLicitacaoDAO
    Inherits AbstractDAO(Of ConvidadoLicitacao2017)
    Sub New()
    End Sub
    ''' <summary>
    ''' Returns the formatted invited bidders of every qualifying process, an empty list when none
    ''' survive, or Nothing after an exception has been shown to the user.
    ''' </summary>
    Private Function MontaLista2017(ByVal parametros As ArquivoTCE_Versao) As List(Of ConvidadoLicitacao2017)
        Try
            Dim Resultado As New List(Of ConvidadoLicitacao2017)
            Dim resultParcial As New List(Of ConvidadoLicitacao2017)
            Dim sql As New StringBuilder

            Dim inPessoaFisicaJuridica As LCLIB.enuTipoPessoa
            Dim nrCGCCGPF As String = String.Empty
            ' Declared outside the loop, so numbering continues across processes: two kept items
            ' in the first process and one in the second get ids 1, 2 and 3.
            Dim contadorId As Long

            For Each item As ProcessoLicitatorioFiltro In parametros.ListaProcessos
                ' Only processes with CodigoTipoProcesso 4 and CodigoTipoModalidade 3 are
                ' exported; all others are skipped without a query or a Critica call.
                If item.CodigoTipoProcesso = 4 And item.CodigoTipoModalidade = 3 Then
                    ' resultParcial holds only the current process's rows so they can be kept or
                    ' dropped together after the process-level check below.
                    resultParcial.Clear()
                    sql.Clear()
                    sql.Append("  SELECT DISTINCT F.nmFornecedor")
                    sql.Append("	                ,F.inPessoaFisicaJuridica")
                    sql.Append("                 ,P.nrProtocolo")
                    sql.Append("	                ,P.dtEntregaRecibo")
                    sql.Append("                 ,F.nrCGCCPF")
                    sql.Append("	                ,F.nrDocumentoEstrangeiro")
                    sql.Append("                 ,P.nrProcesso")
                    sql.Append("	                ,P.dtAnoProcesso")
                    sql.Append("                 ,P.cdTipoProcesso")
                    sql.Append("	                ,PL.cdTipoModalidade")
                    sql.Append("	                ,P.InConvidado")
                    sql.Append("	                ,F.CdFornecedor")
                    sql.Append("   FROM Proponente P ")
                    sql.Append("  INNER JOIN Fornecedor F ")
                    sql.Append("     ON F.cdFornecedor = P.cdFornecedor")
                    sql.Append("  INNER JOIN ProcessoLicitatorio PL")
                    sql.Append("     ON PL.PKID = P.FK_PROCESSO_LICITATORIO")
                    sql.Append(String.Format(" WHERE PL.PKID = {0}", item.PKID))
                    sql.Append(String.Format("   AND PL.cdTipoModalidade = {0}", 3))
                    ' Restricts the query to proponents flagged with inConvidado = -1 in the
                    ' selected process.
                    sql.Append("	   AND P.inConvidado = -1")

                    Dim sdr = Find(sql.ToString())

                    While sdr.Read()
                        inPessoaFisicaJuridica = sdr.GetValue(Of Short)("inPessoaFisicaJuridica")

                        ' Physical and legal persons are identified by nrCGCCPF; any other person
                        ' type uses nrDocumentoEstrangeiro instead.
                        If (inPessoaFisicaJuridica = LCLIB.enuTipoPessoa.FISICA) Or (inPessoaFisicaJuridica = LCLIB.enuTipoPessoa.JURIDICA) Then
                            nrCGCCGPF = sdr.GetValue(Of String)("nrCGCCPF")
                        Else
                            nrCGCCGPF = sdr.GetValue(Of String)("nrDocumentoEstrangeiro")
                        End If

                        Dim _newItem As New ConvidadoLicitacao2017

                        ' Joins process number and year into the notice number, for example
                        ' process 15 of year 2017 gives "15/2017".
                        _newItem.numeroEdital = sdr.GetValue(Of Integer)("nrProcesso") & "/" & sdr.GetValue(Of Short)("dtAnoProcesso")
                        _newItem.tipoPessoa = CShort(inPessoaFisicaJuridica)
                        _newItem.codigoCICConvidado = nrCGCCGPF
                        _newItem.dataRecebimentoConvite = sdr.GetValue(Of DateTime)("dtEntregaRecibo")
                        _newItem.nomeConvidado = sdr.GetValue(Of String)("nmFornecedor")
                        _newItem.cdFornecedor = sdr.GetValue(Of Integer)("CdFornecedor")
                        ' The current process is set on Critica before each check so that
                        ' record-level messages can refer to it.
                        parametros.Critica.Processo = item

                        ' CriticaRegistros returning True means the record failed, so the id
                        ' counter advances only for kept records.
                        If Not parametros.Critica.CriticaRegistros(_newItem) Then
                            contadorId += 1
                            _newItem.idRetorno = contadorId
                            resultParcial.Add(_newItem.RetornaFormatado())
                        End If
                    End While
                    sdr.Close()

                    ' When the process-level check returns True, the whole batch for this process
                    ' is discarded; otherwise every kept row is appended.
                    If parametros.Critica.CriticaRegistroProcesso(resultParcial.Count, item) Then
                    Else
                        Resultado.AddRange(resultParcial)
                    End If
                End If
            Next

            ' The empty-file check runs after all processes; the caller still receives an empty
            ' list, not Nothing.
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
    ''' parameters must be an ArquivoTCE_Versao; any version other than 2017 yields Nothing without
    ''' running a query.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal parameters As Object = Nothing) As List(Of ConvidadoLicitacao2017)
        Dim parametros As ArquivoTCE_Versao
        parametros = DirectCast(parameters, ArquivoTCE_Versao)

        If parametros.Versao = 2017 Then
            Return MontaLista2017(parametros)
        Else
            Return Nothing
        End If

    End Function
End Class
