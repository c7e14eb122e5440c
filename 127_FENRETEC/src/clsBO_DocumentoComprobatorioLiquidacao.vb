' Reads DocumentoComprobatorioLiquidacao.txt, in the folder given by
' clsBO_ParametrosSistema.enderecoArquivoXML, as fixed-width records of 137 characters. It loads
' the fields of the current record into string properties. The call order is OpenFile, then
' GetLine while IsEOF is false with the properties read after each GetLine, then CloseFile. The
' private reader and the IsFileOpen flag hold the state between these calls. Both date slots are
' reformatted and the amount is turned into a number string. The other fields keep their padding.
Imports System.IO
Imports System.Text
Public Class clsBO_DocumentoComprobatorioLiquidacao

    Private _unidadeOrcamentaria As String
    Private _nrEmpenho As String
    Private _nrSubEmpenho As String
    Private _dataLiquidacao As String
    Private _tipoDocumento As String
    Private _nrDocumento As String
    Private _chaveAcesso As String
    Private _dataDocumento As String
    Private _valorDocumento As String

    ''' <summary>
    ''' Set by OpenFile and cleared by CloseFile. CloseFile, IsEOF and GetLine raise an error while
    ''' it is False.
    ''' </summary>
    Private _IsFileOpen As Boolean = False

    ' Classe do framework para leitura do arquivo
    Private locStreamReader As StreamReader


    Public ReadOnly Property FileName() As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "DocumentoComprobatorioLiquidacao.txt"
        End Get
    End Property

    Public Property IsFileOpen() As Boolean
        Get
            Return _IsFileOpen
        End Get
        Set(ByVal value As Boolean)
            _IsFileOpen = value
        End Set
    End Property


    Public Property unidadeOrcamentaria As String
        Get
            Return _unidadeOrcamentaria
        End Get
        Set(value As String)
            _unidadeOrcamentaria = value
        End Set
    End Property

    Public Property nrEmpenho As String
        Get
            Return _nrEmpenho
        End Get
        Set(value As String)
            _nrEmpenho = value
        End Set
    End Property

    Public Property nrSubEmpenho As String
        Get
            Return _nrSubEmpenho
        End Get
        Set(value As String)
            _nrSubEmpenho = value
        End Set
    End Property

    Public Property dataLiquidacao As String
        Get
            Return _dataLiquidacao
        End Get
        Set(value As String)
            _dataLiquidacao = value
        End Set
    End Property

    Public Property tipoDocumento As String
        Get
            Return _tipoDocumento
        End Get
        Set(value As String)
            _tipoDocumento = value
        End Set
    End Property

    Public Property nrDocumento As String
        Get
            Return _nrDocumento
        End Get
        Set(value As String)
            _nrDocumento = value
        End Set
    End Property

    Public Property chaveAcesso As String
        Get
            Return _chaveAcesso
        End Get
        Set(value As String)
            _chaveAcesso = value
        End Set
    End Property

    Public Property dataDocumento As String
        Get
            Return _dataDocumento
        End Get
        Set(value As String)
            _dataDocumento = value
        End Set
    End Property

    Public Property valorDocumento As String
        Get
            Return _valorDocumento
        End Get
        Set(value As String)
            _valorDocumento = value
        End Set
    End Property
    Public Function IsFileExists() As Boolean

        IsFileExists = File.Exists(FileName)

        ' Fim 
    End Function

    ''' <summary>
    ''' Raises an error if the file is absent. With ISO-8859-1 each byte decodes to one character,
    ''' which the 137-character check relies on.
    ''' </summary>
    Public Sub OpenFile()

        ' Verifica existência do arquivo
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorioLiquidacao.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        locStreamReader = New StreamReader(FileName, Encoding.GetEncoding("iso-8859-1"))
        ' Habilita variável de controle para validar execução de próximos métodos
        IsFileOpen = True
    End Sub

    ''' <summary>
    ''' Clearing the flag makes later IsEOF and GetLine calls raise errors until the file is opened
    ''' again.
    ''' </summary>
    Public Sub CloseFile()

        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorioLiquidacao.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
        ' Fim 
    End Sub

    ''' <summary>
    ''' Callers loop on this result, because GetLine raises an error instead of returning when no
    ''' line is left.
    ''' </summary>
    Public Function IsEOF() As Boolean

        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorioLiquidacao.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        IsEOF = locStreamReader.EndOfStream

        ' Fim 
    End Function

    ''' <summary>
    ''' Reads and validates one record. A raised error stops the method before any property is
    ''' assigned, so the previous record's values remain.
    ''' </summary>
    Public Sub GetLine()

        Dim locHelperString As New clsHelper_String
        Dim L As String
        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorioLiquidacao.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Verifica se o ponteiro de leitura está no final do arquivo
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorioLiquidacao.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Copia arquivo linha a linha
        L = locHelperString.RemoveAcentos(locStreamReader.ReadLine())


        '  Verifica estrutura
        If Len(L) <> 137 Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorioLiquidacao.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Repasse do valor de todas as posições para as propriedades 
        unidadeOrcamentaria = Mid(L, 1, 5)
        nrEmpenho = Mid(L, 6, 16)
        nrSubEmpenho = Mid(L, 22, 16)
        ' The eight characters from position 38 are read as yyyyMMdd and written as yyyy-MM-dd, so
        ' 20210730 becomes 2021-07-30. Any space among them gives an empty string.
        dataLiquidacao = IIf(Mid(L, 38, 8).Contains(" "), "", Mid(L, 38, 4) + "-" + Mid(L, 42, 2) + "-" + Mid(L, 44, 2))
        tipoDocumento = Mid(L, 46, 2)
        nrDocumento = Mid(L, 48, 16)
        chaveAcesso = Mid(L, 64, 50)
        ' The same rule applies to the document date, which occupies positions 114 to 121.
        dataDocumento = IIf(Mid(L, 114, 8).Contains(" "), "", Mid(L, 114, 4) + "-" + Mid(L, 118, 2) + "-" + Mid(L, 120, 2))
        ' A comma decimal separator becomes a period, because Val recognises only the period as a
        ' decimal point.
        valorDocumento = Mid(L, 122, 16).Replace(",", ".")
        ' Val skips blanks and stops at the first character it cannot parse. Str then writes the
        ' number with a period and a leading space when it is not negative. For example, "
        ' 1234,56" becomes "      1234.56", then 1234.56, then " 1234.56". An all-blank slot
        ' yields " 0".
        valorDocumento = Str(Val(valorDocumento))
    End Sub

End Class
