''' <summary>
''' Reads LancamentoContabilPlanoUnico.txt, a fixed-width file of 325-character records in the
''' folder given by clsBO_ParametrosSistema.enderecoArquivoXML, and loads one record per GetLine
''' call into string properties. OpenFile creates the instance's StreamReader and sets the open
''' flag. IsEOF and GetLine depend on that reader, and CloseFile releases it and clears the flag.
''' Callers loop while IsEOF is False, call GetLine, then read the properties. Every method except
''' OpenFile and IsFileExists raises an error if the flag is False.
''' </summary>
Public Class clsBO_LancamentoContabilPlanoUnico

#Region "Variáveis"
    ''' <summary>
    ''' The open flag is shared by all the methods below. It is True only between a successful
    ''' OpenFile and the next CloseFile.
    ''' </summary>
    Dim locIsFileOpen As Boolean = False

    Dim locnrControle As String
    Dim locnrSequencia As String
    Dim locdtLancamento As String
    Dim loccdContaContabil As String
    Dim loccdContaCorrenteContabil As String
    Dim loctpLancamento As String
    Dim loctpMovimentoContabil As String
    Dim locdsHistoricoLancamento As String
    Dim locvlLancamento As String
    Dim locinEstornoLancamento As String
    Dim locinReservadoTCE As String

    ''' <summary>
    ''' A single reader serves the whole file. Each GetLine moves it forward exactly one line.
    ''' </summary>
    Dim locStreamReader As IO.StreamReader
#End Region

#Region "Propriedades"
    ReadOnly Property FileName As String
        Get
            ' The fixed file name is appended to the configured folder with a "\" separator.
            Return clsBO_ParametrosSistema.enderecoArquivoXML & "\LancamentoContabilPlanoUnico.txt"
        End Get
    End Property

    Public Property IsFIleOpen() As Boolean
        Set(value As Boolean)
            locIsFileOpen = value
        End Set
        Get
            IsFIleOpen = locIsFileOpen
        End Get
    End Property

    'Conteúdo do Arquivo
    Public Property nrControle() As String
        Set(value As String)
            locnrControle = value
        End Set
        Get
            nrControle = locnrControle
        End Get
    End Property
    Public Property nrSequencia() As String
        Set(value As String)
            locnrSequencia = value
        End Set
        Get
            nrSequencia = locnrSequencia
        End Get
    End Property
    Public Property dtLancamento() As String
        Set(value As String)
            locdtLancamento = value
        End Set
        Get
            dtLancamento = locdtLancamento
        End Get
    End Property
    Public Property cdContaContabil() As String
        Set(value As String)
            loccdContaContabil = value
        End Set
        Get
            cdContaContabil = loccdContaContabil
        End Get
    End Property
    Public Property cdContaCorrenteContabil() As String
        Set(value As String)
            loccdContaCorrenteContabil = value
        End Set
        Get
            cdContaCorrenteContabil = loccdContaCorrenteContabil
        End Get
    End Property
    Public Property tpLancamento() As String
        Set(value As String)
            loctpLancamento = value
        End Set
        Get
            tpLancamento = loctpLancamento
        End Get
    End Property
    Public Property tpMovimentoContabil() As String
        Set(value As String)
            loctpMovimentoContabil = value
        End Set
        Get
            tpMovimentoContabil = loctpMovimentoContabil
        End Get
    End Property
    Public Property dsHistoricoLancamento() As String
        Set(value As String)
            locdsHistoricoLancamento = value
        End Set
        Get
            dsHistoricoLancamento = locdsHistoricoLancamento
        End Get
    End Property
    Public Property vlLancamento() As String
        Set(value As String)
            locvlLancamento = value
        End Set
        Get
            vlLancamento = locvlLancamento
        End Get
    End Property
    Public Property inEstornoLancamento() As String
        Set(value As String)
            locinEstornoLancamento = value
        End Set
        Get
            inEstornoLancamento = locinEstornoLancamento
        End Get
    End Property
    Public Property inReservadoTCE() As String
        Set(value As String)
            locinReservadoTCE = value
        End Set
        Get
            inReservadoTCE = locinReservadoTCE
        End Get
    End Property

#End Region

#Region "Métodos"
    Function IsFileExists() As Boolean
        IsFileExists = IO.File.Exists(FileName)
    End Function

    Sub OpenFile()
        If Not IsFileExists() Then
            ' Err.Raise throws, so the reader is only created when the file exists.
            Err.Raise(vbObjectError, "[clsBO_LancamentoContabilPlanoUnico.OpenFile]", "O arquivo " & FileName & " não foi localizado!", "")
        End If

        ' ISO-8859-1 decoding maps each byte to one character, so accented letters arrive whole
        ' and RemoveAcentos can handle them.
        locStreamReader = New IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        IsFIleOpen = True
    End Sub

    Sub CloseFile()
        If Not IsFIleOpen Then
            Err.Raise(vbObjectError, "[clsBO_LancamentoContabilPlanoUnico.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!", "")
        End If
        ' Close releases the file handle. The flag is cleared next, so reuse requires a new
        ' OpenFile.
        locStreamReader.Close()
        IsFIleOpen = False
    End Sub

    Function IsEOF() As Boolean
        If Not IsFIleOpen Then
            Err.Raise(vbObjectError, "[clsBO_LancamentoContabilPlanoUnico.IsEOF]", "O arquivo " & FileName & " não foi aberto anteriormente!", "")
        End If
        ' True once the reader has no more data. Callers test it before each GetLine, because
        ' GetLine raises at end of file.
        Return locStreamReader.EndOfStream()
    End Function

    Sub GetLine()
        Dim locLine As String
        Dim locRemoveAcentos As New clsHelper_String

        If Not IsFIleOpen Then
            Err.Raise(vbObjectError, "[clsBO_LancamentoContabilPlanoUnico.CloseFile]", "O arquivo " & FileName & " não foi aberto anteriormente!", "")
        End If

        ' Reading past the end raises instead of returning Nothing, which keeps the length check
        ' below from seeing a missing line.
        If locStreamReader.EndOfStream() Then
            Err.Raise(vbObjectError, "[clsBO_LancamentoContabilPlanoUnico.GetLine]", "Ponteiro de leitura do arquivo " & FileName & " posicionado no final!", "")
        End If

        ' Accents are removed before the length is measured, so the 325-character rule applies to
        ' the converted text.
        locLine = locRemoveAcentos.RemoveAcentos(locStreamReader.ReadLine())

        ' The field widths 16 + 8 + 8 + 21 + 100 + 2 + 2 + 150 + 16 + 1 + 1 add up to 325. Any
        ' other length raises, and the previous record's values stay in the properties.
        If Len(locLine) <> 325 Then
            Err.Raise(vbObjectError, "[clsBO_LancamentoContabilPlanoUnico.GetLine]", "Estrutura do arquivo inválida para envio! " & FileName & "!", "")
        End If

        ' Before parsing, every property is reset. The numeric zeros become the string "0" through
        ' implicit conversion because the properties are strings.
        nrControle = ""
        nrSequencia = 0
        dtLancamento = 0
        cdContaContabil = ""
        cdContaCorrenteContabil = ""
        tpLancamento = 0
        tpMovimentoContabil = 0
        dsHistoricoLancamento = ""
        vlLancamento = 0
        inEstornoLancamento = ""
        inReservadoTCE = ""

        nrControle = Left$(locLine, 16)
        nrSequencia = Mid$(locLine, 17, 8)
        ' Characters 25-32 are the date digits. Any space gives "". Otherwise "12345678" becomes
        ' "1234-56-78".
        dtLancamento = IIf(Mid$(locLine, 25, 8).Contains(" "), "", Mid$(locLine, 25, 4) & "-" & Mid$(locLine, 29, 2) & "-" & Mid$(locLine, 31, 2))
        ' Dots are removed from the 21-character account code, so "1.2.3" becomes "123" and the
        ' stored value can be shorter than 21 characters.
        cdContaContabil = Mid$(locLine, 33, 21).Replace(".", "")
        ' The 100-character field is kept untrimmed, trailing spaces included.
        cdContaCorrenteContabil = Mid$(locLine, 54, 100)
        tpLancamento = Mid$(locLine, 154, 2)
        tpMovimentoContabil = Mid$(locLine, 156, 2)
        dsHistoricoLancamento = Mid$(locLine, 158, 150)
        ' The amount is kept as its raw 16 characters without numeric parsing.
        vlLancamento = Mid$(locLine, 308, 16)
        ' Characters 324 and 325 are single-character indicators, each copied as it stands.
        inEstornoLancamento = Mid$(locLine, 324, 1)
        inReservadoTCE = Mid$(locLine, 325, 1)
    End Sub

#End Region

End Class
