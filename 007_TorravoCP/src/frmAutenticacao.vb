' Sends one authentication line (glbLinhaAutenticacao) to the authenticating printer set up for
' the current user. Loading the form runs Imprime, which reads the user's PerifericosUsuario row
' and stores the device type, port and speed in the form's fields. It then dispatches to a
' device-specific Autentica_ routine, and the button bar's Imprime event dispatches again from the
' stored type. Each routine branches on glbSaltaLinha: when it is set the text is printed as a
' line, otherwise a document is authenticated, usually with a prompt before and the tempo pause
' after. Serial devices go through the Comm1 control and funAutentica, and the others go through
' vendor DLL calls, the report library or a port opened as a file.
Imports SUControls
Imports VBLibrary.VB6Collections
Imports VBLibrary.VB6RecordSets
Imports VisualBasic6_Support
Imports VBLibrary.VB6Strings
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Public Class frmAutenticacao
    Inherits SUForm

    ''' <summary>
    ''' Holds the PerifericosUsuario row only while Imprime reads it; every branch of Imprime closes
    ''' it.
    ''' </summary>
    Private snpPerifericosUsuario As DAORecordset
    ''' <summary>
    ''' Used by Autentica_Quattro and Autentica_TSP; the other routines declare a local of the same
    ''' name that hides this field.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Port name read and trimmed by Imprime; Autentica_Quattro and Autentica_TSP append a colon
    ''' when it is missing, and the change stays in the field for later calls.
    ''' </summary>
    Private locPortaComunicacao As String = ""
    ''' <summary>
    ''' Bits per second; Imprime stores 9600 when the row holds 0.
    ''' </summary>
    Private locVelocidadeComunicacao As Integer
    ''' <summary>
    ''' Device type from idAutenticadora, set in Imprime and reused by the button bar; it stays 0
    ''' when Imprime stops early, and then neither Select matches any case.
    ''' </summary>
    Private locTipoMaquina As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Show raises Load, whose handler runs the whole authentication through Imprime, so the form
    ''' is unloaded as soon as Show returns and the Using block disposes it.
    ''' </summary>
    Public Shared Sub LoadUnload()
        Using f As New frmAutenticacao
            f.Show(0, Nothing)
            Unload6(f)
        End Using
    End Sub

    ''' <summary>
    ''' Same one-shot sequence, but the form is shown as a standalone window rather than an MDI
    ''' child.
    ''' </summary>
    Public Shared Sub LoadUnloadModal()
        Using f As New frmAutenticacao
            f.MDIChild = False
            f.Show(0, Nothing)
            Unload6(f)
        End Using
    End Sub

    Private Sub Autentica_Bematech()
        On Error GoTo L0

        Dim locLinha As String = ""
        Dim locAT As Short
        Dim locNT As Short
        Dim locModo As Short
        Dim locStringTX As String = ""

        ' Errors are ignored only around IniciaPorta, so a missing or unregistered DLL shows up in
        ' Err.Number instead of jumping to L0; the L0 handler is restored right after.
        On Error Resume Next
        Err.Number = 0
        locAT = IniciaPorta(UCase(Trim(locPortaComunicacao)))
        If Err.Number <> 0 Then
            supSMsgBox("A DLL MP2032.DLL não está na pasta do sistema, ou não foi registrada corretamente.", 64)
            Exit Sub
        End If
        On Error GoTo L0

        locModo = 0
        ' IniciaPorta returns 1 when the port opened; any other value leads to the open-error
        ' message, and FechaPorta is still called below.
        If locAT = 1 Then
            'Não tem acesso ao dicionário de dados, de modo que, verificar qual o modo de impressão necessário
            glbSQL = "SELECT idModoImpressao FROM PerifericosUsuario WHERE cdUsuario = " & glbCdUsuario
            ' On success the query's rows are read through glbSnapShot; on failure locModo stays 0
            ' and nothing is printed.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                supSMsgBox("Favor acessar a opção dos Periféricos do Usuário e escolher a opção do modo de impressão.", 64)
            Else
                ' The comparison gives a Boolean that converts to -1 or 0, so locModo is nonzero
                ' only when the stored mode is 2, and it stays 0 when the user has no row.
                If Not glbSnapShot.EOF Then locModo = glbSnapShot("idModoImpressao").Value = 2
                glbSnapShot.Close()

                locLinha = glbLinhaAutenticacao.Value
                ' In mode 2 the line goes through FormataTX ending in CrLf, otherwise through
                ' BematechTX ending in Lf; a return of 0 from either is treated as a communication
                ' error.
                If glbSaltaLinha Then
                    If locModo Then
                        locAT = FormataTX(locLinha & vbCrLf, 1, 0, 0, 0, 0)
                    Else
                        locAT = BematechTX(locLinha & vbLf)
                    End If
                    If locAT = 0 Then
                        supSMsgBox("Erro na comunicação da autenticadora", 48)
                    End If
                Else
                    supSMsgBox("Insira o documento para autenticação e pressione OK!", 48)
                    ' In mode 2 the text is bracketed by two command sequences, sent with argument
                    ' 1 before the print and with argument 0 after it; their return values are
                    ' overwritten and not checked.
                    If locModo Then
                        locStringTX = Chr(27) & "~" & Chr(1)
                        locAT = ComandoTX(locStringTX, VB6Methods.Len6(locStringTX))
                        locStringTX = Chr(27) & "a" & Chr(1)
                        locAT = ComandoTX(locStringTX, VB6Methods.Len6(locStringTX))
                        locStringTX = Chr(27) & Chr(15) & locLinha & vbCr
                        locAT = BematechTX(locStringTX)
                        locStringTX = Chr(27) & "~" & Chr(0)
                        locAT = ComandoTX(locStringTX, VB6Methods.Len6(locStringTX))
                        locStringTX = Chr(27) & "a" & Chr(0)
                        locAT = ComandoTX(locStringTX, VB6Methods.Len6(locStringTX))
                    Else
                        ' AutenticaDoc returns 0 while no document is taken, so the loop retries.
                        ' With locNT starting at 0 the insert prompt shows four times (0 to 3),
                        ' then Yes (6) to the abort question exits. No resets locNT to 0, and the
                        ' increment makes it 1, so later rounds show three prompts.
                        locAT = AutenticaDoc(locLinha, 10000)
                        locNT = 0
                        Do While locAT = 0
                            If locNT <= 3 Then
                                supSMsgBox("Insira o documento para autenticação!", 48)
                            Else
                                If supFMsgBox("Abortar processo de autenticação?", 36, 0) = 6 Then Exit Do
                                locNT = 0
                            End If
                            locAT = AutenticaDoc(locLinha, 10000)
                            locNT = locNT + 1
                        Loop
                    End If
                End If
            End If

        Else
            supSMsgBox("Erro na Abertura da porta de comunicação da autenticadora BEMATECH", 10)
        End If
        ' Runs on every path past the DLL check, including a failed open, and expects 1 on
        ' success.
        If FechaPorta() <> 1 Then supSMsgBox("Erro no fechamento da autenticadora", 48)
        Exit Sub
' Reports any other error with the routine name, the translated error and, when Erl is set, the
' line number.
L0:
        supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_Bematech" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
    End Sub


    ''' <summary>
    ''' Works through the MECAF DLL: it opens a serial channel, then either prints a line in paper
    ''' mode or switches to document mode and polls the status byte around CPValidaDoc. Every exit
    ''' returns the device to paper mode and closes the channel, except the line-mode error path,
    ''' which only closes the channel.
    ''' </summary>
    Private Sub Autentica_Mecafe()

        Dim locLinha As String = ""
        Dim locAT As Short
        Dim locNT As Short

        Try

            locLinha = CStr(glbLinhaAutenticacao.Value)

            ' The channel is opened only for names starting with COM in any case; the close calls
            ' below still run for other names.
            If UCase(Strings.Left(Trim(locPortaComunicacao), 3)) = "COM" Then
                locAT = MECAFW32_AbreCanalDeComunicacao(locPortaComunicacao, CStr(locVelocidadeComunicacao), "8", "N", "10", "10")
            End If

            ' Line mode switches to paper mode before CPImprime; here a nonzero return is the
            ' error code that is shown.
            If glbSaltaLinha = True Then
                locAT = CPModoPE()
                locLinha = locLinha & vbCrLf
                locAT = CPImprime(locLinha, VB6Methods.Len6(locLinha))
                If locAT <> 0 Then
                    supSMsgBox("Erro (" & locAT & ") na comunicação da autenticadora", 48)
                    Beep()
                    locAT = MECAFW32_FechaCanalDeComunicacao()
                    Exit Sub
                End If
            Else
                ' Document handling goes ahead only when CPModoDoc returns 0; otherwise it falls
                ' through to CPModoPE and the channel close.
                locAT = CPModoDoc()
                If locAT = 0 Then
                    'Aqui é espera do documento
                    locAT = CPByteStatus() And 32
                    ' Same counting as the other loops: four insert prompts on the first round,
                    ' then Yes to the abort question switches to paper mode, beeps and closes the
                    ' channel, while No starts a new round of three prompts.
                    locNT = 0
                    Do While locAT = 0
                        If locNT <= 3 Then
                            supSMsgBox("Insira o documento para autenticação!", 48)
                        Else
                            If supFMsgBox("Abortar processo de autenticação?", 36, 0) = 6 Then
                                locAT = CPModoPE()
                                Beep()
                                locAT = MECAFW32_FechaCanalDeComunicacao()
                                Exit Sub
                            Else

                                locNT = 0
                            End If
                        End If
                        locAT = CPByteStatus() And 32
                        locNT = locNT + 1
                    Loop

                    ' CPValidaDoc results 0 and 13 are accepted, and 13 first waits for bit 128 of
                    ' the status byte with an insert-correctly prompt; any other result is shown
                    ' in the remove-document message with its code.
                    locAT = CPValidaDoc(locLinha, VB6Methods.Len6(locLinha))
                    If locAT = 0 Or locAT = 13 Then
                        If locAT = 13 Then
                            locNT = 0
                            locAT = CPByteStatus() And 128
                            Do While locAT = 0
                                If locNT <= 3 Then
                                    supSMsgBox("Insira o documento corretamente para autenticação!", 48)
                                Else
                                    If supFMsgBox("Abortar processo de autenticação?", 36, 0) = 6 Then
                                        locAT = CPModoPE()
                                        Beep()
                                        locAT = MECAFW32_FechaCanalDeComunicacao()
                                        Exit Sub
                                    Else
                                        locNT = 0
                                    End If
                                End If
                                locAT = CPByteStatus() And 128
                                locNT = locNT + 1
                            Loop
                        End If

                        ' After validation, waits until bit 32 clears, so the routine returns only
                        ' once the document is taken out or the user aborts.
                        locAT = CPByteStatus() And 32
                        locNT = 0
                        Do While locAT
                            If locNT <= 3 Then
                                supSMsgBox("Retire o documento autenticado!", 48)
                            Else
                                'Aqui acusamos o erro na tela..
                                If supFMsgBox("Abortar processo de autenticação?", 36, 0) = 6 Then
                                    locAT = CPModoPE()
                                    Beep()
                                    locAT = MECAFW32_FechaCanalDeComunicacao()
                                    Exit Sub
                                Else
                                    locNT = 0
                                End If
                            End If
                            locAT = CPByteStatus() And 32
                            locNT = locNT + 1
                        Loop
                    Else
                        supSMsgBox("Retire o documento autenticado! (" & locAT & ")", 48)
                    End If
                End If
                ' Returns the device to paper mode whether validation ran or CPModoDoc failed.
                locAT = CPModoPE()
            End If

            Beep()

            locAT = MECAFW32_FechaCanalDeComunicacao()

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_Mecafe" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub


    ''' <summary>
    ''' Prints through the report library configured with AUTENTICA.PRN instead of calling a device
    ''' DLL.
    ''' </summary>
    Private Sub Autentica_Padrao()

        Dim locLinha As String = ""

        Try
            If glbSaltaLinha = False Then
                supSMsgBox("Insira o documento para autenticação e pressione OK!", 64)
            End If

            locLinha = VB6Methods.String6(48, " ")

            supParametrosConfiguracaoRelatorio("C", -1, "AUTENTICA.PRN", 0, 0, 1)
            ' A False result from supInicializaRelatorio ends the routine without printing or
            ' calling supFinalizaRelatorio.
            If supInicializaRelatorio(333, "<NDL><1/6><SR><NP><NUNCA_FAZ_COMPOSICAO>", Nothing) = False Then
                Exit Sub
            End If

            locLinha = glbLinhaAutenticacao.Value
            ' Line mode prints with an empty option string and document mode with <CR>.
            If glbSaltaLinha = True Then
                supImprimeLinha(locLinha, "")
            Else
                supImprimeLinha(locLinha, "<CR>")
            End If

            Call supFinalizaRelatorio(Nothing)
            ' tempo holds the routine for about two to three seconds after a document
            ' authentication.
            If Not glbSaltaLinha Then
                tempo()
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_Padrao" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Opens Comm1 on the configured port and sends the line through funAutentica with a
    ''' two-character prefix. funAutentica returns only after the output buffer drains, and the port
    ''' is closed after that.
    ''' </summary>
    Private Sub Autentica_Print_Plus()

        On Error GoTo L5
        ' This handler replaces the one set on the line before, so errors land at L4.
        On Error GoTo L4

        ' Only COM1 to COM4 are mapped; any other name leaves Comm1.CommPort as it was.
        Select Case Trim(Me.locPortaComunicacao)
            Case Is = "COM1"
                Comm1.CommPort = 1
            Case Is = "COM2"
                Comm1.CommPort = 2
            Case Is = "COM3"
                Comm1.CommPort = 3
            Case Is = "COM4"
                Comm1.CommPort = 4
        End Select
        ' The MSComm settings string is baud,parity,data,stop, so a speed of 9600 gives
        ' 9600,S,8,1: space parity, 8 data bits and 1 stop bit.
        Comm1.Settings = locVelocidadeComunicacao & ",S,8,1"
        Comm1.PortOpen = True
        ' Appends to the global itself, so each line-mode call adds Chr(27) & Chr(10) again to
        ' whatever the global still holds.
        If glbSaltaLinha Then glbLinhaAutenticacao.Value += Chr(27) & Chr(10)
        Call funAutentica(VB6VariantMethods.Chr6(29) & VB6VariantMethods.Chr6(5) & glbLinhaAutenticacao.Value)
        Comm1.PortOpen = False
        If Not glbSaltaLinha Then
            tempo()
        End If
        Exit Sub
L4:
        ' Error 68 (device unavailable) gets a port message; any other error ends the routine with
        ' no message.
        If Err.Number = 68 Then supSMsgBox("Porta " & Me.locPortaComunicacao & " não disponível para a autenticação", 64)
        Exit Sub
L5:
        supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_Print_Plus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
    End Sub

    ''' <summary>
    ''' Same sequence as Autentica_Print_Plus; comparing glbSaltaLinha with 0 gives the same test as
    ''' using it directly.
    ''' </summary>
    Private Sub Autentica_Print_PlusII()

        On Error GoTo L5
        On Error GoTo L4

        Select Case Trim(Me.locPortaComunicacao)
            Case Is = "COM1"
                Comm1.CommPort = 1
            Case Is = "COM2"
                Comm1.CommPort = 2
            Case Is = "COM3"
                Comm1.CommPort = 3
            Case Is = "COM4"
                Comm1.CommPort = 4
        End Select
        Comm1.Settings = locVelocidadeComunicacao & ",S,8,1"
        Comm1.PortOpen = True
        If glbSaltaLinha <> 0 Then glbLinhaAutenticacao.Value += Chr(27) & Chr(10)
        Call funAutentica(VB6VariantMethods.Chr6(29) & VB6VariantMethods.Chr6(5) & glbLinhaAutenticacao.Value)
        Comm1.PortOpen = False
        If Not glbSaltaLinha Then
            tempo()
        End If
        Exit Sub
L4:
        If Err.Number = 68 Then supSMsgBox("Porta " & Me.locPortaComunicacao & " não disponível para a autenticação", 64)
        Exit Sub
L5:
        supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_Print_PlusII" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
    End Sub

    ''' <summary>
    ''' Has no error handler of its own, so exceptions reach the caller's handler; nothing is
    ''' printed when funDarumaInicializa returns False.
    ''' </summary>
    Private Sub Autentica_DARUMA()

        Dim locLinha As String = ""

        locLinha = glbLinhaAutenticacao.Value
        If funDarumaInicializa(locPortaComunicacao) Then
            If glbSaltaLinha = True Then
                subDarumaImprimirTexto(locLinha, "0")
            Else
                subDarumaAutentica(locLinha)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drives the device through the DUAL functions of the DARUMA32 DLL: it sets the port and write
    ''' mode, then retries the print until the call returns 1.
    ''' </summary>
    Private Sub Autentica_SIGTRON()

        Dim locLinha As String = ""
        Dim locAT As Integer
        Dim locNT As Integer

        locLinha = VB6Methods.String6(48, " ")


        On Error GoTo L12

        locLinha = VB6Methods.String6(48, " ")
        locLinha = CStr(glbLinhaAutenticacao.Value)

        ' Error trapping is off for the first call only, to detect a missing DLL; the call is then
        ' repeated under L12 and its result checked.
        On Error Resume Next
        Err.Number = 0
        locAT = Daruma_Registry_DUAL_Porta(locPortaComunicacao)

        If Err.Number <> 0 Then
            supSMsgBox("A DLL DARUMA32.DLL não está na pasta do sistema, ou não foi registrada corretamente.", 64)
            Exit Sub
        End If
        On Error GoTo L12

        locAT = Daruma_Registry_DUAL_Porta(locPortaComunicacao)

        ' Any result but 1 stops the routine; the extra note appears when the port name does not
        ' start with LPT.
        If locAT <> 1 Then
            supSMsgBox("Erro na configuração da Porta " & locPortaComunicacao, 64)
            If Strings.Left(Trim(UCase(locPortaComunicacao)), 3) <> "LPT" Then supSMsgBox("A utilização da impressora está disponível somente para porta LPT", 64)
            Exit Sub
        End If


        locAT = Daruma_Registry_DUAL_ModoEscrita("0")


        If glbSaltaLinha = True Then
            locAT = 0
            locNT = 0
            ' Each pass calls the print first, so every retry is a new print attempt. For locNT 0
            ' to 3 a failed result is shown by its code, and codes not listed show nothing. At
            ' locNT 4, Yes to the abort question exits, and No resets the count to 0, which the
            ' increment makes 1.
            Do While locAT <> 1
                locAT = Daruma_DUAL_ImprimirTexto(locLinha, "0")
                If locNT <= 3 Then
                    'Aguarda impressora
                    Select Case locAT
                        Case 0
                            supSMsgBox("Autenticadora está desligada", 64)
                        Case -27
                            supSMsgBox("Erro genérico.", 64)
                        Case -50
                            supSMsgBox("A Autenticadora não está em linha", 64)
                        Case -51
                            supSMsgBox("Autenticadora está sem papel.", 64)
                        Case -52
                            supSMsgBox("A Autenticadora ainda está inicializando o sistema", 64)
                        Case -53
                            supSMsgBox("Erro de impressão", 64)
                    End Select

                Else
                    'Aqui acusamos o erro na tela..
                    If supFMsgBox("Abortar processo de autenticação na bobina?", 36, 0) = 6 Then Exit Sub
                    locNT = 0
                End If
                locNT = locNT + 1
            Loop
        Else
            locAT = 0
            locNT = 0
            Do While locAT <> 1
                ' Document mode calls Daruma_DUAL_Autenticar and uses the same retry and message
                ' pattern as the line branch.
                locAT = Daruma_DUAL_Autenticar("1", locLinha, "5")


                If locNT <= 3 Then
                    'Aguarda impressora
                    Select Case locAT
                        Case 0
                            supSMsgBox("Autenticadora está desligada", 64)
                        Case -27
                            supSMsgBox("Erro genérico.", 64)
                        Case -50
                            supSMsgBox("A Autenticadora não está em linha", 64)
                        Case -51
                            supSMsgBox("Autenticadora está sem papel.", 64)
                        Case -52
                            supSMsgBox("A Autenticadora ainda está inicializando o sistema", 64)
                        Case -53
                            supSMsgBox("Erro de impressão", 64)
                    End Select

                Else
                    'Aqui acusamos o erro na tela..
                    If supFMsgBox("Abortar processo de autenticação na bobina?", 36, 0) = 6 Then Exit Sub
                    locNT = 0
                End If
                locNT = locNT + 1
            Loop

        End If
        Exit Sub
L12:
        supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_SIGTRON" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
    End Sub

    ''' <summary>
    ''' Only the button bar reaches this routine, because Imprime has no case 10.
    ''' </summary>
    Private Sub Autentica_Quattro()

        Dim locFP As Object = Nothing

        Try

            locLinha = CStr(glbLinhaAutenticacao.Value)
            ' The port is opened as a file, so its name needs a trailing colon; for example LPT1
            ' becomes LPT1:.
            If Strings.Right(Trim(locPortaComunicacao), 1) <> ":" Then locPortaComunicacao = locPortaComunicacao & ":"
            locFP = FreeFile6(0)
            ' FreeFile6 supplies the file number; the port is opened for output and closed after
            ' one line.
            FileOpen6(locFP, locPortaComunicacao, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' Both modes start with Chr(15); document mode adds Chr(27) & "Y" before the text and
            ' CrLf after it.
            If glbSaltaLinha = True Then
                FilePrintLine6(locFP, Chr(15) & locLinha)
            Else
                FilePrintLine6(locFP, Chr(15) & Chr(27) & "Y" & locLinha & vbCrLf)
            End If
            FileClose6(locFP)
            If Not glbSaltaLinha Then
                tempo()
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_Quattro" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Like Autentica_Quattro but writes through clsAutenticadoraPorta; the Using block disposes it
    ''' before tempo runs.
    ''' </summary>
    Private Sub Autentica_TSP()

        Try

            locLinha = CStr(glbLinhaAutenticacao.Value)
            If glbSaltaLinha = False Then
                supSMsgBox("Insira o documento para autenticação e pressione OK!", 64)
            End If

            If Strings.Right(Trim(locPortaComunicacao), 1) <> ":" Then locPortaComunicacao = locPortaComunicacao & ":"

            Using d As New clsAutenticadoraPorta(locPortaComunicacao)
                If glbSaltaLinha = True Then
                    d.ImprimirLinha(locLinha)
                Else
                    ' Document mode sends Chr(27) & "Y", the text and a bare CR through Imprimir;
                    ' line mode leaves the line ending to ImprimirLinha.
                    d.Imprimir(Chr(27) & "Y" & locLinha & vbCr)
                End If
            End Using

            If Not glbSaltaLinha Then
                tempo()
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_TSP" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Same serial sequence as Autentica_Print_PlusII, with L4 again replacing L5 as the active
    ''' handler.
    ''' </summary>
    Private Sub Autentica_ZPM_EF()

        On Error GoTo L5
        On Error GoTo L4

        Select Case Trim(Me.locPortaComunicacao)
            Case Is = "COM1"
                Comm1.CommPort = 1
            Case Is = "COM2"
                Comm1.CommPort = 2
            Case Is = "COM3"
                Comm1.CommPort = 3
            Case Is = "COM4"
                Comm1.CommPort = 4
        End Select
        Comm1.Settings = locVelocidadeComunicacao & ",S,8,1"
        Comm1.PortOpen = True
        If glbSaltaLinha <> 0 Then glbLinhaAutenticacao.Value += Chr(27) & Chr(10)
        Call funAutentica(VB6VariantMethods.Chr6(29) & VB6VariantMethods.Chr6(5) & glbLinhaAutenticacao.Value)
        Comm1.PortOpen = False
        If Not glbSaltaLinha Then
            tempo()
        End If
        Exit Sub
L4:
        If Err.Number = 68 Then supSMsgBox("Porta " & Me.locPortaComunicacao & " não disponível para a autenticação", 64)
        Exit Sub
L5:
        supSMsgBox("O seguinte erro aconteceu na Sub: Autentica_ZPM_EF" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload


    End Sub

    ''' <summary>
    ''' Prints again from the stored device type; unlike Imprime it also calls the routines for
    ''' types 2 to 4 and type 10.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try
            ' Lets pending UI messages run before the hourglass is set and the device routine
            ' blocks.
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            Select Case locTipoMaquina

                Case 1
                    Autentica_Padrao()
                Case 2
                    Autentica_ZPM_EF()
                Case 3
                    Autentica_Print_Plus()
                Case 4
                    Autentica_Print_PlusII()
                Case 5
                    Autentica_Bematech()
                Case 6
                    Autentica_TSP()
                Case 7
                    Autentica_SIGTRON()
                Case 8
                    Autentica_DARUMA()
                Case 9
                    Autentica_Mecafe()
                Case 10
                    Autentica_Quattro()

            End Select


        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_Imprime" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the authentication as soon as the form loads, so no user action is needed for the first
    ''' print.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try
            Imprime()

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Load" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        Try
            ' The tag is cleared before supLimpaForm, so the clearing happens on one paint only.
            If Me.Tag = "#LIMPAR#" Then
                Me.Tag = ""
                Call supLimpaForm(Me)
                Me.KeyPreview = True
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Paint" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

    Private Function funAutentica(ByVal parStr As String) As Short

        Try

            ' The result is set to -1 before the write, so the function returns -1 whether or not
            ' the write fails; callers ignore it.
            funAutentica = -1
            Comm1.Output = parStr
            ' Pumps messages until Comm1.OutBufferCount reaches 0, so callers can close the port
            ' without cutting off the data.
            Do
                DoEvents6()
            Loop While (Comm1.OutBufferCount)

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Function: funAutentica" & vbCrLf & vbCrLf & "Parâmetro(s) da Function:" & vbCrLf & "parStr$ = " & parStr & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Function

    ''' <summary>
    ''' Loads the user's peripheral row and checks, in order, that it exists, that idAutenticadora
    ''' is nonzero and that the port name is not blank. Each failed check shows a message, closes
    ''' the recordset and prints nothing. A False from supCreateRecordset exits here without a
    ''' message.
    ''' </summary>
    Private Sub Imprime()
        On Error GoTo L0
        glbSQL = "SELECT * FROM PerifericosUsuario WHERE cdUsuario = " & glbCdUsuario
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.snpDynaset, glbPlataforma, snpPerifericosUsuario) Then Exit Sub

        If snpPerifericosUsuario.EOF Then
            supSMsgBox("Usuário sem periférico de autenticação cadastrado.", 64)
            snpPerifericosUsuario.Close()
        Else
            If snpPerifericosUsuario("idAutenticadora").Value = 0 Then
                supSMsgBox("Usuário sem autenticadora cadastrada.", 64)
                snpPerifericosUsuario.Close()
            Else
                If Trim(snpPerifericosUsuario("nmPortaAutenticadora").Value) = "" Then
                    supSMsgBox("Porta de Comunicação não cadastrada.", 64)
                    snpPerifericosUsuario.Close()
                Else
                    ' The fields are copied before Close, because the recordset is not read after
                    ' it.
                    Me.locTipoMaquina = snpPerifericosUsuario("idAutenticadora").Value
                    Me.locPortaComunicacao = Trim(snpPerifericosUsuario("nmPortaAutenticadora").Value)
                    ' A stored speed of 0 means the default 9600.
                    Me.locVelocidadeComunicacao = If(snpPerifericosUsuario("nrBitsSegundoAut").Value = 0, 9600, snpPerifericosUsuario("nrBitsSegundoAut").Value)
                    snpPerifericosUsuario.Close()
                    ' Types 2 to 4 only show a message here and type 10 has no case, although the
                    ' button bar calls those routines.
                    Select Case Me.locTipoMaquina
                        Case 1
                            Autentica_Padrao()
                        Case 2
                            supSMsgBox("Rotina em desenvolvimento.", 64)
                        Case 3
                            supSMsgBox("Rotina em desenvolvimento.", 64)
                        Case 4
                            supSMsgBox("Rotina em desenvolvimento.", 64)
                        Case 5
                            Autentica_Bematech()
                        Case 6
                            Autentica_TSP()
                        Case 7
                            Autentica_SIGTRON()
                        Case 8
                            Autentica_DARUMA()
                        Case 9
                            Autentica_Mecafe()
                    End Select
                End If
            End If
        End If

        Exit Sub
L0:
        supSMsgBox("O seguinte erro aconteceu na Sub: Imprime" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
    End Sub

    ''' <summary>
    ''' Busy-waits by comparing hhmmss clock readings as integers. Started at 10:30:15, the target
    ''' is 103017 and the loop ends when the clock reads 103018, about three seconds. Started at
    ''' 10:30:58, the target 103060 never appears and the loop ends at 103100, about two seconds.
    ''' </summary>
    Private Sub tempo()

        Dim FinalHora As Integer
        Dim AtualHora As Integer

        Try
            FinalHora = Format6(Now, "hhmmss", 0, 0) + 2
            Do
                AtualHora = Format6(Now, "hhmmss", 0, 0)
            Loop While (AtualHora <= FinalHora)
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Tempo" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
        End Try

    End Sub

End Class
