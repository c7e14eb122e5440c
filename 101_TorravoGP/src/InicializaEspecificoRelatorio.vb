' Prepares the application before the main module runs. It resolves the system directories, stops
' a second running copy, and moves the working drive and directory to the application folder. It
' then points the DBEngine at the workgroup file and default credentials, finds the INI file and
' the database path, and opens the database. Before initializing the module it checks the launch
' parameters. Errors after the handler is installed show a translated message and end the
' application, while a failed parameter check closes the database and returns False.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VB6 = VBLibrary.VB6Methods

Module InicializaEspecificoRelatorio

    '-------------------------------------------------------------------------------
    '   Nome : Inicializa()
    '-------------------------------------------------------------------------------
    '   Objetivo  : Inicializar o ambiente
    '
    '   Parametro Entrada   : ----------
    '------------------------------------
    '   Parametro Saida     : Verdadeiro/Falso
    '------------------------------------
    '3.0.1.0
    '-------------------------------------------------------------------------------
    '   Data      :
    '   Programador:
    '-------------------------------------------------------------------------------
    '5.02.00.00
    '-------------------------------------------------------------------------------
    '   Data      : 03/07/2014
    '   Comentário: Adaptado para o banco "GPGcetil"
    '-------------------------------------------------------------------------------
    '
    Function Inicializa() As Boolean
        ' The result starts as True, and only the parameter check below sets False, so the early
        ' Exit Function paths after supLePathSistema still return True.
        Inicializa = True
        glbDiretorioTemp = DiretorioTemp()
        glbDiretorioWindows = DiretorioWindows()      'Dados do [Paths]
        glbDiretorioSystem = DiretorioSystem()
        ' The handler is installed only after the three directory lookups, so a failure in them is
        ' not routed to Err_Inicializa.
        On Error GoTo Err_Inicializa
        VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        glbnmSistema = "GPcetil - Gestão de Pessoal"
        ' A second running copy is ended at once through ApplicationExit6 followed by End.
        If VB6.App6.PrevInstance Then
            ApplicationExit6()
            End
        End If
        Dim user As Object : user = "" 'nome do usuário (vide função supRetornaUser ou aplic)
        Dim pwd As Object : pwd = "" 'senha (vide função supCriaSenha ou aplic)
        user = "APPUSER" 'Como exemplificado acima, substituir também o DBEngine
        pwd = "<DB_PASSWORD>" 'por "aplic.DBEngine": conforme necessidade do Access.
        ' A path with a drive letter, such as "C:\App", switches to that drive first so ChDir acts
        ' on the right drive; paths without one skip this.
        If Mid(VB6.App6.Path, 2, 1) = ":" Then
            ChDrive(Left(VB6.App6.Path, 2)) 'caminho
        End If
        ChDir(VB6.App6.Path) 'obtenção do
        VB6.App6.HelpFile = VB6.App6.Path & "\GP_Principal.CHM"
        ' The backslash is added only when the path lacks a trailing one, so both "C:\App" and
        ' "C:\App\" give "C:\App\SYSTEM.MDA".
        VB6.DBEngine6.SystemDB = VB6.App6.Path & If(Right(VB6.App6.Path, 1) = "\", "", "\") & "SYSTEM.MDA"
        VB6.DBEngine6.DefaultUser = user 'Essas duas linhas devem ser usadas quando insere matricula
        VB6.DBEngine6.DefaultPassword = pwd
        glbCaminhoArquivoINI = VB6.App6.Path & If(Right(VB6.App6.Path, 1) = "\", "", "\") & "GPCETIL.INI"
        ' This replaces the path built on the line above; an empty result falls back to
        ' GPCETIL.INI in the application folder.
        glbCaminhoArquivoINI = Abre_DataBase_CaminhoINI()
        If glbCaminhoArquivoINI = "" Then
            ' Platform 1 passes the plain database name, and any other value adds the
            ' @NAOPOSSUIBANCOANEXADO@ marker.
            If glbPlataforma = 1 Then
                If Not supLePathSistema("GPGcetil.mdb", VB6.App6.Path & If(Right(VB6.App6.Path, 1) = "\", "", "\") & "GPCETIL.INI", False) Then Exit Function
            Else
                If Not supLePathSistema("GPGcetil.mdb@NAOPOSSUIBANCOANEXADO@", VB6.App6.Path & If(Right(VB6.App6.Path, 1) = "\", "", "\") & "GPCETIL.INI", False) Then Exit Function
            End If
        Else
            If Not supLePathSistema("GPGcetil.mdb@NAOPOSSUIBANCOANEXADO@", glbCaminhoArquivoINI, False) Then Exit Function
        End If
        ' The platform is set to 1 whatever value the branch above used, before the INI check and
        ' the database open.
        glbPlataforma = 1
        Abre_DataBase_VerificaAquivoINI()
        Abre_Database()
        glbGenericas.CodigoIdentificadorSistema = "GPcetil"
        glbGenericas.VersaoSistema = 5220100

        ' Resume Next lets an error in the connection check be read through Err().Number below,
        ' and a nonzero number ends the application.
        On Error Resume Next
        If glbPlataforma <> 1 Then
            If glbDataBaseODBC.Connect = "" Then

            End If
        End If

        If Err().Number <> 0 Then
            ApplicationExit6()
            End
        End If

        On Error GoTo Err_Inicializa
        ' A zero result ends initialization with False; the database is closed only on platform 1,
        ' which the assignment above guarantees.
        If Verifica_Parametros() = 0 Then
            supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação!", 16)
            If glbPlataforma = 1 Then
                glbDatabase.Close()
            End If
            Return False
        End If
        Inicializa_Modulo()
        Exit Function

Err_Inicializa:
        ' Errors raised after the handler was installed land here, and the application exits after
        ' the message.
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        ApplicationExit6()
        Exit Function
        Resume
        Exit Function
    End Function
End Module
