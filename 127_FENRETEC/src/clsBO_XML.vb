''' <summary>
''' Reads five fixed-width text files, one class per file, each found at
''' clsBO_ParametrosSistema.enderecoArquivoXML followed by a fixed file name. Each class keeps a
''' StreamReader between calls, so the caller must call OpenFile, then alternate IsEOF and GetLine
''' until the end, then CloseFile. GetLine reads one line and passes it through
''' clsHelper_String.RemoveAcentos. It rejects the line unless its length equals the record width,
''' then cuts it at fixed positions into string properties, replacing the previous record's values.
''' Every failure is raised with Err.Raise using vbObjectError and a source tag naming the class and
''' method.
''' </summary>
Public Class clsBO_AlienacaoBem

    ''' <summary>
    ''' Width the whole line must have after RemoveAcentos. The six fields read in GetLine span
    ''' 4+4+4+255+16+16 = 299 characters, so changing any field width means changing this number
    ''' too.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 299

    Private Const defaultFileName As String = "AlienacaoBem"

    ''' <summary>
    ''' The leading backslash lets this be appended straight to the folder path in FileName, so a
    ''' folder X gives X\AlienacaoBem.txt.
    ''' </summary>
    Private ReadOnly fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    ''' <summary>
    ''' Source tags passed to Err.Raise, so a raised error shows which class and method it came
    ''' from.
    ''' </summary>
    Private ReadOnly fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private ReadOnly fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    ''' <summary>
    ''' Fields of the current record, kept as raw text with their padding. Each successful GetLine
    ''' overwrites them, and they stay Nothing until the first one.
    ''' </summary>
    Public Property AnoLDO As String
    Public Property AnoAlienacao As String
    Public Property NumeroSequencial As String
    Public Property DescricaoAtivoAlienado As String
    Public Property ValorAlienacao As String
    Public Property NumeroLaudoAlienacao As String

    ''' <summary>
    ''' Set by OpenFile and cleared by CloseFile. IsEOF, GetLine and CloseFile test it before using
    ''' locStreamReader, which is Nothing until OpenFile runs.
    ''' </summary>
    Public Property IsFileOpen As Boolean = False

    Public ReadOnly Property FileName As String
        Get
            ' Rebuilt on every access, so a change to enderecoArquivoXML between calls changes
            ' which file the other methods point at.
            Return clsBO_ParametrosSistema.enderecoArquivoXML + fileNameWithExtension
        End Get
    End Property

    ''' <summary>
    ''' Reader shared by OpenFile, IsEOF, GetLine and CloseFile. It holds the read position from one
    ''' GetLine call to the next.
    ''' </summary>
    Private locStreamReader As System.IO.StreamReader

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(Me.FileName)
    End Function

    Public Sub OpenFile()
        ' Checked first, so a missing file raises a message that names the full path.
        If Not IsFileExists() Then
            Err.Raise(vbObjectError,
                      fileNameOpenFile,
                      String.Format("O arquivo {0} não foi localizado!", Me.FileName),
                      "")
        End If

        ' ISO-8859-1 turns each byte into exactly one character, so accented bytes reach
        ' RemoveAcentos intact and character positions match the byte layout of the file.
        locStreamReader = New System.IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Me.IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        ' Closing without a prior OpenFile raises this error before the reader is touched.
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameOpenClose,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        ' Releases the file. After this, IsEOF and GetLine raise until OpenFile is called again.
        locStreamReader.Close()

        Me.IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameIsEOF,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        ' True right after opening an empty file, so a loop that tests IsEOF before each GetLine
        ' reads nothing from it.
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim clsBO_Helper_String As New clsHelper_String()
        Dim strLine As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        ' Because of this guard, ReadLine below is never called at the end of the stream, so Len
        ' and Mid always receive a line.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", Me.FileName),
                      "")
        End If

        ' ReadLine drops the line terminator, so only data characters are counted. The length test
        ' and the positions below apply to the text RemoveAcentos returns, not to the raw line.
        strLine = clsBO_Helper_String.RemoveAcentos(locStreamReader.ReadLine())

        ' Any line that is not exactly 299 characters is rejected, including a blank line in the
        ' middle or an extra empty line at the end. When this raises, the properties keep the
        ' previous record's values.
        If Len(strLine) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Estrutura do arquivo inválida para envio! {0}!",
                                    Me.FileName),
                      "")
        End If

        ' Mid is 1-based: year fields at 1–4 and 5–8, sequence 9–12, description 13–267, value
        ' 268–283, and report number 284–299, which is the last character of the line.
        Me.AnoLDO = Mid(strLine, 1, 4)
        Me.AnoAlienacao = Mid(strLine, 5, 4)
        Me.NumeroSequencial = Mid(strLine, 9, 4)
        Me.DescricaoAtivoAlienado = Mid(strLine, 13, 255)
        Me.ValorAlienacao = Mid(strLine, 268, 16)
        Me.NumeroLaudoAlienacao = Mid(strLine, 284, 16)
    End Sub

End Class

Public Class clsBO_MetaFiscal

    ''' <summary>
    ''' 58 = 4 (AnoLDO) + 2 (type) + 4 (year) + three 16-character value fields.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 58

    Private Const defaultFileName As String = "MetaFiscal"

    Private ReadOnly fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private ReadOnly fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private ReadOnly fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Public Property AnoLDO As String
    Public Property TipoMetaFiscal As String
    Public Property AnoMetaFiscal As String
    Public Property ValorMetaPrevista As String
    Public Property ValorConstanteMetaPrevista As String
    Public Property ValorRealizadaAnosAnteriores As String

    Public Property IsFileOpen As Boolean = False

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML + fileNameWithExtension
        End Get
    End Property

    Private locStreamReader As System.IO.StreamReader

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(Me.FileName)
    End Function

    Public Sub OpenFile()
        ' Same existence check as the other readers, raised with this class's OpenFile tag.
        If Not IsFileExists() Then
            Err.Raise(vbObjectError,
                      fileNameOpenFile,
                      String.Format("O arquivo {0} não foi localizado!", Me.FileName),
                      "")
        End If

        ' Same single-byte encoding as the other readers, so positions in GetLine line up with the
        ' file's bytes.
        locStreamReader = New System.IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Me.IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameOpenClose,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        locStreamReader.Close()

        Me.IsFileOpen = False
    End Sub

    ''' <summary>
    ''' Raises if the file is not open, so callers must not test for the end before OpenFile.
    ''' </summary>
    Public Function IsEOF() As Boolean
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameIsEOF,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim clsBO_Helper_String As New clsHelper_String()
        Dim strLine As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        ' At the end of the stream GetLine raises instead of returning. Callers must test IsEOF
        ' before each call.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", Me.FileName),
                      "")
        End If

        strLine = clsBO_Helper_String.RemoveAcentos(locStreamReader.ReadLine())

        ' A 57- or 59-character line is rejected, so value fields must be padded to their full 16
        ' characters.
        If Len(strLine) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Estrutura do arquivo inválida para envio! {0}!",
                                    Me.FileName),
                      "")
        End If

        ' Positions 1–4, 5–6 and 7–10, then three adjacent 16-character values at 11–26, 27–42 and
        ' 43–58. The last one ends exactly at the record width.
        Me.AnoLDO = Mid(strLine, 1, 4)
        Me.TipoMetaFiscal = Mid(strLine, 5, 2)
        Me.AnoMetaFiscal = Mid(strLine, 7, 4)
        Me.ValorMetaPrevista = Mid(strLine, 11, 16)
        Me.ValorConstanteMetaPrevista = Mid(strLine, 27, 16)
        Me.ValorRealizadaAnosAnteriores = Mid(strLine, 43, 16)
    End Sub

End Class

Public Class clsBO_MetaPrioridade

    ''' <summary>
    ''' 128 = 4 + 2 + 6 + 100 + 16.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 128

    Private Const defaultFileName As String = "MetaPrioridade"

    Private ReadOnly fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private ReadOnly fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private ReadOnly fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Public Property AnoLDO As String
    Public Property TipoAcao As String
    Public Property CodigoAcao As String
    Public Property DescricaoUnidadeMedida As String
    Public Property QuantidadeUnidadePrevista As String

    Public Property IsFileOpen As Boolean = False

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML + fileNameWithExtension
        End Get
    End Property

    Private locStreamReader As System.IO.StreamReader

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(Me.FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError,
                      fileNameOpenFile,
                      String.Format("O arquivo {0} não foi localizado!", Me.FileName),
                      "")
        End If

        ' Opening again replaces locStreamReader with a new reader positioned at the first line.
        locStreamReader = New System.IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Me.IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameOpenClose,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        locStreamReader.Close()

        Me.IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameIsEOF,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim clsBO_Helper_String As New clsHelper_String()
        Dim strLine As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        ' Blocks a read past the last line, which would otherwise leave nothing for the length
        ' test.
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", Me.FileName),
                      "")
        End If

        strLine = clsBO_Helper_String.RemoveAcentos(locStreamReader.ReadLine())

        ' Rejects any line whose cleaned length differs from 128, such as one where the
        ' 100-character description was not padded.
        If Len(strLine) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Estrutura do arquivo inválida para envio! {0}!",
                                    Me.FileName),
                      "")
        End If

        ' The first three fields use the same positions as clsBO_AcaoLDO: 1–4, 5–6 and 7–12.
        Me.AnoLDO = Mid(strLine, 1, 4)
        Me.TipoAcao = Mid(strLine, 5, 2)
        Me.CodigoAcao = Mid(strLine, 7, 6)
        ' The description fills 13–112 and the quantity takes the final 16 characters, 113–128.
        ' Both keep their padding.
        Me.DescricaoUnidadeMedida = Mid(strLine, 13, 100)
        Me.QuantidadeUnidadePrevista = Mid(strLine, 113, 16)
    End Sub

End Class

Public Class clsBO_AcaoLDO

    ''' <summary>
    ''' Shortest record here: 4 + 2 + 6 = 12 characters, with no free-text field.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 12

    Private Const defaultFileName As String = "AcaoLdo"

    Private ReadOnly fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private ReadOnly fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private ReadOnly fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Public Property AnoLDO As String
    Public Property TipoAcao As String
    Public Property CodigoAcao As String

    Public Property IsFileOpen As Boolean = False

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML + fileNameWithExtension
        End Get
    End Property

    Private locStreamReader As System.IO.StreamReader

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(Me.FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError,
                      fileNameOpenFile,
                      String.Format("O arquivo {0} não foi localizado!", Me.FileName),
                      "")
        End If

        ' Encoding matches the other readers, which matters little here because these short fields
        ' are only positional.
        locStreamReader = New System.IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Me.IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameOpenClose,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        locStreamReader.Close()

        Me.IsFileOpen = False
    End Sub

    ''' <summary>
    ''' Same open-state rule as the other readers, with this class's IsEOF tag.
    ''' </summary>
    Public Function IsEOF() As Boolean
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameIsEOF,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim clsBO_Helper_String As New clsHelper_String()
        Dim strLine As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", Me.FileName),
                      "")
        End If

        strLine = clsBO_Helper_String.RemoveAcentos(locStreamReader.ReadLine())

        ' A 13-character line, for example one with a trailing space, is rejected, so nothing may
        ' follow the last field.
        If Len(strLine) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Estrutura do arquivo inválida para envio! {0}!",
                                    Me.FileName),
                      "")
        End If

        ' Whole line split three ways: 1–4, 5–6 and 7–12.
        Me.AnoLDO = Mid(strLine, 1, 4)
        Me.TipoAcao = Mid(strLine, 5, 2)
        Me.CodigoAcao = Mid(strLine, 7, 6)
    End Sub

End Class

Public Class clsBO_LeiDiretrizesOrcamentaria

    ''' <summary>
    ''' 54 = 2 + 16 + 4 + 8 + 16 + 8. Unlike the other records, AnoLDO does not start the line here;
    ''' it sits at 19–22.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 54

    Private Const defaultFileName As String = "LeiDiretrizesOrcamentaria"

    Private ReadOnly fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    Private ReadOnly fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private ReadOnly fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private ReadOnly fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    ''' <summary>
    ''' Dates are stored as hyphenated text or an empty string, and the other fields are raw padded
    ''' text.
    ''' </summary>
    Public Property TipoTextoJuridico As String
    Public Property NumeroTextoJuridico As String
    Public Property AnoLDO As String
    Public Property DataEnvioPoderLegislativo As String
    Public Property NumeroProtocoloLegislativo As String
    Public Property DataDevolucaoExucutivo As String

    Public Property IsFileOpen As Boolean = False

    Public ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML + fileNameWithExtension
        End Get
    End Property

    Private locStreamReader As System.IO.StreamReader

    Public Function IsFileExists() As Boolean
        Return System.IO.File.Exists(Me.FileName)
    End Function

    Public Sub OpenFile()
        If Not IsFileExists() Then
            Err.Raise(vbObjectError,
                      fileNameOpenFile,
                      String.Format("O arquivo {0} não foi localizado!", Me.FileName),
                      "")
        End If

        ' The file is read in the same single-byte encoding, so the eight-character date fields
        ' occupy exactly eight positions.
        locStreamReader = New System.IO.StreamReader(Me.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Me.IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameOpenClose,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        locStreamReader.Close()

        Me.IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameIsEOF,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim clsBO_Helper_String As New clsHelper_String()
        Dim strLine As String

        If Not Me.IsFileOpen Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("O arquivo {0} não foi aberto anteriormente!", Me.FileName),
                      "")
        End If

        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", Me.FileName),
                      "")
        End If

        ' The cleaned text is used both for the length test and for slicing the fields.
        strLine = clsBO_Helper_String.RemoveAcentos(locStreamReader.ReadLine())

        ' The length test guarantees positions 1–54 exist, so every Mid call below reads a
        ' full-width field.
        If Len(strLine) <> totalCaracteresPorLinha Then
            Err.Raise(vbObjectError,
                      fileNameGetLine,
                      String.Format("Estrutura do arquivo inválida para envio! {0}!",
                                    Me.FileName),
                      "")
        End If

        ' Type 1–2, number 3–18, year 19–22, first date 23–30, protocol number 31–46, second date
        ' 47–54.
        Me.TipoTextoJuridico = Mid(strLine, 1, 2)
        Me.NumeroTextoJuridico = Mid(strLine, 3, 16)
        Me.AnoLDO = Mid(strLine, 19, 4)
        ' The eight characters at 23–30 are read as year 23–26, month 27–28 and day 29–30, then
        ' joined with hyphens, so ABCDEFGH becomes ABCD-EF-GH. A space anywhere in the field, such
        ' as a blank date, gives an empty string instead. IIf evaluates both branches, which does
        ' no harm here because the length test guarantees those positions exist.
        Me.DataEnvioPoderLegislativo = IIf(Mid(strLine, 23, 8).Contains(" "),
                                           "",
                                           Mid(strLine, 23, 4) + "-" + Mid(strLine, 27, 2) + "-" + Mid(strLine, 29, 2))
        ' Protocol number kept as raw padded text, like the other non-date fields.
        Me.NumeroProtocoloLegislativo = Mid(strLine, 31, 16)
        ' Same rule as the first date, applied to 47–54, the last eight characters of the line.
        Me.DataDevolucaoExucutivo = IIf(Mid(strLine, 47, 8).Contains(" "),
                                        "",
                                        Mid(strLine, 47, 4) + "-" + Mid(strLine, 51, 2) + "-" + Mid(strLine, 53, 2))
    End Sub

End Class
