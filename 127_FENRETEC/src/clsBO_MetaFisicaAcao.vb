' Loads MetaFisicaAcao.txt, a fixed-width ISO-8859-1 file in the configured directory, one
' 148-character record per GetLine call into eight string properties. The line length and the file
' name are driven by the constants at the top. The error-source labels passed to Err.Raise are
' built from defaultFileName. OpenFile must come first, then GetLine while IsEOF is False, then
' CloseFile. Every step checks IsFileOpen and uses the one StreamReader.
Imports System.IO

Public Class clsBO_MetaFisicaAcao

    ''' <summary>
    ''' This is the required length of each line after RemoveAcentos. It equals the sum of the field
    ''' widths, 2+2+16+4+2+6+100+16 = 148.
    ''' </summary>
    Const totalCaracteresPorLinha As Int16 = 148
    Const defaultFileName As String = "MetaFisicaAcao"
    ''' <summary>
    ''' The leading backslash lets FileName append this name directly to the configured directory.
    ''' </summary>
    Dim fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    ''' <summary>
    ''' These labels are passed as the source argument of Err.Raise, built from defaultFileName.
    ''' </summary>
    Dim fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Dim fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Dim fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Public Property TipoAtualizacao As String
    Public Property TipoTextoJuridico As String
    Public Property NumeroTextoJuridico As String
    Public Property AnoInicioPPA As String
    Public Property TipoAcao As String
    Public Property CodigoAcao As String
    Public Property DescricaoUnidadeMedida As String
    Public Property QuantidadeUnidadeMedida As String

    Public Property IsFileOpen As Boolean = False

    Private locStreamReader As StreamReader

    ReadOnly Property FileName As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property


    Public Function IsFileExists() As Boolean
        ' Assigning to the function name sets the return value.
        IsFileExists = File.Exists(FileName)
    End Function

    Public Sub OpenFile()

        If (Not IsFileExists()) Then
            Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        End If
        ' A single-byte encoding keeps one character per byte, so the column offsets below match
        ' the file layout.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If
        IsEOF = locStreamReader.EndOfStream
    End Function

    Public Sub GetLine()
        Dim cls As New clsHelper_String

        If (Not IsFileOpen) Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        End If

        ' This is checked before ReadLine so that running past the last record raises instead of
        ' returning no line.
        If (locStreamReader.EndOfStream) Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))
        End If

        Dim str As String = cls.RemoveAcentos(locStreamReader.ReadLine())
        ' Any line whose length differs from 148 is rejected before its fields are cut.
        If (Len(str) <> totalCaracteresPorLinha) Then
            Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))
        End If

        ' Fields are cut with 1-based Mid at columns 1–2, 3–4, 5–20, 21–24, 25–26, 27–32, 33–132
        ' and 133–148, and are left untrimmed.
        Me.TipoAtualizacao = Mid(str, 1, 2)
        Me.TipoTextoJuridico = Mid(str, 3, 2)
        Me.NumeroTextoJuridico = Mid(str, 5, 16)
        Me.AnoInicioPPA = Mid(str, 21, 4)
        Me.TipoAcao = Mid(str, 25, 2)
        Me.CodigoAcao = Mid(str, 27, 6)
        Me.DescricaoUnidadeMedida = Mid(str, 33, 100)
        ' The quantity field ends exactly at column 148, the last column allowed by
        ' totalCaracteresPorLinha.
        Me.QuantidadeUnidadeMedida = Mid(str, 133, 16)
    End Sub


End Class
