' Reads DocumentoComprobatorio.txt, in the folder given by
' clsBO_ParametrosSistema.enderecoArquivoXML, as fixed-width records and loads the fields of the
' current record into string properties. Callers open the file with OpenFile, then call GetLine
' while IsEOF is false, reading the properties after each GetLine, and finish with CloseFile. The
' private reader and the IsFileOpen flag carry the state between these calls. CloseFile, IsEOF and
' GetLine raise an error unless the flag is set. Each accepted line must be exactly 2274
' characters long.
Imports System.IO
Imports System.Text

Public Class clsBO_DocumentoComprobatorio

    ''' <summary>
    ''' Each field holds a slice of the current line as cut by Mid, so fixed-width padding such as
    ''' trailing spaces is kept, and the dataDocumento slot is reformatted. The fields are
    ''' overwritten by each successful GetLine and stay Nothing until the first one.
    ''' </summary>
    Private _tipoProcesso As String
    Private _nrProcesso As String
    Private _tipoDocumento As String
    Private _nrDocumento As String
    Private _chaveAcesso As String
    Private _dataDocumento As String
    Private _tipoPessoaEmitente As String
    Private _CICEmitente As String
    Private _nomeEmitente As String
    Private _valorDocumento As String
    Private _dsDespesa As String

    Private _IsFileOpen As Boolean = False

    ' Classe do framework para leitura do arquivo
    Private locStreamReader As StreamReader


    ''' <summary>
    ''' The path is rebuilt on every read from the system parameter, so IsFileExists and OpenFile
    ''' follow any change to that folder.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            FileName = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "DocumentoComprobatorio.txt"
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

    Public Property tipoProcesso() As String
        Get
            Return _tipoProcesso
        End Get
        Set(ByVal value As String)
            _tipoProcesso = value
        End Set
    End Property

    Public Property nrProcesso() As String
        Get
            Return _nrProcesso
        End Get
        Set(ByVal value As String)
            _nrProcesso = value
        End Set
    End Property

    Public Property tipoDocumento() As String
        Get
            Return _tipoDocumento
        End Get
        Set(ByVal value As String)
            _tipoDocumento = value
        End Set
    End Property

    Public Property nrDocumento() As String
        Get
            Return _nrDocumento
        End Get
        Set(ByVal value As String)
            _nrDocumento = value
        End Set
    End Property

    Public Property chaveAcesso() As String
        Get
            Return _chaveAcesso
        End Get
        Set(ByVal value As String)
            _chaveAcesso = value
        End Set
    End Property

    Public Property dataDocumento() As String
        Get
            Return _dataDocumento
        End Get
        Set(ByVal value As String)
            _dataDocumento = value
        End Set
    End Property

    Public Property tipoPessoaEmitente() As String
        Get
            Return _tipoPessoaEmitente
        End Get
        Set(ByVal value As String)
            _tipoPessoaEmitente = value
        End Set
    End Property


    Public Property CICEmitente() As String
        Get
            Return _CICEmitente
        End Get
        Set(ByVal value As String)
            _CICEmitente = value
        End Set
    End Property

    Public Property nomeEmitente() As String
        Get
            Return _nomeEmitente
        End Get
        Set(ByVal value As String)
            _nomeEmitente = value
        End Set
    End Property


    Public Property valorDocumento() As String
        Get
            Return _valorDocumento
        End Get
        Set(ByVal value As String)
            _valorDocumento = value
        End Set
    End Property

    Public Property dsDespesa() As String
        Get
            Return _dsDespesa
        End Get
        Set(ByVal value As String)
            _dsDespesa = value
        End Set
    End Property


    Public Function IsFileExists() As Boolean

        IsFileExists = File.Exists(FileName)

        ' Fim 
    End Function


    ''' <summary>
    ''' Raises an error when the file is missing. ISO-8859-1 maps each byte to exactly one
    ''' character, so the fixed widths in GetLine count characters of the decoded line.
    ''' </summary>
    Public Sub OpenFile()

        ' Verifica existência do arquivo
        If Not IsFileExists() Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorio.OpenFile]", "O arquivo " & FileName & " não foi localizado!")
        End If

        locStreamReader = New StreamReader(FileName, Encoding.GetEncoding("iso-8859-1"))
        ' Habilita variável de controle para validar execução de próximos métodos
        IsFileOpen = True

        ' Fim 
    End Sub

    ''' <summary>
    ''' Once the flag is cleared, IsEOF and GetLine raise errors until OpenFile runs again.
    ''' </summary>
    Public Sub CloseFile()

        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorio.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        locStreamReader.Close()
        IsFileOpen = False
        ' Fim 
    End Sub

    ''' <summary>
    ''' GetLine raises at the end of the stream, so this check is what lets a loop stop cleanly
    ''' after the last record.
    ''' </summary>
    Public Function IsEOF() As Boolean

        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorio.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        IsEOF = locStreamReader.EndOfStream

        ' Fim 
    End Function

    ''' <summary>
    ''' Any failed check raises an error before a property is assigned, so the values from the
    ''' previous line remain.
    ''' </summary>
    Public Sub GetLine()

        Dim locHelperString As New clsHelper_String
        Dim L As String
        ' Verifica se o arquivo está aberto
        If Not IsFileOpen Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorio.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!")
        End If

        ' Verifica se o ponteiro de leitura está no final do arquivo
        If locStreamReader.EndOfStream Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorio.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!")
        End If

        ' Copia arquivo linha a linha
        L = locHelperString.RemoveAcentos(locStreamReader.ReadLine())


        '  Verifica estrutura
        If Len(L) <> 2274 Then
            Err.Raise(vbObjectError, "[clsBO_DocumentoComprobatorio.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!")
        End If

        ' Repasse do valor de todas as posições para as propriedades   
        tipoProcesso = Mid(L, 1, 2)
        nrProcesso = Mid(L, 3, 16)
        tipoDocumento = Mid(L, 19, 2)
        nrDocumento = Mid(L, 21, 16)
        chaveAcesso = Mid(L, 37, 50)
        ' The eight characters from position 87 are read as yyyyMMdd and written as yyyy-MM-dd, so
        ' 20190315 becomes 2019-03-15. Any space in the slot, as in a blank date, gives an empty
        ' string.
        dataDocumento = IIf(Mid(L, 87, 8).Contains(" "), "", Mid(L, 87, 4) + "-" + Mid(L, 91, 2) + "-" + Mid(L, 93, 2))
        tipoPessoaEmitente = Mid(L, 95, 2)
        CICEmitente = Mid(L, 97, 14)
        nomeEmitente = Mid(L, 111, 100)
        valorDocumento = Mid(L, 211, 16)
        ' The description fills the last 2048 characters, positions 227 to 2274.
        dsDespesa = Mid(L, 227, 2048)

    End Sub

End Class
