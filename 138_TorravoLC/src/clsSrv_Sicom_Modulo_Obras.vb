' Drives generation of the works module. It logs the request, clears the attachment folder, resets
' the shared warning and error flags, then creates and runs each file generator in the order that
' _retornaListaArquivos gives. The flags, set during generation, decide the outcome: errors stop
' before anything is zipped, warnings still zip, and a clean run reports success.
' pGerouOcorrencias tells the caller which case occurred.
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports Newtonsoft.Json
Imports SULibrary

Public Class clsSrv_Sicom_Modulo_Obras

    Public Property ListaModuloObras As List(Of clsObj_Sicom_Modulo_Obras)
        Get
            Return glfListaModuloObras
        End Get
        Set(value As List(Of clsObj_Sicom_Modulo_Obras))
            glfListaModuloObras = value
        End Set
    End Property

    Private glfListaModuloObras As List(Of clsObj_Sicom_Modulo_Obras)
    Private glfNomeTabelaTemporaria As String

#Region "Métodos Simples"

    Public Sub Gerar(pMenu As Object, pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pListaModuloObras As List(Of clsObj_Sicom_Modulo_Obras), ByRef pGerouOcorrencias As Boolean)

        clsSQL.LogAtualizacao(pMenu, "INC -  ANO_REFERENCIA: " & pOpcoesFiltro.AnoReferencia & "; MES_REFERENCIA: " & pOpcoesFiltro.MesReferencia & "; CODIGO_UNIDADE_GESTORA: " & pOpcoesFiltro.CodigoUnidadeGestora & ";")

        Dim mlstTipoDocumentoAnexoTce As New List(Of clsObj_Tipo_Documento_Anexo_Tce)
        mlstTipoDocumentoAnexoTce = clsRep_Tipo_Documento_Anexo_Tce.RetornaListaTipoDocumentoAnexoTce(pOpcoesFiltro.CodigoPais, pOpcoesFiltro.CodigoUf)

        'Exclui os arquivos de anexo
        _excluirAnexos(pOpcoesFiltro)

        ' Cleared before the loop so the checks after it reflect only this run.
        clsPC_BaseArquivo.glfGerouOcorrenciasAviso = False
        clsPC_BaseArquivo.glfGerouOcorrenciasErro = False

        glfListaModuloObras = pListaModuloObras.ToList

        For Each mstrNomeArquivo As String In _retornaListaArquivos()

            ' Each name resolves by reflection to its generator class, so IDE_Obras runs first and
            ' CADOBRAS, which also produces the attachments, runs last.
            Dim mclsObjSrvArquivo As clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras) = InstanciaClasse(mstrNomeArquivo)

            mclsObjSrvArquivo.GerarArquivo(pOpcoesFiltro, pListaModuloObras, Nothing)

        Next

        ' Errors are checked before zipping, so with any error neither the data folder nor the
        ' attachment folder is compressed.
        If clsPC_BaseArquivo.glfGerouOcorrenciasErro Then
            pGerouOcorrencias = True
            supSMsgBox("Foram identificadas inconsistências durante a geração dos arquivos." & vbCrLf & vbCrLf & "Antes de realizar a transmissão dos arquivos ao TCE, é necessário corrigir todas as ocorrências que foram geradas no diretório: " & vbCrLf & vbCrLf & pOpcoesFiltro.DiretorioPastaPadrao, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        modXLIB.compactarPastaFormatoZip(pOpcoesFiltro.DiretorioArquivos, pOpcoesFiltro.DiretorioArquivos)

        modXLIB.compactarPastaFormatoZip(pOpcoesFiltro.DiretorioAnexos, pOpcoesFiltro.DiretorioAnexos)

        ' Warnings are checked only after zipping, so the archives are still produced and the user
        ' is only told to review the occurrences.
        If clsPC_BaseArquivo.glfGerouOcorrenciasAviso Then
            pGerouOcorrencias = True
            supSMsgBox("Foram geradas ocorrências de aviso durante a geração dos arquivos." & vbCrLf & vbCrLf & "Antes de realizar a transmissão dos arquivos ao TCE, verifique as ocorrências que foram geradas no diretório: " & vbCrLf & vbCrLf & pOpcoesFiltro.DiretorioPastaPadrao, MsgBoxStyle.Information)
            Exit Sub
        End If

        pGerouOcorrencias = False
        supSMsgBox("Geração finalizada com sucesso." & vbCrLf & vbCrLf & "Os arquivos foram gerados no diretório:" & vbCrLf & pOpcoesFiltro.DiretorioPastaPadrao, MsgBoxStyle.Information)

    End Sub
#End Region

#Region "Métodos Especializados"

    ''' <summary>
    ''' The order of these names is the order in which the files are generated. Each name must match
    ''' a class named clsSrv_Arquivo_&lt;name&gt; in Torravo.LC.
    ''' </summary>
    Private Function _retornaListaArquivos() As IEnumerable(Of String)

        Return New String() {
                        "IDE_Obras",
                        "PESSOA",
                        "LICOBRAS",
                        "EXEOBRAS",
                        "CADOBRAS"
                        }
    End Function

    Private Function InstanciaClasse(nomeArquivo As String) As clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras)

        Try

            ' Type.GetType receives a namespace-qualified name such as
            ' "Torravo.LC.clsSrv_Arquivo_EXEOBRAS". An unknown name yields Nothing, which makes
            ' CreateInstance fail, and any such failure is rethrown as one exception naming the
            ' file.
            Return Activator.CreateInstance(Type.GetType("Torravo.LC.clsSrv_Arquivo_" & nomeArquivo))

        Catch ex As Exception

            Throw New Exception(String.Format("Não foi possível criar a classe {0}", nomeArquivo))

        End Try

    End Function

    ''' <summary>
    ''' Deletes only the files directly inside DiretorioAnexos; subfolders stay, and a missing
    ''' folder leaves nothing to delete.
    ''' </summary>
    Private Sub _excluirAnexos(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro)

        If IO.Directory.Exists(pOpcoesFiltro.DiretorioAnexos) Then

            Dim mlstArquivos As String() = IO.Directory.GetFiles(pOpcoesFiltro.DiretorioAnexos)
            For Each mstrArquivo As String In mlstArquivos

                If (IO.File.Exists(mstrArquivo)) Then
                    clsPC_BaseArquivo.ExcluiArquivo(mstrArquivo)
                End If

            Next

        End If

    End Sub

#End Region

End Class
