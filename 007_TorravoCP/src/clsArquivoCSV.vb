' Writes semicolon-separated text lines to a .csv file and is exposed to COM under its ProgId.
' Inicializar must run first: it stores the path that every later write uses and leaves an empty
' file at that path. Each added line, whether built from a container row or passed as a ready
' string, reopens the file in append mode, writes one line and closes it again.
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary

<ProgId("CPRel.clsArquivoCSV"), _
VB6Object("CPRel.clsArquivoCSV")> _
Public Class clsArquivoCSV

#Region " declarações "

    Private glfCaminhoArquivoComNome As String = ""

#End Region

    Public Function Inicializar(ByVal parCaminhoArquivo As String, ByVal parNomeArquivo As String, ByRef parMensagemErro As String) As Boolean

        Try

            ' Abre arquivo em disco
            glfCaminhoArquivoComNome = parCaminhoArquivo & "/" & parNomeArquivo & ".csv"
            ' Output mode creates or truncates the file, and closing it at once leaves it empty
            ' for the appends. This uses the fixed file number 1, unlike the free number taken in
            ' IncrementaArquivo.
            VB6FileMethods.FileOpen6(1, glfCaminhoArquivoComNome, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            VB6FileMethods.FileClose6(1)
            Inicializar = True
        Catch abre As Exception
            parMensagemErro = "Não foi possível abrir o arquivo " & glfCaminhoArquivoComNome
            Return False

        End Try

    End Function

    Public Sub AdicionarLinhasDoContainerNoArquivo(ByVal parContainer As clsContainer)

        ' Starts from the first row whatever the current position, and leaves the container at
        ' EOF.
        parContainer.MoveFirst()

        Do While parContainer.EOF = False
            Call IncrementaArquivo(funRetornaCamposComPontoEVirgula(parContainer))
            parContainer.MoveNext()
        Loop

    End Sub

    Public Sub AdicionarLinhaNoArquivo(ByVal parConteudo As String)
        Call IncrementaArquivo(parConteudo)

    End Sub

    Private Function funRetornaCamposComPontoEVirgula(ByVal parContainer As clsContainer) As String
        Dim varCampos As String = ""

        ' Fields are read 1-based up to FieldCount and joined as they are, without quoting.
        For i As Short = 1 To parContainer.FieldCount()
            If varCampos = "" Then
                varCampos = parContainer.Field(i).AsString
            Else
                varCampos = varCampos & ";" & parContainer.Field(i).AsString
            End If
        Next

        Return varCampos

    End Function

    Private Sub IncrementaArquivo(ByVal parConteudo As String)

        Dim vrArquivo As String = glfCaminhoArquivoComNome

        Dim filenum As Short = VB6FileMethods.FreeFile6(0) ' Obtém o próximo arquivo disponível.
        ' Errors from opening or writing are not caught here and reach the caller.
        VB6FileMethods.FileOpen6(filenum, vrArquivo, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        ' Escreve no arquivo.
        VB6FileMethods.FilePrintLine6(filenum, parConteudo)

        ' Fecha o arquivo.
        VB6FileMethods.FileClose6(filenum)
    End Sub

End Class
