' Builds the PESSOA CSV in two phases. First, inside one transaction, it stores any person from
' the member query who is not yet registered. It then reads type 10 person records with no single
' work passed in, and keeps those that GerouOcorrencias does not flag. When the builder returns
' nothing, a type 99 record is written instead.
Imports SULibrary
Imports Torravo.LC.Comum


Public Class clsSrv_Arquivo_PESSOA
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras)

    Public Overrides Sub GerarArquivo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pListaRemessa As List(Of clsObj_Sicom_Modulo_Obras), pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

        _gravaPessoa(pOpcoesFiltro)

        Dim mclsObj_Arquivo_PESSOA_Registro_10 As New clsObj_Arquivo_PESSOA()

        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        Dim mclsRep_Arquivo_PESSOA10 As New clsRep_Arquivo_PESSOA.Detalhamento10()

        Dim mclsObj_Arquivo_PESSOA_Detalhamento10 = mclsRep_Arquivo_PESSOA10.GerarDetalhamento(pOpcoesFiltro, Nothing)

        ' The type 99 fallback depends on the builder's count, not on what was accepted. If every
        ' returned record is flagged, the file ends up with no records at all.
        If mclsObj_Arquivo_PESSOA_Detalhamento10.Count > 0 Then

            For Each mclsPESSOA10_Obras As clsObj_Arquivo_PESSOA.Detalhamento_10 In mclsObj_Arquivo_PESSOA_Detalhamento10
                If Not clsPC_BaseArquivo.GerouOcorrencias(mclsPESSOA10_Obras, pOpcoesFiltro) Then
                    mclsObj_Arquivo_PESSOA_Registro_10.glfListaRegistros.Add(mclsPESSOA10_Obras)
                End If
            Next
        Else
            Dim mclsMontaArquivo_Detalhamento99 As New clsRep_Arquivo_PESSOA.Detalhamento99()
            mclsObj_Arquivo_PESSOA_Registro_10.glfListaRegistros.Add(mclsMontaArquivo_Detalhamento99.GerarDetalhamento())
        End If

        mclsObj_Arquivo_PESSOA_Registro_10.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_PESSOA.txt")
        mclsObj_Arquivo_PESSOA_Registro_10.GerarArquivo(pOpcoesFiltro, "PESSOA.csv")

    End Sub

    Private Sub _gravaPessoa(opcoesFiltro As clsObj_Sicom_Opcoes_Filtro)

        supBeginTrans()
        Call clsSrv_Sicom_Pessoa.Grava(Nothing, opcoesFiltro)
        supCommitTrans()

    End Sub

End Class
