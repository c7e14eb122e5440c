' Builds the EXEOBRAS CSV. For each work it adds the accepted type 10 records and, from reference
' year 2021 onward, the accepted type 20 records, skipping any record that GerouOcorrencias flags.
' The shared occurrence list is reset at the start, and a lone type 99 record stands in when
' nothing was accepted. The occurrence report and the CSV are written last.
Imports System.Collections.Generic
Imports Torravo.LC.Comum

Public Class clsSrv_Arquivo_EXEOBRAS
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras)

    Public Overrides Sub GerarArquivo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pListaRemessa As List(Of clsObj_Sicom_Modulo_Obras), pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

        Dim mclsObj_Arquivo As New clsObj_Arquivo_EXEOBRAS()

        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        For Each mclsObj_Sicom_Modulo_Obras In pListaRemessa

            Dim mclsMontaArquivo_Detalhamento10 As New clsRep_Arquivo_EXEOBRAS.Detalhamento10()
            Dim mclsObj_Arquivo_EXEOBRAS_Registro_10 As List(Of clsObj_Arquivo_EXEOBRAS.Detalhamento_10) = mclsMontaArquivo_Detalhamento10.GerarDetalhamento(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras)

            For Each mclsDetalhamento10 As clsObj_Arquivo_EXEOBRAS.Detalhamento_10 In mclsObj_Arquivo_EXEOBRAS_Registro_10

                If Not clsPC_BaseArquivo.GerouOcorrencias(mclsDetalhamento10, pOpcoesFiltro) Then
                    mclsObj_Arquivo.glfListaRegistros.Add(mclsDetalhamento10)
                End If
            Next

            ' Type 20 records exist only from 2021 on, so with AnoReferencia 2020 a work
            ' contributes its type 10 records alone.
            If pOpcoesFiltro.AnoReferencia >= 2021 Then

                Dim mclsMontaArquivo_Detalhamento20 As New clsRep_Arquivo_EXEOBRAS.Detalhamento20()
                For Each mclsDetalhamento20 As clsObj_Arquivo_EXEOBRAS.Detalhamento_20 In mclsMontaArquivo_Detalhamento20.GerarDetalhamento(pOpcoesFiltro, mclsObj_Sicom_Modulo_Obras)

                    If Not clsPC_BaseArquivo.GerouOcorrencias(mclsDetalhamento20, pOpcoesFiltro) Then
                        mclsObj_Arquivo.glfListaRegistros.Add(mclsDetalhamento20)
                    End If

                Next
            End If

        Next

        ' Covers both an empty work list and the case where every record of every work was
        ' flagged.
        If mclsObj_Arquivo.glfListaRegistros.Count = 0 Then
            Dim mclsMontaArquivo_Detalhamento99 As New clsRep_Arquivo_EXEOBRAS.Detalhamento99()
            mclsObj_Arquivo.glfListaRegistros.Add(mclsMontaArquivo_Detalhamento99.GerarDetalhamento())
        End If

        mclsObj_Arquivo.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_EXEOBRAS.txt")

        mclsObj_Arquivo.GerarArquivo(pOpcoesFiltro, "EXEOBRAS.csv")

    End Sub

End Class
