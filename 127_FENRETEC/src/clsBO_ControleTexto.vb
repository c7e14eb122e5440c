' Shared helpers for choosing, locating and reading text files. getCaminhoArquivo takes a path
' from a Windows Forms open dialog, and ArquivoExiste resolves a path that may sit on a mapped
' drive or in the INI folder. The other functions return a file's name, size, raw bytes, or its
' text encoded as Base64. No state is kept between calls.
Imports System.IO
Imports System.Windows.Forms
Imports System.Text

Public Class clsBO_ControleTexto
    ''' <summary>
    ''' When the file is missing, this shows a message box and returns an empty string. Otherwise
    ''' every line is rejoined with vbNewLine, so line endings become CR LF and a trailing newline
    ''' is always added; the text is then UTF-8 encoded and returned as Base64.
    ''' </summary>
    Public Shared Function getConteudoArquivo(ByVal caminho As String) As String
        Dim sr As StreamReader
        Dim linha As String
        Dim utf8 As New UTF8Encoding()
        getConteudoArquivo = ""

        If File.Exists(caminho) Then
            sr = New StreamReader(caminho)
            Dim conteudo As String = ""
            ' Lê a linha do arquivo texto 
            linha = sr.ReadLine()
            ' Enquanto  linha for diferente de nada continua lendo o arquivo
            Do While linha IsNot Nothing
                conteudo &= linha & vbNewLine
                ' Chama a próxima linha do arquivo texto
                linha = sr.ReadLine()
            Loop
            getConteudoArquivo = Convert.ToBase64String(utf8.GetBytes(conteudo))

            sr.Close()
        Else
            MessageBox.Show("Arquivo não existe")
        End If
    End Function

    Public Shared Function getConteudoArquivoEmBytes(ByVal caminho As String) As Byte()
        Return File.ReadAllBytes(caminho)
    End Function

    Public Shared Function getCaminhoArquivo() As String
        Dim ofd As OpenFileDialog = New OpenFileDialog()

        ofd.Title = "Abrir como"
        ofd.FileName = "Nome Arquivo"
        ofd.Filter = "Arquivos Textos (*.txt)|*.txt"
        ' The dialog result is not checked, so after a cancel the returned value is the preset
        ' FileName text.
        ofd.ShowDialog()
        getCaminhoArquivo = ofd.FileName
    End Function

    ''' <summary>
    ''' Tries the path as given, then its UNC form when Utils.IsMappedDrive reports a mapped drive,
    ''' then the bare file name under clsBO_ParametrosSistema.IniPath. The first location found is
    ''' written back through ByRef caminho. Null or whitespace input returns False.
    ''' </summary>
    Public Shared Function ArquivoExiste(ByRef caminho As String) As Boolean
        Dim result = False

        If Not String.IsNullOrWhiteSpace(caminho) Then
            If System.IO.File.Exists(caminho) Then
                Return True
            End If

            If Utils.IsMappedDrive(caminho) Then
                Dim caminhoUNC = Utils.GetUNCPath(caminho)
                If System.IO.File.Exists(caminhoUNC) Then
                    caminho = caminhoUNC
                    Return True
                End If
            End If

            If Not String.IsNullOrWhiteSpace(clsBO_ParametrosSistema.IniPath) Then
                Dim nmArqIni = Path.Combine(clsBO_ParametrosSistema.IniPath, Path.GetFileName(caminho))
                If Utils.IsMappedDrive(nmArqIni) Then
                    nmArqIni = Utils.GetUNCPath(nmArqIni)
                End If
                If System.IO.File.Exists(nmArqIni) Then
                    caminho = nmArqIni
                    Return True
                End If
            End If
        End If

        Return result
    End Function

    Public Shared Function ObterNomeArquivo(caminho As String) As String
        Return Path.GetFileName(caminho)
    End Function

    Public Shared Function ObterTamanhoArquivo(caminho) As ULong
        Dim tamanho As ULong = 0UL
        ' ArquivoExiste may rewrite caminho to the location it found, and FileInfo is built from
        ' caminho after that call. If no location is found, the size returned is 0.
        If ArquivoExiste(caminho) Then
            Dim info As New System.IO.FileInfo(caminho)
            tamanho = CULng(info.Length)
        End If
        Return tamanho
    End Function
    
End Class
