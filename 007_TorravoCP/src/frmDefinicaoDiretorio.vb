' Lets the user pick an entity and fiscal year from the rows of an INI file, then publishes the
' chosen row as the program's global directory, year and SQL prefix. funMontaListaCaminhos opens
' the file through AbreINI and puts each line in the shared locCampos field. CarregaDadosINI
' parses and normalizes that line, and subInsereContainer filters it into glfListaCaminhos.
' MostraJanela either picks a row without showing the form, when there is one row or a remembered
' choice that passes funPodeSelecionarExercicio, or it fills both combos and shows the form
' modally until sbbButtonBar_Grava or a close unloads it. The selection is the current record of
' glfListaCaminhos: whatever row its cursor rests on afterwards is what sugMontaVariaveisGlobais
' receives.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Utils
Imports System.Text
Public Class frmDefinicaoDiretorio
    ''' <summary>
    ''' Holds the INI line being parsed: funMontaListaCaminhos sets it and CarregaDadosINI reads it,
    ''' so for every line the two must run in that order.
    ''' </summary>
    Dim locCampos As String = ""
    'Dados do INI
    Dim glfArquivo As Integer
    ''' <summary>
    ''' Only MostraJanela and sbbButtonBar_Grava set it; MostraJanela reads it after the modal form
    ''' closes to decide whether to publish the current row.
    ''' </summary>
    Dim glfResultado As Boolean
    ''' <summary>
    ''' One row per accepted INI line; its current record is the selection read by MostraJanela and
    ''' funPodeSelecionarExercicio.
    ''' </summary>
    Dim glfListaCaminhos As clsContainer
    ''' <summary>
    ''' One row per distinct reduced prefix, backing cboEntidade; its Index is stored as each combo
    ''' item's data.
    ''' </summary>
    Dim glfListaEntidade As clsContainer
    ''' <summary>
    ''' Entity name last shown in cboEntidade, compared in cboEntidade_Leave to detect a change.
    ''' </summary>
    Dim glfEntidadeSelecionada As String = ""
    Dim glfSistema As enumSistema

    Dim glfInicializandoSistema As Boolean
    Dim glfModulo As enumModulo
    ''' <summary>
    ''' When non-blank, only INI lines whose SQL prefix equals this value are loaded (see
    ''' CarregaDadosINI).
    ''' </summary>
    Dim glfPrefixoSQLServico As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Counts the list built by the last load; MostraJanela releases that list at its end, so a
    ''' load must come before this call.
    ''' </summary>
    Public ReadOnly Property QuantidadeDeRegistros() As Integer
        Get
            Return glfListaCaminhos.Count
        End Get
    End Property

    ''' <summary>
    ''' Loads only rows with the given prefix, without showing the form, and returns how many were
    ''' accepted; the prefix is also kept for later calls to ObterListaCaminhos and MostraJanela.
    ''' </summary>
    Public Function CarregaBaseServico(parPreficoSQLServico As String) As Integer
        glfPrefixoSQLServico = parPreficoSQLServico
        funMontaListaCaminhos(glfPrefixoSQLServico)
        Return QuantidadeDeRegistros
    End Function

    ''' <summary>
    ''' Recreates the container empty on every load, so rows from an earlier read never carry over.
    ''' </summary>
    Private Sub subMontaContainer()
        glfListaCaminhos = New clsContainer
        glfListaCaminhos.AddField("dtExercicio", 4)
        glfListaCaminhos.AddField("nmEntidade", 5)
        glfListaCaminhos.AddField("dsCaminhoDiretorio", 5)
        glfListaCaminhos.AddField("dsPrefixoSQL", 5)
        glfListaCaminhos.AddField("dsPrefixoReduzido", 5)

    End Sub


    ''' <summary>
    ''' Receives an already trimmed name and returns it unchanged unless both the domain check and
    ''' the bracket test hold.
    ''' </summary>
    Private Function funAjustaNomeEntidade(parnmEntidade As String) As String
        Dim vllimpeza As String = ""
        Dim vlresultado As String = parnmEntidade
        If PropriedadesComputador.DominioJalbenia Then
            ' This applies only in the Jalbenia domain. A leading six-character tag such as
            ' "[0001]" is removed wherever it occurs in the name, so "[0001] Nome" becomes "Nome"
            ' after the caller's Trim.
            If Mid(parnmEntidade, 1, 1) = "[" AndAlso Mid(parnmEntidade, 6, 1) = "]" Then
                vllimpeza = Mid(parnmEntidade, 1, 6)
                vlresultado = Replace(parnmEntidade, vllimpeza, "", 1)
            End If
        End If
        Return vlresultado
    End Function

    Private Function funPodeInserirLinha(pardtExercicio As Integer, parnmEntidade As String) As Boolean
        Dim vlDtExercicioLInhaComando As Integer
        Dim vlEntidadeLinhaComando As String = ""
        subBuscaDadosLinhaComando(vlDtExercicioLInhaComando, vlEntidadeLinhaComando)
        ' With a positive year on the command line, only lines matching both that year and that
        ' entity are kept: "#EXERCICIO:Y#ENTIDADE:Nome#" rejects a year-Y row with another name
        ' and a Nome row for another year. Without the tags the year is 0 and every line passes.
        If vlDtExercicioLInhaComando > 0 And (pardtExercicio <> vlDtExercicioLInhaComando Or parnmEntidade <> vlEntidadeLinhaComando) Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub subInsereContainer(pardtExercicio As Integer, parnmEntidade As String, pardsCaminhoDiretorio As String, pardsPrefixoSQL As String)
        ' Years of 2012 or earlier are dropped, which also discards lines whose year field did not
        ' parse and became 0.
        If pardtExercicio > 2012 Then
            If Trim(parnmEntidade) <> "" AndAlso Trim(pardsCaminhoDiretorio) <> "" AndAlso Trim(pardsPrefixoSQL) <> "" Then
                ' The year plus SQL prefix pair acts as the row key: a later INI line with the
                ' same pair is ignored, so the first occurrence wins.
                If Not glfListaCaminhos.LocateWhere("dtExercicio=" & pardtExercicio & " AND " & "dsPrefixoSQL = " & funSQLAjustaString(Trim(pardsPrefixoSQL)), True) Then
                    ' The bracket tag is stripped before the command-line comparison, so the
                    ' command line must name the entity without it.
                    parnmEntidade = funAjustaNomeEntidade(Trim(parnmEntidade))
                    If funPodeInserirLinha(pardtExercicio, parnmEntidade) Then
                        glfListaCaminhos.Insert()
                        glfListaCaminhos.FieldByName("dtExercicio").AsInteger = pardtExercicio
                        glfListaCaminhos.FieldByName("nmEntidade").AsString = Trim(parnmEntidade)
                        glfListaCaminhos.FieldByName("dsCaminhoDiretorio").AsString = Trim(pardsCaminhoDiretorio)
                        glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString = Trim(pardsPrefixoSQL)
                        ' The reduced prefix is the SQL prefix minus its last three characters, so
                        ' a seven-character prefix keeps its first four. Rows sharing it are
                        ' treated as years of one entity by the combos and by
                        ' funPosicionaContainer.
                        glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString = Mid(glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString, 1, Len6(glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString) - 3)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the SQL prefix saved by subGravaOpcaoSelecionada, or an empty string when nothing
    ''' was saved.
    ''' </summary>
    Private Function funRetornaOpcaoSelecionadaAnteriormente() As String
        Return GetSetting("Jalbenia\CP", "Abertura", "Entidade", "")
    End Function

    ''' <summary>
    ''' "S" if the remember box was checked at the last confirmation, "N" if not, empty if never
    ''' saved.
    ''' </summary>
    Private Function funRetornaOpcaoLembrar() As String
        Return GetSetting("Jalbenia\CP", "Abertura", "LembrarOpcao", "")
    End Function

    Private Sub subGravaOpcaoSelecionada(parPrefixoSelecionado As String)
        SaveSetting("Jalbenia\CP", "Abertura", "Entidade", parPrefixoSelecionado)
        ' Both values are written on every confirmation, so unchecking the box stops the automatic
        ' choice at the next start even though the prefix stays stored.
        SaveSetting("Jalbenia\CP", "Abertura", "LembrarOpcao", IIf(chkLembrarOpcao.Value = VBRUN.CheckBoxConstants.vbChecked, "S", "N"))
    End Sub

    Private Sub subBuscaDadosLinhaComando(ByRef parExercicioLinhaComando As Integer, ByRef parEntidadeLinhaComando As String)
        Dim vlPosicaoExercicioLinhaComando As Integer
        Dim vlPosicaoEntidadeLinhaComando As Integer

        vlPosicaoExercicioLinhaComando = InStr(1, Command(), "#EXERCICIO:")
        vlPosicaoEntidadeLinhaComando = InStr(1, Command(), "#ENTIDADE:")

        parExercicioLinhaComando = 0
        parEntidadeLinhaComando = ""
        ' Both tags must be present; with only one, the outputs stay 0 and "", which
        ' funPodeInserirLinha treats as no restriction.
        If vlPosicaoExercicioLinhaComando <> 0 And vlPosicaoEntidadeLinhaComando <> 0 Then
            ' Skips past the tags themselves: "#EXERCICIO:" is 11 characters and "#ENTIDADE:" is
            ' 10.
            vlPosicaoExercicioLinhaComando = vlPosicaoExercicioLinhaComando + 11
            vlPosicaoEntidadeLinhaComando = vlPosicaoEntidadeLinhaComando + 10
            ' Exactly four characters are read as the year; Val yields 0 if they are not digits.
            parExercicioLinhaComando = Val(Mid(Command(), vlPosicaoExercicioLinhaComando, 4))
            ' The entity runs up to the next "#" after its start, so the command line must have a
            ' "#" after it.
            parEntidadeLinhaComando = Mid(Command(), vlPosicaoEntidadeLinhaComando, InStr(vlPosicaoEntidadeLinhaComando, Command(), "#") - vlPosicaoEntidadeLinhaComando)

        End If
    End Sub

    Private Function funMontaListaCaminhos(parPrefixoSQLDefault As String) As Boolean
        subMontaContainer()
        ' AbreINI errors are caught by checking Err right after the call; the list is already
        ' recreated empty, so a failed open leaves zero rows and a False return.
        On Error Resume Next
        Err.Number = 0

        AbreINI()
        If Err.Number <> 0 Then
            MsgBox6("Erro de Abertura do Arquivo 'CPCETIL.INI'", vbCritical, "Mensagem")
            ' Returns False, which MostraJanela treats as no selection and ObterListaCaminhos
            ' turns into Nothing.
            Exit Function
        End If

        Do Until EOF6(glfArquivo)
            locCampos = FileLineInput6(glfArquivo)
            ' Each call adds at most one row; malformed lines are skipped inside CarregaDadosINI.
            CarregaDadosINI(parPrefixoSQLDefault)
        Loop

        FileClose6(glfArquivo)
        Return True
    End Function

    ''' <summary>
    ''' Re-reads the file on every call, replacing any earlier list with the file's current
    ''' contents.
    ''' </summary>
    Public Function ObterListaCaminhos() As clsContainer
        If Not funMontaListaCaminhos(glfPrefixoSQLServico) Then
            Return Nothing
        End If
        Return glfListaCaminhos
    End Function

    ''' <summary>
    ''' Verifica qual opção foi selecionada anteriormente
    ''' Tela somente será exibida caso exista mais de um registro no CPCETIL.INI e não tenha sido escolhido para não apresentar mais a mensagem
    ''' Carrega os dados das combos e posiciona grid 
    ''' </summary>
    ''' <param name="parSistema"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MostraJanela(parSistema As enumSistema, Optional ByVal parInicializandoSistema As Boolean = True, Optional ByVal parModulo As enumModulo = enumModulo.MODULO_NENHUM) As Boolean
        Dim sql As New StringBuilder

        sbbButtonBar.ClosingMessage = False
        glfResultado = False
        glfSistema = parSistema
        glfModulo = parModulo
        ' glfResultado starts False so that closing the form without confirming yields no
        ' selection.
        MostraJanela = False
        glfInicializandoSistema = parInicializandoSistema

        subPreencheNomeTela(parSistema)

        If Not funMontaListaCaminhos(glfPrefixoSQLServico) Then
            glfResultado = False
        ElseIf glfListaCaminhos.Count = 1 Then
            glfResultado = True
        ElseIf glfListaCaminhos.Count = 0 Then
            glfResultado = False
            supSMsgBox("Não foi possível carregar as informações " & _
                        "de acesso do arquivo 'CPCETIL.INI' ", vbInformation + vbOKOnly + vbApplicationModal)
        Else
            subPreencheComboEntidade()
            ' The form is shown only when funMostraTelaSelecao asks for it; otherwise that
            ' function has already put the cursor on the remembered row.
            If funMostraTelaSelecao(parSistema) Then
                If Environment.UserInteractive Then
                    ZOrder(0)
                    Me.WindowState = FormWindowState.Normal
                    ' Modal show: execution resumes here only after sbbButtonBar_Grava or a close
                    ' unloads the form, and glfResultado tells which happened.
                    Me.Show(1, Nothing)
                Else
                    ' Without an interactive session nobody can choose, so the situation is traced
                    ' and raised as an exception instead of blocking on a modal form.
                    sql.Clear()
                    sql.AppendLine("                                                                          ")
                    sql.AppendLine("Objeto: frmDefinicaoDiretorio                                             ")
                    sql.AppendLine("       Funcao: MostraJanela                                               ")
                    sql.AppendLine("              Dados :  Existe mais de um registro no arquivo 'CPCETIL.INI ")
                    sql.AppendLine("                       Será utilizada a opção selecionada por padrão      ")
                    Trace.Fail(sql.ToString)
                    Throw New InvalidOperationException(sql.ToString)
                End If
            Else
                glfResultado = True
            End If
        End If

        If glfResultado Then
            ' Publishes whatever row the container's cursor rests on at this point.
            sugMontaVariaveisGlobais(glfListaCaminhos.FieldByName("dsCaminhoDiretorio").AsString, _
                                     glfListaCaminhos.FieldByName("dtExercicio").AsInteger, _
                                     glfListaCaminhos.FieldByName("nmEntidade").AsString, _
                                     glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString)

            ' Returns True only if the globals ended up with a positive year and a non-empty
            ' prefix.
            If Val(glbExercicio) > 0 And glbPrefixoSql <> "" Then
                MostraJanela = True
            End If

        End If

        ' Both containers are released here, so any later use must reload the file.
        Unload6(Me)
        glfListaCaminhos = Nothing
        glfListaEntidade = Nothing

    End Function

    ''' <summary>
    ''' verifica se deve mostrar a tela no form_load
    ''' No IA não é mais apresentado opção inicial, sempre carrega o ultimo exercicio
    ''' No IAWin é apresentado a opção Lembrar da mensagem inicial 
    ''' </summary>
    ''' <param name="parSistema"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funMostraTelaSelecao(parSistema As enumSistema) As Boolean
        Dim vlNmEntidadeUltimaOpcao As String = ""
        Dim vlSelecionouMesmoAno As Boolean
        ' Outside start-up the form is always shown. TORRAVO_IA always shows it, without the
        ' remember option.
        If Not glfInicializandoSistema Then
            Return True
        End If
        If parSistema = enumSistema.TORRAVO_IA Then
            chkLembrarOpcao.Visible = False
            Return True
        End If

        ' Defaults to showing the form. It is skipped only when the remember flag is "S", the
        ' remembered prefix is still in the file and that row passes funPodeSelecionarExercicio.
        funMostraTelaSelecao = True
        If funRetornaOpcaoLembrar() = "S" Then
            vlNmEntidadeUltimaOpcao = funRetornaOpcaoSelecionadaAnteriormente()
            ' A successful Locate also leaves the cursor on the remembered row, which MostraJanela
            ' then publishes.
            If glfListaCaminhos.Locate("dsPrefixoSQL", vlNmEntidadeUltimaOpcao) Then
                If funPodeSelecionarExercicio(vlSelecionouMesmoAno) Then
                    funMostraTelaSelecao = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True without moving the cursor when the list has one row, and False when no row has
    ''' that entity name.
    ''' </summary>
    Private Function funPosicionaContainer(parnmEntidade As String, pardtExercicio As Integer) As Boolean
        Dim pardsPrefixoReduzido As String = ""

        If glfListaCaminhos.Count = 1 Then
            funPosicionaContainer = True
        ElseIf glfListaCaminhos.Locate("nmEntidade", parnmEntidade) Then
            pardsPrefixoReduzido = glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString
            funPosicionaContainer = glfListaCaminhos.LocateWhere("dsPrefixoReduzido = " & funSQLAjustaString(pardsPrefixoReduzido) & _
                                        " AND dtExercicio = " & pardtExercicio, True)
        End If

    End Function

    Private Sub subPreencheComboEntidade()
        Dim vlEntidadeDefault As String = ""
        Dim vlDsPrefixoMostra As String = ""
        glfEntidadeSelecionada = ""

        glfListaEntidade = New clsContainer
        glfListaEntidade.AddField("nmEntidade", 5)
        glfListaEntidade.AddField("dsPrefixo", 5)

        ' Newest years come first, so the first row seen for each reduced prefix supplies the name
        ' shown in the combo.
        glfListaCaminhos.OrderBy("dtExercicio DESC, nmEntidade")
        glfListaCaminhos.MoveFirst()
        Do While Not glfListaCaminhos.EOF
            If Not glfListaEntidade.Locate("dsPrefixo", glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString) Then
                glfListaEntidade.Insert()
                glfListaEntidade.FieldByName("nmEntidade").AsString = glfListaCaminhos.FieldByName("nmEntidade").AsString
                glfListaEntidade.FieldByName("dsPrefixo").AsString = glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString

                ' The default is the first row, newest first, whose year is not after the current
                ' one: if the current year is Y, a row for Y+1 is passed over and the newest row
                ' for Y or earlier wins.
                If vlEntidadeDefault = "" And _
                    glfListaCaminhos.FieldByName("dtExercicio").AsInteger <= Year(Now) Then
                    vlEntidadeDefault = glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString
                End If

            End If
            glfListaCaminhos.MoveNext()
        Loop

        glfListaEntidade.OrderBy("nmEntidade")
        glfListaEntidade.MoveFirst()
        Do While Not glfListaEntidade.EOF
            ' The item data is the entity container's Index, which sugPosicionaCombo uses below to
            ' select the same entry.
            sugInsereRegistroCombo(cboEntidade, glfListaEntidade.FieldByName("nmEntidade").AsString, glfListaEntidade.Index)
            glfListaEntidade.MoveNext()
        Loop

        ' With a single entity the combo is disabled, leaving only the year to choose.
        If cboEntidade.ListCount = 1 Then
            cboEntidade.Enabled = False
        End If

        vlDsPrefixoMostra = funRetornaOpcaoSelecionadaAnteriormente()
        chkLembrarOpcao.Value = IIf(funRetornaOpcaoLembrar() = "S", VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)

        Dim vlDtExecicioPosicao As Integer
        ' Priority for the initial selection: the remembered prefix, then the computed default,
        ' then the first entity with no preferred year.
        If vlDsPrefixoMostra <> "" And glfListaCaminhos.Locate("dsPrefixoSQL", vlDsPrefixoMostra) Then
            glfListaEntidade.Locate("dsPrefixo", glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString)
            vlDtExecicioPosicao = glfListaCaminhos.FieldByName("dtExercicio").AsInteger
        ElseIf vlEntidadeDefault <> "" And glfListaCaminhos.Locate("dsPrefixoSQL", vlEntidadeDefault) Then
            glfListaEntidade.Locate("dsPrefixo", glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString)
            vlDtExecicioPosicao = glfListaCaminhos.FieldByName("dtExercicio").AsInteger
        Else
            glfListaEntidade.MoveFirst()
            vlDtExecicioPosicao = 0
        End If

        glfEntidadeSelecionada = glfListaEntidade.FieldByName("nmEntidade").AsString
        sugPosicionaCombo(cboEntidade, glfListaEntidade.Index)
        subPreencheComboExercicio(glfEntidadeSelecionada, vlDtExecicioPosicao)
    End Sub

    ''' <summary>
    ''' Lists every year of the entity's reduced prefix, in the container's current order, and
    ''' selects one of them.
    ''' </summary>
    Private Sub subPreencheComboExercicio(parnmEntidade As String, pardtExercicio As Integer)
        Dim vlDsPrefixo As String = ""
        Dim vlExercicioDefault As Integer = 0
        Dim pardtExercicioMenor As Integer = 0

        ' The name is resolved to its reduced prefix, so all years of the entity appear even if
        ' their names differ.
        glfListaEntidade.Locate("nmEntidade", parnmEntidade)
        vlDsPrefixo = glfListaEntidade.FieldByName("dsPrefixo").AsString

        cboExercicio.Clear()
        glfListaCaminhos.MoveFirst()
        Do While Not glfListaCaminhos.EOF
            If vlDsPrefixo = glfListaCaminhos.FieldByName("dsPrefixoReduzido").AsString Then
                sugInsereRegistroCombo(cboExercicio, glfListaCaminhos.FieldByName("dtExercicio").AsString, _
                                        glfListaCaminhos.FieldByName("dtExercicio").AsInteger)
                ' Keeps the first matching year in the current order as the last-resort choice
                ' below.
                If pardtExercicioMenor = 0 Then
                    pardtExercicioMenor = glfListaCaminhos.FieldByName("dtExercicio").AsInteger
                End If
                ' Tracks the largest year not after the current date; with years Y+1 and Y listed
                ' and the current year Y, the default is Y.
                If vlExercicioDefault < glfListaCaminhos.FieldByName("dtExercicio").AsInteger And _
                    glfListaCaminhos.FieldByName("dtExercicio").AsInteger <= Year(fugRetornaDataCorrente()) Then
                    vlExercicioDefault = glfListaCaminhos.FieldByName("dtExercicio").AsInteger
                End If

            End If
            glfListaCaminhos.MoveNext()
        Loop


        'Caso haja um ponto de partida, significa que é necessário inserir algum valor
        If pardtExercicio > 0 Then
            ' A year passed by the caller overrides the computed default.
            vlExercicioDefault = pardtExercicio
        End If

        ' If every listed year lies after the current one, the first listed year is selected.
        If vlExercicioDefault = 0 Then
            vlExercicioDefault = pardtExercicioMenor
        End If

        sugPosicionaCombo(cboExercicio, vlExercicioDefault)

    End Sub

    ''' <summary>
    ''' Errors from FileOpen6 are not handled here; they reach the On Error Resume Next in
    ''' funMontaListaCaminhos.
    ''' </summary>
    Private Sub AbreINI()

        Dim sql As New StringBuilder

        glfArquivo = FreeFile6(0)
        ' In development mode a fixed path is used; otherwise the file is read from the
        ' application directory.
        If fugModoDesenvolvimento() Then
            sql.Clear()
            sql.AppendLine("                                                                                        ")
            sql.AppendLine("Objeto: frmDefinicaoDiretorio                                               ")
            sql.AppendLine("       Funcao: AbreINI                                                                     ")
            sql.AppendLine("              Dados :  glfArquivo C:\TORRAVO\CPCETIL\CPCETIL.INI                                        ")
            Trace.TraceInformation(sql.ToString)
            ' Changes the process's current drive and directory, which stay changed after the
            ' method returns.
            ChDrive("C:")
            ChDir("C:\TORRAVO\CPCETIL")
            FileOpen6(glfArquivo, "C:\TORRAVO\CPCETIL\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Else
            Dim vlCaminho As String = supCaminhoAplicacao()
            sql.Clear()
            sql.AppendLine("                                                                                        ")
            sql.AppendLine("Objeto: frmDefinicaoDiretorio                                                           ")
            sql.AppendLine("       Funcao: AbreINI                                                                  ")
            sql.AppendLine(String.Format("              Dados :  glfArquivo {0}                          ", vlCaminho & "\CPCETIL.INI"))
            Trace.TraceInformation(sql.ToString)
            ' The first two characters of the path are used as the drive, so the path is expected
            ' to start with a drive letter and colon.
            ChDrive(Strings.Left(vlCaminho, 2))
            ChDir(vlCaminho)
            FileOpen6(glfArquivo, vlCaminho & "\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        End If
    End Sub

    ''' <summary>
    ''' Splits a semicolon-separated line into year, entity, third field, directory and SQL prefix,
    ''' in that order.
    ''' </summary>
    Private Sub CarregaDadosINI(parPrefixoSQLDefault As String)
        Dim pardtExercicio As Integer
        Dim parnmEntidade As String = ""
        Dim pardsCaminhoDiretorio As String = ""
        Dim pardsTerceiroCampo As String = ""
        Dim pardsPrefixoSQL As String = ""

        Try
            pardtExercicio = 0
            parnmEntidade = ""
            pardsCaminhoDiretorio = ""
            pardsTerceiroCampo = ""
            pardsPrefixoSQL = ""

            Dim Posicao As Integer = 1
            Dim PosicaoSeparador As Integer
            PosicaoSeparador = InStr(Posicao, locCampos, ";")
            ' Posicao is 1 here, so PosicaoSeparador - 1 covers all text before the first
            ' semicolon; "Y;Nome;..." yields Y.
            pardtExercicio = Val(Mid(locCampos, Posicao, PosicaoSeparador - 1))

            Posicao = PosicaoSeparador + 1
            PosicaoSeparador = InStr(Posicao, locCampos, ";")
            parnmEntidade = Mid(locCampos, Posicao, PosicaoSeparador - Posicao)

            Posicao = PosicaoSeparador + 1
            PosicaoSeparador = InStr(Posicao, locCampos, ";")
            pardsTerceiroCampo = Mid(locCampos, Posicao, PosicaoSeparador - Posicao)

            Posicao = PosicaoSeparador + 1
            ' With no further semicolon the separator is set to the start position, giving zero
            ' length. The directory and prefix are therefore read only when each is followed by a
            ' semicolon.
            PosicaoSeparador = IIf(InStr(Posicao, locCampos, ";") = 0, Posicao, InStr(Posicao, locCampos, ";"))
            pardsCaminhoDiretorio = Mid(locCampos, Posicao, PosicaoSeparador - Posicao)

            Posicao = PosicaoSeparador + 1
            PosicaoSeparador = IIf(InStr(Posicao, locCampos, ";") = 0, Posicao, InStr(Posicao, locCampos, ";"))
            pardsPrefixoSQL = Mid(locCampos, Posicao, PosicaoSeparador - Posicao)

            'O Arquivo CPCETIL.INI está com a tipagem trocada, trecho abaixo foi criado para adaptar código erroneo
            If pardsPrefixoSQL = "" And pardsCaminhoDiretorio = "" And pardsTerceiroCampo <> "" Then
                ' A line like "Y;Nome;C:\DADOS;" has its directory in the third slot; it is moved
                ' over, and with no prefix subInsereContainer later rejects the line.
                pardsCaminhoDiretorio = pardsTerceiroCampo
                pardsPrefixoSQL = ""
                pardsTerceiroCampo = ""
            ElseIf pardsCaminhoDiretorio <> "" And pardsTerceiroCampo <> "" And pardsPrefixoSQL = "" Then
                ' A third field whose third character is "\" is taken as the directory, so
                ' "Y;Nome;C:\DADOS;PFX;" becomes directory "C:\DADOS" and prefix "PFX".
                If Mid(Trim(pardsTerceiroCampo), 3, 1) = "\" Then
                    pardsPrefixoSQL = pardsCaminhoDiretorio
                    pardsCaminhoDiretorio = pardsTerceiroCampo
                    pardsTerceiroCampo = ""
                End If
            End If

            ' With a blank default prefix every line is offered; otherwise only lines whose
            ' untrimmed prefix matches exactly.
            If parPrefixoSQLDefault.Trim = "" OrElse parPrefixoSQLDefault = pardsPrefixoSQL Then
                subInsereContainer(pardtExercicio, parnmEntidade, pardsCaminhoDiretorio, pardsPrefixoSQL)
            End If

        Catch ex As Exception
            ' A parsing error, such as a line with too few semicolons giving Mid a negative
            ' length, skips the line; Err is cleared so the caller's Err check is not affected.
            Err.Number = 0
        End Try
    End Sub

    Private Sub cboEntidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboEntidade.KeyDown
        ' Escape, Alt, F4 and Shift (key codes 27, 18, 115, 16) do not drop the list down; any
        ' other key opens it.
        If KeyCode <> 27 And KeyCode <> 18 And KeyCode <> 115 And KeyCode <> 16 Then
            sugAbreCombobox(cboEntidade, 0, False)
        End If
    End Sub

    ''' <summary>
    ''' Only a real change of entity rebuilds the year list, passing 0 so the default year rules
    ''' apply.
    ''' </summary>
    Private Sub cboEntidade_Leave() Handles cboEntidade.Leave
        If (glfEntidadeSelecionada <> cboEntidade.Text) Then
            subPreencheComboExercicio(cboEntidade.Text, 0)
        End If
        glfEntidadeSelecionada = cboEntidade.Text
    End Sub

    Private Sub cboExercicio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboExercicio.KeyDown
        sugAbreCombobox(cboExercicio, 0, False)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' Recenters on the Screen6 dimensions after supCentralizaForm has run.
        Me.Top = (Screen6.Height - Me.Height) / 2
        Me.Left = (Screen6.Width - Me.Width) / 2
    End Sub

    Private Sub subPreencheNomeTela(parSistema As enumSistema)
        Caption = fugRetornaNomeSistema(parSistema)
        Caption = Caption & " - Seleção da Entidade/Exercício"
    End Sub

    ''' <summary>
    ''' Returns True when the current row may be used, setting the flag if it matches the exercise
    ''' and prefix already in the globals. Returns False if the central database fails to open or
    ''' that exercise is already open.
    ''' </summary>
    Private Function funPodeSelecionarExercicio(ByRef parSelecionouMesmoExercicio As Boolean) As Boolean
        Dim vlNmUsuarioVinculoOldBanco As String = ""
        Dim vlNmModulo As String = ""
        Dim vlModulo As enumModulo
        Dim vlDbCentral As VBLibrary.DAODatabase

        ' When no module was given, one is derived from the system; a system outside the listed
        ' cases leaves vlModulo at its default.
        If glfModulo = 0 Then
            Select Case glfSistema
                Case enumSistema.TORRAVO_CP
                    vlModulo = enumModulo.MODULO_CPWIN
                Case enumSistema.TORRAVO_IA
                    vlModulo = enumModulo.MODULO_IAWIN
                Case enumSistema.TORRAVO_PL
                    vlModulo = enumModulo.MODULO_ORCETIL
                Case enumSistema.TORRAVO_RF
                    vlModulo = enumModulo.MODULO_RFFIW
                Case enumSistema.TORRAVO_ST
                    vlModulo = enumModulo.MODULO_STWIN
                Case enumSistema.TORRAVO_AD
                    vlModulo = enumModulo.MODULO_ADM_DESPESA
            End Select
        Else
            vlModulo = glfModulo
        End If

        ' Reselecting what is already loaded succeeds at once, with no database check.
        If glfListaCaminhos.FieldByName("dtExercicio").AsInteger = Val(glbExercicio) And _
            glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString = glbPrefixoSql Then
            parSelecionouMesmoExercicio = True
            Return True
        End If
        ' The running-instance check is made only from the main module.
        If fugModuloPrincipal() Then
            If fugAbreBancoDadosCPC(glfListaCaminhos.FieldByName("dsCaminhoDiretorio").AsString, vlDbCentral) = False Then
                Return False
            End If
            If glbParametroDTO Is Nothing Then
                glbParametroDTO = New ParametroDTO
            End If
            vlNmUsuarioVinculoOldBanco = glbParametroDTO.ObterNomePrefeitura(vlDbCentral)
            ' An empty name skips the check, and the row is accepted.
            If vlNmUsuarioVinculoOldBanco.Length > 0 Then
                sugRetornaDadosModulo(vlModulo, vlNmModulo, "", vlNmUsuarioVinculoOldBanco, glfListaCaminhos.FieldByName("dtExercicio").AsShort)
                ' The module name for that entity and year identifies a running instance; if one
                ' is active the choice is refused.
                If supAplicacaoAtiva(vlNmModulo, False) Then
                    supSMsgBox("Não é possível selecionar o exercício de " & glfListaCaminhos.FieldByName("dtExercicio").AsInteger & " pois o mesmo já está aberto.", _
                        vbInformation + vbOKOnly + vbApplicationModal)
                    vlDbCentral.Close()
                    Return False
                End If
            End If
            vlDbCentral.Close()
        End If
        Return True

    End Function

    ''' <summary>
    ''' Confirms the combo choice: positions the container, validates the row, stores the remember
    ''' settings and closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim vlSelecionouMesmoAno As Boolean
        ' If no row matches the combos, the form still closes with glfResultado unchanged, so
        ' MostraJanela returns False.
        If funPosicionaContainer(cboEntidade.Text, fugRetornaValorCombo(cboExercicio)) Then
            If funPodeSelecionarExercicio(vlSelecionouMesmoAno) = False Then
                Exit Sub
            End If
            subGravaOpcaoSelecionada(glfListaCaminhos.FieldByName("dsPrefixoSQL").AsString)
            ' Choosing the exercise already loaded closes the form without setting glfResultado,
            ' so MostraJanela publishes nothing and returns False.
            If Not vlSelecionouMesmoAno Then
                glfResultado = True
            End If
        End If
        Unload6(Me)
    End Sub


End Class
