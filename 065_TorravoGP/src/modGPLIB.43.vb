' Resets the controls of a form, checks a formatted date, starts the application and opens the
' calculator and calendar tools. Limpa_Campos and LimpaFormNovo both walk the form's Controls6
' collection and pick what to reset by each control's runtime type; LimpaFormNovo also re-enables
' controls. MainGP fills the shared directory, INI path and database globals, and its steps must
' run in order: the database is opened before the support tables, licence and parameter queries
' that use glbDataBaseODBC. Calculadora and Calendario reuse a window that is already open, found
' by its title, before starting a new process.
Partial Public Module modGPLIB



    Public Sub Limpa_Campos(ByVal PForm As VBLibrary.VB6Form)

        '' -----------------------------------------------------------------------
        '' PROCEDIMENTO....: Limpa valores dos itens da tela informada
        '' PARÂMETROS.....:
        ''  -Entrada.: PForm - Nome do formulário a ser apresentado
        ''   -"Sistema"- padrão do sistema - item será ignorado
        '' RETORNO.........:
        '' -----------------------------------------------------------------------

        Dim iContr As Short
        ' Declared as Object so each branch can reach Text, Value, Mask or ListIndex through late
        ' binding once the TypeOf test has picked the type.
        Dim CtlControle As Object = Nothing

        For iContr = 0 To PForm.Controls6.Count - 1
            CtlControle = PForm.Controls6.Item(iContr)
            If TypeOf CtlControle Is VBLibrary.VB6TextBox Then
                ' Text boxes get a single space rather than an empty string.
                CtlControle.Text = " "
            ElseIf TypeOf CtlControle Is VBLibrary.VB6SSCheck Then
                CtlControle.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            ElseIf TypeOf CtlControle Is VBLibrary.VB6CheckBox Then
                CtlControle.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            ElseIf TypeOf CtlControle Is SUControls.SUMask Then
                ' Placeholder masks and letter masks are matched as literal strings, so a mask not
                ' listed here drops to the data-type test at the end.
                If CtlControle.Mask = "##/##/####" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "##/####" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "##/##" Then
                    ' Only the day/month "##/##" mask gets the "__/__" placeholder text; the
                    ' letter form "DD/MM" is emptied like the others.
                    CtlControle.Text = "__/__"
                ElseIf CtlControle.Mask = "####" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "##" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "DD/MM/YYYY" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "MM/YYYY" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "DD/MM" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "YYYY" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "MM" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.DataType = SUControls.SUMaskDataType.MD_STRING Then
                    CtlControle.Text = ""
                Else
                    CtlControle.Text = 0
                End If
            ElseIf TypeOf CtlControle Is VBLibrary.VB6ComboBox Then
                ' A ListIndex of -1 leaves the combo with no item selected.
                CtlControle.ListIndex = -1
            ElseIf TypeOf CtlControle Is VBLibrary.VB6SSOption Then
                CtlControle.Value = False
            ElseIf TypeOf CtlControle Is VBLibrary.VB6OptionButton Then
                CtlControle.Value = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Does the same kind of reset as Limpa_Campos, but it also sets Enabled to True on most
    ''' control types and clears label captions.
    ''' </summary>
    Public Sub LimpaFormNovo(ByVal parTela As VBLibrary.VB6Form)

        '' -----------------------------------------------------------------------
        '' PROCEDIMENTO....: Limpa valores dos itens da tela informada
        '' PARÂMETROS.....:
        ''  -Entrada.: parTela - Nome do formulário a ser apresentado
        '' -----------------------------------------------------------------------

        Dim iContr As Short
        Dim CtlControle As Object = Nothing

        For iContr = 0 To parTela.Controls6.Count - 1
            CtlControle = parTela.Controls6.Item(iContr)

            If TypeOf CtlControle Is VBLibrary.VB6CommandButton Then
                CtlControle.Enabled = True
            ElseIf TypeOf CtlControle Is VBLibrary.VB6Label Then
                ' Labels whose caption ends in ":" are kept as field titles; any other label, such
                ' as a computed value display, is blanked.
                If Right(CtlControle.Caption, 1) <> ":" Then
                    CtlControle.Caption = ""
                End If
            ElseIf TypeOf CtlControle Is VBLibrary.VB6MaskEdBox Then
                CtlControle.Enabled = True
                If CtlControle.Mask = "##/##/####" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "##/####" Then
                    CtlControle.Text = ""
                ElseIf CtlControle.Mask = "##/##" Then
                    CtlControle.Text = "__/__"
                Else
                    CtlControle.Text = ""
                End If
            ElseIf TypeOf CtlControle Is VBLibrary.VB6ComboBox Then
                CtlControle.Enabled = True
                CtlControle.ListIndex = -1
            ElseIf TypeOf CtlControle Is VBLibrary.VB6TextBox Then
                CtlControle.Enabled = True
                CtlControle.Text = ""
            ElseIf TypeOf CtlControle Is VBLibrary.VB6SSOption Then
                CtlControle.Enabled = True
                CtlControle.Value = False
            ElseIf TypeOf CtlControle Is VBLibrary.VB6OptionButton Then
                CtlControle.Enabled = True
                CtlControle.Value = False
            ElseIf TypeOf CtlControle Is VBLibrary.VB6SSCheck Then
                CtlControle.Enabled = True
                CtlControle.Value = False
            ElseIf TypeOf CtlControle Is VBLibrary.VB6CheckBox Then
                ' Plain check boxes are unchecked but their Enabled state is left as it is.
                CtlControle.Value = False
            ElseIf TypeOf CtlControle Is VBLibrary.VB6CommandButton Then

                If CtlControle.Caption = "&Grava" Or _
                   CtlControle.Caption = "&Exclui" Then
                    CtlControle.Enabled = False
                End If
            ElseIf TypeOf CtlControle Is SUControls.SUMask Then
                ' SUMask controls are always emptied here, whatever their mask or data type.
                CtlControle.Enabled = True
                CtlControle.Text = ""
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns -1 for a usable date and 0 otherwise, following the VB convention where -1 is True.
    ''' </summary>
    Public Function LocValidaData(ByVal parData As String) As Short

        'Função para validação da data informada
        'pela propriedade DATA do OBJETO TIME. Válido para
        'objeto MaskEdBox, segundo layout
        'de DATA
        'Retorno
        '-1 ==> Data Válida
        ' 0 ==> Data Inválida

        On Error Resume Next
        ' Starts as valid; On Error Resume Next means a failure while formatting does not raise an
        ' error to the caller.
        LocValidaData = -1

        ' The last four characters of the formatted text are compared as strings; for "15/03/0999"
        ' the year "0999" sorts below "1000", so the result is 0.
        If Right(VBLibrary.VB6Methods.Format6(parData, "dd/mm/yyyy", 0, 0), 4) < "1000" Then
            LocValidaData = 0
        End If

    End Function

    ''' <summary>
    ''' Startup routine. It stores the delegate that gives the main MDI window, then prepares
    ''' globals and the database before the executable name decides how the module starts.
    ''' </summary>
    Public Sub MainGP(ByVal parMdiPrincipalDelegate As Func(Of Object))

        glfMdiPrincipalDelegate = parMdiPrincipalDelegate

        ' These directory lookups run before the error handler is set, so an error here is not
        ' reported through Erro_Inicializacao.
        glbDiretorioTemp = DiretorioTemp()
        glbDiretorioWindows = DiretorioWindows()
        glbDiretorioSystem = DiretorioSystem()

        glbVersaoRelease = "5220100015"

        On Error GoTo Erro_Inicializacao

        ' A failed library initialisation ends the application at once.
        If Not glbRotinas.Inicializa("GPcetil", 5220100) Then
            VBLibrary.VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT 'DISCO

        glbnmSistema = "GPcetil - Gestão de Pessoal"

        'Verifica se já existe alguma estância rodando ?
        If VBLibrary.VB6Methods.App6.PrevInstance Then
            VBLibrary.VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        'Permite que a verificação da existência da base de dados seja feita
        ' no diretório atual

        If Mid(VBLibrary.VB6Methods.App6.Path, 2, 1) = ":" Then
            ' ChDir does not change the current drive, so the drive letter of a path like "D:\..."
            ' is selected first.
            ChDrive(Left(VBLibrary.VB6Methods.App6.Path, 2))
        End If
        ChDir(VBLibrary.VB6Methods.App6.Path)

        ' The DAO system database is taken from the executable's folder, adding a backslash only
        ' when the path does not already end with one.
        VBLibrary.VB6Methods.DBEngine6.SystemDB = VBLibrary.VB6Methods.App6.Path + (IIf(Right(VBLibrary.VB6Methods.App6.Path, 1) = "\", "", "\")) + "SYSTEM.MDA"
        VBLibrary.VB6Methods.DBEngine6.DefaultUser = "TORRAVO"
        VBLibrary.VB6Methods.DBEngine6.DefaultPassword = "<DB_PASSWORD>"

        glbCaminhoArquivoINI = VBLibrary.VB6Methods.App6.Path + If(Right(VBLibrary.VB6Methods.App6.Path, 1) = "\", "", "\") + "GPCETIL.INI"

        ' Replaces the default INI path built just above; an empty result makes the next step fall
        ' back to GPCETIL.INI beside the executable.
        glbCaminhoArquivoINI = Abre_DataBase_CaminhoINI()

        If glbCaminhoArquivoINI = "" Then
            ' A false result from supLePathSistema stops startup before any database is opened.
            If Not supLePathSistema("GPGcetil.mdb@NAOPOSSUIBANCOANEXADO@", VBLibrary.VB6Methods.App6.Path + (IIf(Right(VBLibrary.VB6Methods.App6.Path, 1) = "\", "", "\")) + "GPCETIL.INI", False) Then
                Exit Sub
            End If
        Else
            If Not supLePathSistema("GPGcetil.mdb@NAOPOSSUIBANCOANEXADO@", glbCaminhoArquivoINI, False) Then
                Exit Sub
            End If
        End If

        'VERIFICA COMO MODO NÃO VISUAL
        glbPlataforma = 2

        'CC -> A tela não mostra as colunas de empresa, estabelecimento e centro de custo, porém
        'salva estes dados. Se o dubla custódia está habilitada não ocorre de ficar incosistencia

        'CC -> A tela de Dados Cadastrais mostra a coluna de centro de custo, porém salva
        'o centro de custo do ação aonde foi definido por último. Se o dubla custódia está habilitada
        'ocorre de ficar incosistencia
        glbGenericas.PropriedadeTemporaria("DuplaCustodiaAcao") = True

        ' The INI check and the database opening must come before the role, view and support-table
        ' steps that follow, because those steps query the open database.
        Abre_DataBase_VerificaAquivoINI()
        Abre_Database()

        'Atualiza as ROLES das empresas para refletir no MSSQL
        AtualizarRolEmpresasFisico()

        Dim blnAtualiza As Boolean = False
        ' blnAtualiza is passed to each routine by reference and reset to False before the next
        ' call, so each routine starts from False.
        Cria_Visao_eSocial(blnAtualiza)

        ' Configura o Connection Factory a ser usado no sistema.
        GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.Configure(glbCaminhoArquivoINI, False)

        blnAtualiza = False
        ' If the support tables cannot be updated, the ODBC connection is closed before leaving.
        If Not supAtualizacaoTabelasSuporte(blnAtualiza) Then
            modSUSQL.glbDataBaseODBC.Close()
            Exit Sub
        End If

        If Not funLicModuloOpcional() Then
            modSUSQL.glbDataBaseODBC.Close()
            Exit Sub
        End If

        'Seta o parametro HELP
        subAtribuiArquivoHelp("")

        Dim rsADO As VBLibrary.DAORecordset
        ' Reads the logging flag from Parametros; when no row is returned, glbInUtilizacaoLog
        ' keeps its previous value.
        If supConsultaSQL("SELECT inUtilizacaoLog FROM Parametros", 640, glbDataBaseODBC, rsADO) Then
            If Not rsADO.EOF Then
                glbInUtilizacaoLog = CBool(rsADO("inUtilizacaoLog").Value)
            End If
            rsADO.Close()
        End If

        'Procedimento para início do relógio de integridade
        If InicioChamaIG() Then
            Exit Sub
        End If

        JanelasAtivas = New clsJanelasAtivas(mdiPrincipal, mdiPrincipal.stbMDI)

        ' se o programa que está sendo executado for diferente de "GPAB" e
        ' "GPED" então não precisamos defini-las
        If (UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPAB" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPED" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPEDESC" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPEDCAD" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPEDMOV") Then

            ' Executables not in the GPJ list need a command line. Without one, the startup ends,
            ' showing a message unless the executable is the manager ("GP", "4990102" or
            ' "4990103").
            If UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJCB" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJEX" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJREL" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJIPR" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJAVA" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJREP" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJMAG" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJRO" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GPJMC" Then
                If Trim(Command()) = "" Then
                    If UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GP" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "4990102" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "4990103" Then
                        supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação.", vbCritical)
                    End If
                    Exit Sub
                Else
                    ' The manager executables skip parameter checking and module start-up and
                    ' simply return here.
                    If UCase(VBLibrary.VB6Methods.App6.EXEName) <> "GP" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "4990102" And UCase(VBLibrary.VB6Methods.App6.EXEName) <> "4990103" Then ' Se for irá ser aberto por outro módulo.
                        If Verifica_Parametros() = False Then
                            supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação.", vbCritical)
                            Exit Sub
                        End If
                        Inicializa_Modulo()
                        If ExecutaHierarquiaMenus() Then
                            glbHierarquiaMenus.AtualizaPermissoes()
                        End If
                    End If
                    Exit Sub
                End If
            Else
                ' GPJ executables start without needing a command line, but their parameters must
                ' still pass Verifica_Parametros.
                If Verifica_Parametros() = False Then
                    supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação.", vbCritical)
                    Exit Sub
                End If
                Inicializa_Modulo()
                If ExecutaHierarquiaMenus() Then
                    glbHierarquiaMenus.AtualizaPermissoes()
                End If
                Exit Sub
            End If

        Else
            ' GPAB and the GPED executables need a command line, then update the support tables a
            ' second time before the shared code below.
            If Trim(Command()) = "" Then
                supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação.", vbCritical)
                Exit Sub
            End If
            blnAtualiza = False
            If Not supAtualizacaoTabelasSuporte(blnAtualiza) Then
                Exit Sub
            End If
        End If

        ' Only reached by the GPAB/GPED group; parameters are checked before the module and its
        ' menu permissions are set up.
        If Verifica_Parametros() = False Then
            supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação.", vbCritical)
            Exit Sub
        End If

        ' Inicializamos as variáveis relacionadas ao módulo específico a
        ' partir da sua hierarquia de menus.
        Inicializa_Modulo()

        'Atualiza menus do módulo
        If ExecutaHierarquiaMenus() Then
            glbHierarquiaMenus.AtualizaPermissoes()
        End If

        Exit Sub

' Any error raised after the handler was set shows its translated text and closes the application.
Erro_Inicializacao:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        VBLibrary.VB6Methods.ApplicationExit6()
        Exit Sub
        Resume

    End Sub

    Public Sub Calculadora()

        Dim iHandle As Integer

        ' FindWindow searches by window title only, so any window with the caption "Calculadora"
        ' is brought forward instead of starting a new copy.
        iHandle = FindWindow(vbNullString, "Calculadora")

        If iHandle > 0 Then
            VBLibrary.VB6Methods.AppActivate6("Calculadora", False)
            Exit Sub
        End If

        ' Calc.exe is looked for in the Windows folder first, then in the System folder; style 1
        ' opens it as a normal window with focus.
        If VBLibrary.VB6Methods.Dir6(glbDiretorioWindows + "\Calc.exe", FileAttribute.Normal) <> "" Then
            Shell(glbDiretorioWindows + "\Calc.exe", 1)
            Exit Sub
        End If

        If VBLibrary.VB6Methods.Dir6(glbDiretorioSystem + "\Calc.exe", FileAttribute.Normal) <> "" Then
            Shell(glbDiretorioSystem + "\Calc.exe", 1)
            Exit Sub
        End If

        supSMsgBox("Não foi encontrado o utilitário Calc.exe.", vbCritical)

    End Sub

    Public Sub Calendario()

        '' -----------------------------------------------------------------------
        '' PROCEDIMENTO....: Carrega programa visual de calendário que é chamado
        ''                   por alguns formulários do sistema.
        '' PARÂMETROS.....:
        ''  -Entrada.: .
        '' RETORNO.........: .
        '' -----------------------------------------------------------------------

        Dim intRetorno As Integer

        intRetorno = FindWindow(vbNullString, "Calendário GP")

        ' Any nonzero window handle counts as True, so an open calendar window is activated
        ' instead of starting a new one.
        If intRetorno Then
            VBLibrary.VB6Methods.AppActivate6("Calendário GP", False)
            Exit Sub
        End If

        ' A command line containing "#DESENVOLVIMENTO#" or "Teste" starts the calendar from a
        ' fixed path; otherwise GPCalendario.exe is run from the application folder.
        If InStr(Command(), "#DESENVOLVIMENTO#") > 0 Or InStr(Command(), "Teste") > 0 Then
            supExecutaShell("C:\JALBENIA\GPcetil\GPCalendario.exe", 1)
        Else
            Shell(VBLibrary.VB6Methods.App6.Path + "\GPCalendario.exe", 1)
        End If


    End Sub

End Module
