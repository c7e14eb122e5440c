''' <summary>The framework's printing state shared by the programs.</summary>
Partial Public Module modSUPRINT

    ''' <summary>The file on disk the last report was printed to (set by the program that prints it).</summary>
    Public glbNomeArquivoDisco As String = ""
    ''' <summary>Set when the user cancels a report or document being made; the programs stop there.</summary>
    Public glbRelatorioCancelado As Boolean
End Module

''' <summary>A printer's settings as kept while a program changes them to print (the fields of the
''' system's DEVMODE that are kept: the printer, which settings are set, orientation, paper size and
''' its length and width in tenths of a millimetre).</summary>
Public Structure typDEVMODE
    Public dmDeviceName As String
    Public dmFields As Integer
    Public dmOrientation As Short
    Public dmPaperSize As Short
    Public dmPaperLength As Short
    Public dmPaperWidth As Short
End Structure

Partial Public Module modSUPRINT

    ''' <summary>The settings in force for each printer, as the programs change them to print and
    ''' put them back (the system's own until changed).</summary>
    Private ReadOnly _configuracoesImpressoras As New Dictionary(Of String, typDEVMODE)(StringComparer.OrdinalIgnoreCase)

    ' The printer the program made its default (supTornaImpressoraPadrao).
    Private _impressoraPadrao As String = ""

    ''' <summary>The printer as VB6's Printer (texts, lines, pictures on a page; EndDoc prints it).</summary>
    Public ReadOnly Property Impressora As New clsImpressora

    ''' <summary>Prints the picture (an Image or a picture box's Picture) on Impressora's page at
    ''' (x, y), in the width and height given, in its ScaleMode's units; False when there is no
    ''' picture. The last argument (the callers pass False) changes nothing.</summary>
    Public Function supImprimeFigura(ByVal parFigura As Object, ByVal parX As Single, ByVal parY As Single, ByVal parLargura As Single, ByVal parAltura As Single, Optional ByVal parOpcao As Boolean = False) As Boolean
        If clsImpressora.ImagemDe(parFigura) Is Nothing Then Return False
        Impressora.PaintPicture(parFigura, parX, parY, parLargura, parAltura)
        Return True
    End Function

    ''' <summary>supImprimeFigura for a picture named parID (a report's "Foto"): -1 when printed, 0
    ''' when there is no picture. parOpcao (the callers pass 0) changes nothing.</summary>
    Public Function supImprimeFiguraComID(ByVal parFigura As Object, ByVal parX As Single, ByVal parY As Single, ByVal parLargura As Single, ByVal parAltura As Single, ByVal parID As String, Optional ByVal parOpcao As Integer = 0) As Integer
        Return If(supImprimeFigura(parFigura, parX, parY, parLargura, parAltura), -1, 0)
    End Function

    ''' <summary>Makes the installed printer of that name the program's default (what
    ''' supNomeImpressoraPadrao answers from then on); False, the user told, when it is not installed.</summary>
    Public Function supTornaImpressoraPadrao(ByVal parNome As String) As Boolean
        Dim nome = Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String)().FirstOrDefault(Function(n) String.Equals(n, parNome, StringComparison.OrdinalIgnoreCase))
        If nome Is Nothing Then
            supSMsgBox("A impressora " & parNome & " não está instalada.", MsgBoxStyle.Exclamation)
            Return False
        End If
        _impressoraPadrao = nome
        Return True
    End Function

    ''' <summary>The default printer (the one the program made its default, else the system's); False,
    ''' the user told, when there is none.</summary>
    Public Function supNomeImpressoraPadrao(ByRef parNome As String) As Boolean
        If _impressoraPadrao <> "" Then parNome = _impressoraPadrao : Return True
        Dim configuracao As New Drawing.Printing.PrinterSettings()
        If String.IsNullOrEmpty(configuracao.PrinterName) OrElse Not configuracao.IsValid Then
            supSMsgBox("Não há impressora padrão instalada.", MsgBoxStyle.Exclamation)
            Return False
        End If
        parNome = configuracao.PrinterName
        Return True
    End Function

    ''' <summary>The printer's settings in force, to put back later.</summary>
    Public Function supSalvaParametrosImpressora(ByVal parNome As String, ByRef parParametros As typDEVMODE) As Boolean
        parParametros = ConfiguracaoImpressora(parNome)
        Return True
    End Function

    ''' <summary>Puts back settings kept by supSalvaParametrosImpressora.</summary>
    Public Function supRestauraParametrosImpressora(ByVal parNome As String, ByVal parParametros As typDEVMODE) As Boolean
        _configuracoesImpressoras(parNome) = parParametros
        Return True
    End Function

    ''' <summary>The same with the settings in element 0 of an array (VB6's DEVMODE buffer).</summary>
    Public Function supSalvaParametrosImpressora(ByVal parNome As String, ByRef parParametros() As typDEVMODE) As Boolean
        If parParametros Is Nothing OrElse parParametros.Length = 0 Then ReDim parParametros(0)
        Return supSalvaParametrosImpressora(parNome, parParametros(0))
    End Function

    Public Function supRestauraParametrosImpressora(ByVal parNome As String, ByVal parParametros() As typDEVMODE) As Boolean
        If parParametros Is Nothing OrElse parParametros.Length = 0 Then Return False
        Return supRestauraParametrosImpressora(parNome, parParametros(0))
    End Function

    ''' <summary>Sets one of the printer's settings, named by its DEVMODE field (1 orientation,
    ''' 2 paper size, 4 paper length, 8 paper width, in tenths of a millimetre); False for another.</summary>
    Public Function supGravaUnicoAtributoImpressora(ByVal parNome As String, ByVal parCampo As Integer, ByVal parValor As Integer) As Boolean
        Dim configuracao = ConfiguracaoImpressora(parNome)
        Select Case parCampo
            Case 1 : configuracao.dmOrientation = CShort(parValor)
            Case 2 : configuracao.dmPaperSize = CShort(parValor)
            Case 4 : configuracao.dmPaperLength = CShort(parValor)
            Case 8 : configuracao.dmPaperWidth = CShort(parValor)
            Case Else : Return False
        End Select
        configuracao.dmFields = configuracao.dmFields Or parCampo
        _configuracoesImpressoras(parNome) = configuracao
        Return True
    End Function

    Private Function ConfiguracaoImpressora(ByVal parNome As String) As typDEVMODE
        Dim configuracao As typDEVMODE
        If _configuracoesImpressoras.TryGetValue(If(parNome, ""), configuracao) Then Return configuracao
        configuracao.dmDeviceName = parNome
        Try
            Dim pagina = New Drawing.Printing.PrinterSettings With {.PrinterName = parNome}.DefaultPageSettings
            configuracao.dmOrientation = If(pagina.Landscape, 2S, 1S)
            configuracao.dmPaperSize = CShort(pagina.PaperSize.RawKind)
            configuracao.dmPaperLength = CShort(pagina.PaperSize.Height * 0.254)
            configuracao.dmPaperWidth = CShort(pagina.PaperSize.Width * 0.254)
        Catch ex As Exception
            ' A printer the system does not know keeps no settings of its own.
        End Try
        Return configuracao
    End Function
End Module
