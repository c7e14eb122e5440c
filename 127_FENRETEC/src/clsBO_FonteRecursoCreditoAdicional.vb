' Reads a fixed-width text file of 36-character records, each holding four text fields, and
' exposes the last line read through properties. Callers follow OpenFile, then IsEOF and GetLine
' in a loop, then CloseFile. The StreamReader and the IsFileOpen flag shared between those calls
' enforce this order through Err.Raise.
Imports System.IO

Public Class clsBO_FonteRecursoCreditoAdicional
    Private Const totalCaracteresPorLinha As Short = 36
    Private Const defaultFileName As String = "FonteRecursoCreditoAdicional"
    Private fileNameWithExtension As String = String.Format("\{0}.txt", defaultFileName)
    
    Private fileNameOpenFile As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameOpenClose As String = String.Format("[clsBO_{0}.OpenFile]", defaultFileName)
    Private fileNameIsEOF As String = String.Format("[clsBO_{0}.IsEOF]", defaultFileName)
    Private fileNameGetLine As String = String.Format("[clsBO_{0}.GetLine]", defaultFileName)

    Private _TipoTextoJuridico As String
    Public Property TipoTextoJuridico() As String
        Get
            Return _TipoTextoJuridico
        End Get
        Set(value As String)
            _TipoTextoJuridico = value
        End Set
    End Property

    Private _NumeroTextoJuridico As String
    Public Property NumeroTextoJuridico() As String
        Get
            Return _NumeroTextoJuridico
        End Get
        Set(value As String)
            _NumeroTextoJuridico = value
        End Set
    End Property

    ''' <summary>
    ''' The property name is used as it stands; it holds the two characters at positions 19-20 of
    ''' each line.
    ''' </summary>
    Private _CodigoFoteRecurso As String
    Public Property CodigoFoteRecurso() As String
        Get
            Return _CodigoFoteRecurso
        End Get
        Set(value As String)
            _CodigoFoteRecurso = value
        End Set
    End Property

    Private _Valor As String
    Public Property Valor() As String
        Get
            Return _Valor
        End Get
        Set(value As String)
            _Valor = value
        End Set
    End Property

    ''' <summary>
    ''' OpenFile sets this flag and CloseFile clears it, and CloseFile, IsEOF and GetLine raise when
    ''' it is False.
    ''' </summary>
    Private _IsFileOpen As Boolean = False
    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property

    ''' <summary>
    ''' The folder value from clsBO_ParametrosSistema is joined with the backslash-prefixed file
    ''' name on every access.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            Return clsBO_ParametrosSistema.enderecoArquivoXML & fileNameWithExtension
        End Get
    End Property

    Public Function IsFileExists() As Boolean
        Return File.Exists(FileName)
    End Function

    Private locStreamReader As StreamReader

    ''' <summary>
    ''' Método que inicializa as variáveis para leitura do Arquivo
    ''' </summary>
    Public Sub OpenFile()
        If Not IsFileExists() Then Err.Raise(vbObjectError, fileNameOpenFile, String.Format("O arquivo {0} não foi localizado!", FileName))
        ' ISO-8859-1 maps one byte to one character, keeping the 36-character width check aligned
        ' with the record's byte layout.
        locStreamReader = New StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFileOpen = True
    End Sub

    Public Sub CloseFile()
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameOpenClose, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        locStreamReader.Close()
        IsFileOpen = False
    End Sub

    Public Function IsEOF() As Boolean
        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameIsEOF, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        ' Callers test this before each GetLine, which raises instead of returning when no line
        ' remains.
        IsEOF = (locStreamReader.EndOfStream)
    End Function

    ''' <summary>
    ''' Each call consumes one line and overwrites all four properties from it.
    ''' </summary>
    Public Sub GetLine()
        Dim strAux As String
        Dim clsHelperStr As New clsHelper_String()

        If Not IsFileOpen Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("O arquivo {0} não foi aberto anteriormente!", FileName))
        If locStreamReader.EndOfStream Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Ponteiro de leitura do arquivo {0} posicionado no final!", FileName))

        strAux = clsHelperStr.RemoveAcentos(locStreamReader.ReadLine())
        ' A line of any other width, including an empty one, is rejected after being consumed, and
        ' the properties keep the prior record.
        If (Len(strAux) <> totalCaracteresPorLinha) Then Err.Raise(vbObjectError, fileNameGetLine, String.Format("Estrutura do arquivo inválida para envio! {0}!", FileName))

        ' Positions are 1-based: TipoTextoJuridico 1-2, NumeroTextoJuridico 3-18,
        ' CodigoFoteRecurso 19-20 and Valor 21-36, since 20 + 16 = 36. All four are kept as raw
        ' text, so no conversion can fail.
        TipoTextoJuridico = Mid(strAux, 1, 2)
        NumeroTextoJuridico = Mid(strAux, 3, 16)
        CodigoFoteRecurso = Mid(strAux, 19, 2)
        Valor = Mid(strAux, 21, 16)
    End Sub

End Class
