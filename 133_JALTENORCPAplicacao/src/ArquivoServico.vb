' Reads an attached-file record by id through a database helper, unzips the archive that helper
' yields into the Windows temp directory and returns the bytes of the first listed entry.
' ExtrairArquivo drives the flow: it builds the query, gets the archive path, calls
' DescompactarArquivo and then removes the archive.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP

Public Class ArquivoServico
    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" _
     (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As Integer, ByRef lpDirectory As Integer, ByVal nShowCmd As Integer) As Integer
    Private Declare Ansi Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Int32, ByVal lpBuffer As String) As Int32

    ''' <summary>
    ''' Deletion is gated by IsNothing6 on the extracted bytes, and DescompactarArquivo yields
    ''' Nothing when its handler returns, so after a failed read the archive stays on disk.
    ''' </summary>
    Public Function ExtrairArquivo(ByVal parId As Integer, ByVal parNomeArquivo As String) As Byte()
        Dim vArquivoCompactado As String = String.Empty

        vArquivoCompactado = funArquivoBancoDadosLer(RetornaSqlArquivoAnexado(parId), "ARQUIVO", parNomeArquivo, glbDataBasePAODBC)
        Dim vDadosArquivo As Byte() = DescompactarArquivo(vArquivoCompactado)

        If Not IsNothing6(vDadosArquivo) Then subExcluiArquivoTemporario(vArquivoCompactado)

        Return vDadosArquivo
    End Function

    Private Function DescompactarArquivo(ByVal parArquivoCompactado As String) As Byte()
        Dim vVetorArquivos() As String = Nothing

        Try
            Dim vZip As New clsZIP

            'Descompacta o arquivo para extrair o documento em pdf
            vZip.Abre(parArquivoCompactado, enuModoAberturaZip.Ler)
            ' The entry list is read before extraction so the first name can be joined to the temp
            ' path afterward; GetTempPath returns a path ending in a backslash, so plain
            ' concatenation gives the extracted file's full path.
            vVetorArquivos = vZip.Lista
            vZip.ExtraiTudo(ObterDiretorioTemporario)
            vZip.Fecha()

            'Obtem os dados do arquivo extraido
            DescompactarArquivo = System.IO.File.ReadAllBytes(ObterDiretorioTemporario() & vVetorArquivos(0))
        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            DescompactarArquivo = Nothing
        End Try

        Return DescompactarArquivo

    End Function
    Private Function ObterDiretorioTemporario() As String
        Dim vRetorno As Integer
        ' A 250-space buffer receives the path, GetTempPath returns how many characters it wrote,
        ' and Left trims the padding to that count, giving an empty string if the call returns
        ' zero.
        ObterDiretorioTemporario = Space(250)
        vRetorno = GetTempPath(Len6(ObterDiretorioTemporario), ObterDiretorioTemporario)
        ObterDiretorioTemporario = Left(ObterDiretorioTemporario, vRetorno)
    End Function
    Private Sub subExcluiArquivoTemporario(ByVal parArquivoCompactado As String)

        Try
            ' Errors are swallowed, so a missing or locked file does not reach the caller.
            Kill(parArquivoCompactado)
        Catch
        End Try

    End Sub
    Private Function RetornaSqlArquivoAnexado(ByVal parId As Integer) As String
        Return String.Format("Select * FROM ARQUIVO_ANEXADO WHERE ID = {0}", parId)
    End Function
End Class
