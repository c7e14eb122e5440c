' Builds the CADOBRAS CSV for a list of works. For each work it asks the repository builders for
' record types 10, 20, 21 and 30, keeps only those that GerouOcorrencias does not flag, and
' appends them to one file object in that order. Type 21 records hang off each accepted type 20
' record, and each accepted type 30 record also triggers an attachment. The shared occurrence list
' is reset first, and the occurrence report and the CSV are written last.
Imports [AS].Comum
Imports Torravo.LC.Comum


Public Class clsSrv_Arquivo_CADOBRAS
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras)

    Public Overrides Sub GerarArquivo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pListaRemessa As List(Of clsObj_Sicom_Modulo_Obras), pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

        Dim mclsObj_Arquivo As New clsObj_Arquivo_CADOBRAS()

        ' Replaces the shared occurrence list, so nothing gathered while generating earlier files
        ' is carried into this file's occurrence output.
        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        For Each mclsObj_Sicom_Modulo_Obras In pListaRemessa

            Dim mclsMontaArquivo_Detalhamento10 As New clsRep_Arquivo_CADOBRAS.Detalhamento10()
            Dim mclsObj_Arquivo_CADOBRAS_Registro_10 As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento10) = mclsMontaArquivo_Detalhamento10.GerarDetalhamento(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras)

            ' A record that GerouOcorrencias flags is left out of the file instead of stopping
            ' generation.
            For Each mclsDetalhamento10 As clsObj_Arquivo_CADOBRAS.Detalhamento10 In mclsObj_Arquivo_CADOBRAS_Registro_10

                If Not clsPC_BaseArquivo.GerouOcorrencias(mclsDetalhamento10, pOpcoesFiltro) Then
                    mclsObj_Arquivo.glfListaRegistros.Add(mclsDetalhamento10)
                End If
            Next

            Dim mclsMontaArquivo_Detalhamento20 As New clsRep_Arquivo_CADOBRAS.Detalhamento20()
            Dim mclsObj_Arquivo_CADOBRAS_Registro_20 As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento20) = mclsMontaArquivo_Detalhamento20.GerarDetalhamento(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras)

            For Each mclsDetalhamento20 As clsObj_Arquivo_CADOBRAS.Detalhamento20 In mclsObj_Arquivo_CADOBRAS_Registro_20

                If Not clsPC_BaseArquivo.GerouOcorrencias(mclsDetalhamento20, pOpcoesFiltro) Then
                    mclsObj_Arquivo.glfListaRegistros.Add(mclsDetalhamento20)

                    ' Type 21 records are fetched only for a type 20 record that was accepted,
                    ' keyed by its idSituacaoExecucaoObra, so a rejected type 20 record takes its
                    ' type 21 records with it.
                    Dim mclsMontaArquivo_Detalhamento21 As New clsRep_Arquivo_CADOBRAS.Detalhamento21()
                    Dim mclsObj_Arquivo_CADOBRAS_Registro_21 As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento21) = mclsMontaArquivo_Detalhamento21.GerarDetalhamento(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras, mclsDetalhamento20.idSituacaoExecucaoObra)

                    For Each mclsDetalhamento21 As clsObj_Arquivo_CADOBRAS.Detalhamento21 In mclsObj_Arquivo_CADOBRAS_Registro_21

                        If Not clsPC_BaseArquivo.GerouOcorrencias(mclsDetalhamento21, pOpcoesFiltro) Then
                            mclsObj_Arquivo.glfListaRegistros.Add(mclsDetalhamento21)
                        End If
                    Next

                End If
            Next

            Dim mclsMontaArquivo_Detalhamento30 As New clsRep_Arquivo_CADOBRAS.Detalhamento30()
            Dim mclsObj_Arquivo_CADOBRAS_Registro_30 As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento30) = mclsMontaArquivo_Detalhamento30.GerarDetalhamento(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras)

            For Each mclsDetalhamento30 As clsObj_Arquivo_CADOBRAS.Detalhamento30 In mclsObj_Arquivo_CADOBRAS_Registro_30

                If Not clsPC_BaseArquivo.GerouOcorrencias(mclsDetalhamento30, pOpcoesFiltro) Then
                    mclsObj_Arquivo.glfListaRegistros.Add(mclsDetalhamento30)

                    ' The attachment is built per accepted type 30 record from its codOrgao,
                    ' numMedicao and tipoMedicao, so a flagged type 30 record produces no
                    ' attachment.
                    Dim mclsMontaAnexo_Obra As New clsRep_Anexo_Obra()
                    mclsMontaAnexo_Obra.GerarAnexo(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras, mclsDetalhamento30.codOrgao, mclsDetalhamento30.numMedicao, mclsDetalhamento30.tipoMedicao)
                End If
            Next

        Next

        ' Checked once, after all works. With an empty work list, or with every record rejected,
        ' the file still gets a single type 99 record instead of being empty.
        If mclsObj_Arquivo.glfListaRegistros.Count = 0 Then
            Dim mclsMontaArquivo_Detalhamento99 As New clsRep_Arquivo_CADOBRAS.Detalhamento99()
            mclsObj_Arquivo.glfListaRegistros.Add(mclsMontaArquivo_Detalhamento99.GerarDetalhamento())
        End If

        ' The occurrence report goes to DiretorioPastaPadrao and is written before the CSV.
        mclsObj_Arquivo.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_CADOBRAS.txt")

        mclsObj_Arquivo.GerarArquivo(pOpcoesFiltro, "CADOBRAS.csv")

    End Sub

End Class
