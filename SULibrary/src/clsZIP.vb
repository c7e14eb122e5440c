Imports System.IO
Imports System.IO.Compression

''' <summary>How clsZIP opens a zip file: to read it, or to change it (created when missing).</summary>
Public Enum enuModoAberturaZip
    enuLeitura = 0
    enuAlterar = 1
    ZipLeitura = enuLeitura
    ForLeituraZipada = enuLeitura
    ZipGrava = enuAlterar
    ZIP_WRITE = enuAlterar
    enZIP_OUVERTURE_AJOUT = enuAlterar
    ''' <summary>A new file to write (one there is written over).</summary>
    supCreate = 2
End Enum

''' <summary>The framework's zip file: open it, list its entries, extract one into a folder, close.</summary>
Public Class clsZIP
    Private _zip As ZipArchive

    Public Sub Abre(ByVal parArquivo As String, Optional ByVal parModo As enuModoAberturaZip = enuModoAberturaZip.enuLeitura)
        Fecha()
        If parModo = enuModoAberturaZip.supCreate AndAlso IO.File.Exists(parArquivo) Then IO.File.Delete(parArquivo)
        _zip = ZipFile.Open(parArquivo, If(parModo = enuModoAberturaZip.enuLeitura, ZipArchiveMode.Read, ZipArchiveMode.Update))
    End Sub

    ''' <summary>The names of the files in the zip (folders left out).</summary>
    Public Function Lista() As String()
        Return _zip.Entries.Where(Function(e) e.Name <> "").Select(Function(e) e.FullName).ToArray()
    End Function

    ''' <summary>Extracts the entry into the folder (replacing a file of the same name).</summary>
    Public Sub Extrai(ByVal parArquivo As String, ByVal parDestino As String)
        Dim entrada = _zip.GetEntry(CStr(parArquivo))
        If entrada Is Nothing Then Err.Raise(53, "clsZIP", "Arquivo não encontrado no zip: " & CStr(parArquivo))
        Directory.CreateDirectory(parDestino)
        entrada.ExtractToFile(Path.Combine(parDestino, entrada.Name), True)
    End Sub

    ''' <summary>Adds a file to the zip, in parPasta inside it ("" for the top); an entry of the
    ''' same name is replaced when parSubstitui, else it stays and the file is not added.</summary>
    Public Sub Adiciona(ByVal parArquivo As String, ByVal parPasta As String, ByVal parSubstitui As Boolean)
        Dim nome = parArquivo.Substring(parArquivo.LastIndexOfAny({"\"c, "/"c}) + 1)
        If Not String.IsNullOrEmpty(parPasta) Then nome = parPasta.Replace("\"c, "/"c).TrimEnd("/"c) & "/" & nome
        Dim existente = _zip.GetEntry(nome)
        If existente IsNot Nothing Then
            If Not parSubstitui Then Exit Sub
            existente.Delete()
        End If
        _zip.CreateEntryFromFile(parArquivo, nome)
    End Sub

    Public Sub Fecha()
        If _zip IsNot Nothing Then _zip.Dispose()
        _zip = Nothing
    End Sub
End Class
