' Produces the list of invited bidders in two ways. The first asks
' clsFENRETEC_ArquivoConvidadoRepository, keyed by the process's modality and key, and replaces a
' Nothing result with an empty list. The second walks an array of proponents, querying Fornecedor
' once per entry to build each invitee's document, name and person type.
Imports [AS].Comum
Imports VBLibrary
Imports Torravo.LC.Repositorio.EntidadeLib

Imports <xmlns:ns = "clsProcessoLicitatorio.xsd">

Public Class clsFENRETEC_ArquivoConvidadoFactory

    Public Shared Function MontaArquivo(processo As clsProcessoLicitatorio) As clsFENRETEC_ListaArquivoConvidado
        Dim infoArquivoEdital As New clsFENRETEC_InfoArquivoEdital
        infoArquivoEdital.TipoModalidade = processo.cdTipoModalidade
        infoArquivoEdital.IdProcesso = processo.PKID

        Dim objArquivo As clsFENRETEC_ListaArquivoConvidado = New clsFENRETEC_ArquivoConvidadoRepository().Inicializa(infoArquivoEdital).MontaArquivo()
        ' Callers get an empty list instead of Nothing when the repository finds no invitees.
        If IsNothing(objArquivo) Then
            objArquivo = New clsFENRETEC_ListaArquivoConvidado()
        End If

        Return objArquivo
    End Function

    Public Shared Function MontaArquivo(proponentes() As glbProponente) As clsFENRETEC_ListaArquivoConvidado
        Dim arquivos As New clsFENRETEC_ListaArquivoConvidado

        ' The loop starts at 1, so index 0 is never read. With an upper bound of 3, entries 1, 2
        ' and 3 each cost one query.
        For i As Integer = 1 To VB6ArrayMethods.UBound6(proponentes, 1)
            Using rs As New clsQuery
                rs.Append("  SELECT DISTINCT F.nmFornecedor")
                rs.Append(vbTab & "                ,F.inPessoaFisicaJuridica")
                rs.Append(vbTab & "                ,F.cdFornecedor")
                rs.Append("                  ,F.nrCGCCPF")
                rs.Append("                  ,F.nrDocumentoEstrangeiro")
                rs.Append("  FROM Fornecedor F ")
                rs.Append(" WHERE cdFornecedor = " & proponentes(i).cdFornecedor)

                rs.Open()

                With rs
                    Dim arquivo As New clsFENRETEC_ArquivoConvidado

                    arquivo.codigoCICConvidado = clsFENRETEC_ArquivoService.FormataDocumento(rs.Field("inPessoaFisicaJuridica").AsShort, rs.Field("nrCGCCPF").AsLong, rs.Field("nrDocumentoEstrangeiro").AsString)
                    ' CDate raises an exception when the receipt date can't be converted, which
                    ' ends the whole build.
                    arquivo.dataEnvioConvite = CDate(proponentes(i).dtEntregaRecibo)
                    arquivo.nomeConvidado = rs.Field("nmFornecedor").AsString
                    arquivo.tipoPessoa = rs.Field("inPessoaFisicaJuridica").AsByte
                    ' The raw name is assigned first because the conversion is given the object
                    ' and the property name, not the value.
                    arquivo.nomeConvidado = clsFENRETEC_ArquivoService.ConverteValorProperty(arquivo, "nomeConvidado")
                    arquivos.Add(arquivo)
                End With
            End Using
        Next

        Return arquivos
    End Function

End Class
