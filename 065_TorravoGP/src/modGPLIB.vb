' Shared module for the personnel application: public state and Win32 declarations, plus helper
' routines. The routines build SQL fragments and queries for permissions, payroll items and
' absence-history work tables, and adjust form controls. State passes between routines through
' module globals such as glbTabelaWork1/glbTabelaWork2, glbSQL and glbSnapShot, so some routines
' depend on others running first. mdiPrincipal only works after ConfiguraMdiPrincipalDelegate has
' stored a delegate. The routines that create and drop the verba lock use a server-wide temporary
' table as a flag that other sessions can see.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports GP.Global
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Module modGPLIB

    ''' <summary>
    ''' Supplies the main MDI window on demand. It stays Nothing until ConfiguraMdiPrincipalDelegate
    ''' assigns it.
    ''' </summary>
    Private glfMdiPrincipalDelegate As Func(Of Object)

    Public GlbDtNBCASP As Object
    Public glbClasseHistorico As clsHistorico
    Public GlbSnpPessoa As DAORecordset
    Public GlbSnpFuncionario As DAORecordset
    Public GlbSnpFuncionarioPadrao As DAORecordset
    Public sncFuncionarioCopia As DAORecordset
    Public snpHistoricoSalarial As DAORecordset
    Public GlbSeq As Short
    Public GlbQtdMat As Short
    Public glbQtDiasAbono As Short
    Public glbCdAtivo As Short
    Public GlbTipoIntegracao As Short
    Public GlbFechaSeleciona As Short
    Public glbChamadoIGcetil As Short
    Public GlbcdTipoMovimentoAto As Short
    Public GlbcdTipoEfetividade As Short
    Public GlbCdMatriculaAtoL As Integer
    Public GlbSqContratoAtoL As Short
    Public GlbsqMovimentoAtoL As Short
    Public GlbcdResumoVerba As Short
    Public GlbcdMotivoAtoLegal As Short
    Public glbCdLocal As Short
    Public glbPreencheNrNivel As Boolean
    Public glbUtilizaOrgContabil As Boolean

    Public locInModuloCalculoDigito As Short
    ''' <summary>
    ''' Window-style index and disabled-style flag for reading or changing a window's style bits;
    ''' glbStyle holds a saved style value.
    ''' </summary>
    Private Const GWL_STYLE As Integer = (-16)
    Private Const WS_DISABLED As Integer = &H8000000
    Dim glbStyle As Integer
    ''' <summary>
    ''' Message number sent through the SendMessage declaration below, whose lParam is passed ByRef
    ''' as a COPYDATASTRUCT.
    ''' </summary>
    Private Const WM_COPYDATA As Integer = 74
    Private Declare Function AllowSetForegroundWindow Lib "user32" (ByVal dwProcessID As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As COPYDATASTRUCT) As Integer
    Public Declare Function GetSysColor Lib "user32" (ByVal nIndex As Short) As Integer  '12/08/2002
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Public Const CDSISTEMA = "09815" ' CODIGO DO SISTEMA NO SIF  (utilizado para gravação do usuário versão PHP no banco de log)
    Private Declare Function ShellExecuteForExplore Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As Integer, ByRef lpDirectory As Integer, ByVal nShowCmd As Integer) As Integer
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public glbDiretorioSystem As String = "", glbDiretorioWindows As String = ""
    Public glbNecessitaAnexarTabelas As Boolean = False
    Public glbnmFuncionario As String = ""

    Public GlbSelecaoImpresso As typSelecaoImpressao
    Public glbSelecaoAutonomo As typSelecaoAutonomo
    Public glbSelecaoAutonomo2() As String

    Public glbNiveis() As typNivel

    Public GlbDarExitSub As String = ""
    Public glcDtAdmissao As String = "" '3734-8
    Public GlbConcurso As String = ""
    Public glbControl As Object

    Public Const WM_LBUTTONUP As Short = 514
    Public Const WM_SYSCOMMAND As Short = 274
    Public Const MOUSE_MOVE As Short = -4078
    Public Const COLOR_APPWORKSPACE As Short = 12
    Public Const COLOR_ACTIVECAPTION As Short = 2
    Public Const COLOR_CAPTIONTEXT As Short = 9
    Public Const COLOR_GRAYTEXT As Short = 17
    Public Const COLOR_INACTIVECAPTIONTEXT As Short = 19

    Public glbTipoRelatorio As Short, glbTipoFormatacao As Short, glbnrLinhasRelatorio As Short
    Public glbParametroCampo As typParametroCampo

    Public Const OFN_PATHMUSTEXIST = &H800

    Private Const Base64Chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"
    Public ArrayMAI() As typMotivoAfastamento_Refaz

    Private locMenu As String = "", locFormulario As String = "", locCamposSql As String = "", locDescColuna As String = "", locTamColuna As String = "", locSqlAccess As String = ""
    Private locTabela As String = "", locTabela2 As String = ""
    Public glbTabelaWork1 As String = "", glbTabelaWork2 As String = ""
    Public glbChaveAtoL As String = ""

    ' * Constantes usadas pela funcao LIB_ExecutaArquivo/ShellExecute. *
    Private Const ERROR_FILE_NOT_FOUND = 2
    Private Const ERROR_PATH_NOT_FOUND = 3

    ''' <summary>
    ''' ShellExecute returns a value of 32 or less on failure; these constants name the codes it can
    ''' return.
    ''' </summary>
    Private Const SE_ERR_ACCESSDENIED As Short = 5
    Private Const SE_ERR_ASSOCINCOMPLETE As Short = 27
    Private Const SE_ERR_DDEBUSY As Short = 30
    Private Const SE_ERR_DDEFAIL As Short = 29
    Private Const SE_ERR_DDETIMEOUT As Short = 28
    Private Const SE_ERR_DLLNOTFOUND As Short = 32
    Private Const SE_ERR_FNF As Short = 2
    Private Const SE_ERR_NOASSOC As Short = 31
    Private Const SE_ERR_PNF As Short = 3
    Private Const SE_ERR_OOM As Short = 8
    Private Const SE_ERR_SHARE As Short = 26

    Public ReadOnly Property mdiPrincipal As Object
        Get
            ' Throws NullReferenceException if ConfiguraMdiPrincipalDelegate has not been called
            ' yet, because the delegate field is still Nothing.
            Return glfMdiPrincipalDelegate.Invoke()
        End Get
    End Property

    ''' <summary>
    ''' Returns True when the formula behind parcdVerba has exactly this three-step pattern: step 1
    ''' is 'VM', step 2 is 'CT', step 3 is 'CT' with content 1008, and there is no step above 3. It
    ''' also requires complement stage 1 and base-calculation stage 0.
    ''' </summary>
    Public Function ConteudoDaVerbaPrevSupEhValido(ByVal parcdVerba As Integer) As Boolean

        Dim vlContainer As New clsContainer
        Dim vlSQL As String

        vlSQL = "      SELECT cdVerba"
        vlSQL &= " FROM Verba"
        vlSQL &= " INNER JOIN FORMULA on Formula.CdFormula = Verba.CdFormula"
        vlSQL &= " WHERE nrEtapaComplemento = 1"
        vlSQL &= "   AND nrEtapaBaseCalculo = 0"
        ' parcdVerba is an Integer, so CStr always gives a plain number in the SQL text.
        vlSQL = vlSQL & "   AND CdVerba = " & CStr(parcdVerba)
        vlSQL &= "   AND Exists(Select 1 from BaseFormula b1 where b1.CdFormula = FORMULA.CdFormula"
        vlSQL &= "              and b1.cdEtapa = 1 and b1.tpLancamento = 'VM')"
        vlSQL &= "   AND Exists(Select 1 from BaseFormula b2 where b2.CdFormula = FORMULA.CdFormula"
        vlSQL &= "              and b2.cdEtapa = 2 and b2.tpLancamento = 'CT')"
        vlSQL &= "   And Exists(Select 1 from BaseFormula b3 where b3.CdFormula = FORMULA.CdFormula"
        vlSQL &= "              and b3.cdEtapa = 3 and b3.tpLancamento = 'CT' and b3.cdConteudo = 1008)"
        vlSQL &= "   And NOT Exists(Select 1 from BaseFormula b4 where b4.CdFormula = FORMULA.CdFormula"
        vlSQL &= "                  and b4.cdEtapa > 3 )"

        vlContainer.LoadFromSQL(vlSQL, glbDatabaseEmpresaODBC, 0, False)

        ' Any matching row makes the result True; an unknown verba code or a formula with a
        ' different pattern returns no rows and gives False.
        Return vlContainer.Count >= 1

    End Function

    ''' <summary>
    ''' Must run before anything reads mdiPrincipal, including the work-table naming in
    ''' RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP.
    ''' </summary>
    Public Sub ConfiguraMdiPrincipalDelegate(ByVal parMdiPrincipalDelegate As Func(Of Object))
        glfMdiPrincipalDelegate = parMdiPrincipalDelegate
    End Sub

    ''' <summary>
    ''' Builds INNER JOIN clauses for the caller to append after its employee table, whose alias is
    ''' parAliasTabFunc. The joins limit the result to employees the user may see. Returns an empty
    ''' string when neither the local restriction nor the functional-indicator restriction applies.
    ''' </summary>
    Public Function LIB_FuncionarioPermissao(ByVal parUsuario As Short, ByVal parAliasTabFunc As String) As String

        Dim vlSQL As String = ""
        Dim vlContainer As clsContainer
        Dim vlContador As Short
        Dim vlAlias As String = ""

        If LIB_UsuarioLocal() Then
            ' The local join keeps only employees whose cdLocal is linked to the user in
            ' UsuarioLocal.
            vlSQL = " INNER JOIN UsuarioLocal UL ON UL.cdLocal = " & parAliasTabFunc & ".cdLocal                            AND UL.cdUsuario = " & CStr(parUsuario)
        End If

        If LIB_UsuarioIndicadorFuncional(parUsuario) Then

            vlContainer = LIB_ObtemUsuarioIndicadorFuncional(parUsuario)
            ' The counter numbers the aliases so that several indicators can be joined in one
            ' statement. With two indicators the text gets IFF1/UIF1 and then IFF2/UIF2, with no
            ' name clash.
            vlContador = 0

            vlContainer.MoveFirst()
            Do While Not vlContainer.EOF
                vlContador += 1S
                vlAlias = CStr(vlContador)

                ' Each indicator adds two joins. The first requires the employee contract to have
                ' that indicator. The second requires the indicator's sequence to be authorised
                ' for this user. An employee must therefore satisfy every indicator the user has.
                vlSQL = vlSQL & " INNER JOIN INDICADORFUNCIONALFUNCIONARIO IFF" & vlAlias & " ON IFF" & vlAlias & ".cdMatricula = " & parAliasTabFunc &
                        ".cdMatricula                                              AND IFF" & vlAlias & ".SqContrato = " & parAliasTabFunc &
                        ".SqContrato                                              AND IFF" & vlAlias & ".cdIndicador = " & vlContainer.FieldByName("CD_INDICADOR").AsString &
                        " INNER JOIN USUARIO_INDICADOR_FUNCIONAL UIF" & vlAlias & " ON UIF" & vlAlias & ".CD_INDICADOR = IFF" & vlAlias &
                        ".cdIndicador                                           AND UIF" & vlAlias & ".NR_SEQUENCIA = IFF" & vlAlias &
                        ".nrSequencia                                            AND UIF" & vlAlias & ".CD_USUARIO = " & CStr(parUsuario)

                vlContainer.MoveNext()
            Loop

        End If

        Return vlSQL

    End Function

    ''' <summary>
    ''' Returns False only when the running executable is one of the two names below and the
    ''' required module licences are missing. Any other executable name always gets True.
    ''' </summary>
    Public Function funLicModuloOpcional() As Boolean

        Dim vlRetorno As Boolean = True

        Select Case UCase(VB6Methods.App6.EXEName)
            Case "GPPORTALSERVIDOR"
                ' And and AndAlso have equal precedence and are evaluated left to right. The
                ' result is False only when all three licence checks report no licence.
                If Not supLeLicencaModulos(5, False) And Not supLeLicencaModulos(8, False) AndAlso Not supLeLicencaModulos(5, True) Then
                    vlRetorno = False
                End If
            Case "GPESOCIAL"
                If Not supLeLicencaModulos(7, True) Then
                    vlRetorno = False
                End If
        End Select

        Return vlRetorno

    End Function

    ''' <summary>
    ''' Rebuilds history for the date parData. Rows from MotivoAfastamento, and then
    ''' MotivoAfastamentoIntervalo, whose cdAfastamento is not yet in the matching work table for
    ''' that dt_vigencia are passed to the insert routine.
    ''' </summary>
    Public Sub RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR(ByVal parData As String)

        Dim vSql As String

        '----------------------------------------------------------
        'Primeiro Refaz histórico baseado em MotivoAfastamento
        '----------------------------------------------------------
        vSql = "Select * from MotivoAfastamento"
        vSql = vSql & " where cdAfastamento not in"
        ' The work-table names come from glbTabelaWork1/glbTabelaWork2. In this module they are
        ' set only in RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP, so that routine must run
        ' before this one.
        vSql = vSql & " (select cdAfastamento from " & NomeDatabaseGPWork & ".DBO." & glbTabelaWork1
        ' Single quotes in parData are doubled so that the date stays one SQL string literal.
        vSql = vSql & " Where dt_vigencia = '" & Replace(parData, "'", "''") & "')"

        If supConsultaSQL(vSql, 512, glbDatabaseEmpresaODBC, _
                          snpWork) Then

            Call RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(snpWork, "MotivoAfastamento", parData)

            ' snpWork is closed before the second query reuses it.
            snpWork.Close()


            '-----------------------------------------------------------
            'Segundo Refaz histórico baseado em MotivoAfastamentoIntervalo
            '-----------------------------------------------------------
            vSql = "Select * from motivoafastamentointervalo"
            vSql = vSql & " where cdAfastamento not in"
            vSql = vSql & " (select cdAfastamento from " & NomeDatabaseGPWork & ".DBO." & glbTabelaWork2
            vSql = vSql & " Where dt_vigencia = '" & Replace(parData, "'", "''") & "')"

            ' The interval query runs only when the first query succeeded.
            If supConsultaSQL(vSql, 512, glbDatabaseEmpresaODBC, _
                              snpWork) Then

                Call RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(snpWork, "MotivoAfastamentoIntervalo", parData)

                snpWork.Close()

            End If

        End If

    End Sub

    Public Sub RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP()

        ' Including the main window handle gives each running instance its own pair of work
        ' tables. For example, handle 1234 gives WORK_1234_MOTIVOAFASTAMENTO_VIGENCIA.
        glbTabelaWork1 = $"WORK_{mdiPrincipal.hWnd}_MOTIVOAFASTAMENTO_VIGENCIA"
        glbTabelaWork2 = $"WORK_{mdiPrincipal.hWnd}_MOTIVOAFASTAMENTOINTERVALO_VIGENCIA"

        glbSQL = "DROP TABLE " & glbTabelaWork1
        ' The result of each DROP is not checked, so a table that does not exist does not stop the
        ' routine.
        Call supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseWorkODBC, dbExecDirect, glbPlataforma)

        glbSQL = "DROP TABLE " & glbTabelaWork2
        Call supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseWorkODBC, dbExecDirect, glbPlataforma)

    End Sub

    '*************************************************************************************************************************************-
    'OBJETIVO:	Procedure que retorna uma tela ao ser usado o "Retornar para o módulo aberto",
    '           caso o usuário tenha removido esta tela, para outro módulo, pois, ao ser utilizada
    '           essa funcionalidade o sistema retorna para a última tela exibida do módulo aberto.
    '*************************************************************************************************************************-
    Public Sub Tela_RetornaPrincipal(ByVal parCaption As String)
        'Verifica se a tela frmCalculo já foi removida do MDI principal
        If Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.Name = "frmCalculo") Then
            'Executa a tela principal (Portal de Gestão de Pessoas) chamando ChamadoIgcetil para retornar à última
            'tela aberta para o usuário (Portal de Gestão de Pessoas)
            Chama_Modulo_Botao(VB6Methods.App6.Path & If(Right(VB6Methods.App6.Path, 1) = "\", "", "\") & "GP.EXE", "Principal", " - " & Trim(Mid(mdiPrincipal.Caption, InStr(mdiPrincipal.Caption, VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)))), "Principal|mdiPrincipal")
        End If
    End Sub

    '***********************************************************************************************-
    Function Tela_ModuloInstanciado(ByVal parCaption As String) As Boolean
        '***********************************************************************-
        Dim vhWnd As Integer

        Tela_ModuloInstanciado = False

        ' vbNullString as the class matches a window of any class whose title equals parCaption
        ' exactly.
        vhWnd = FindWindow(vbNullString, parCaption)

        If vhWnd <> 0 Then
            Tela_ModuloInstanciado = True
        End If

    End Function

    Public Sub sugRemoveBotaoFecharForm(ByVal hwndFormulario As Integer)
        ' Removes the item with command value -4000 from the form's system menu.
        RemoveMenu(GetSystemMenu(hwndFormulario, 0), -4000, 0)
    End Sub

    '***********************************************************************************************-
    Function fugRetornaListIndex(ByVal parControle As Object, Optional ByVal parItemData As Integer = 0) As Short
        '***********************************************************************-
        Dim vlInteiro As Short

        ' Returns -1 when no item matches or the list is empty. When several items share the
        ' ItemData value, the first index wins.
        fugRetornaListIndex = -1

        For vlInteiro = 0 To parControle.ListCount - 1

            If parControle.ItemData(vlInteiro) = parItemData Then
                fugRetornaListIndex = vlInteiro
                Exit For
            End If

        Next

    End Function 'fugRetornaListIndex

    Function BancoDadosExiste(ByVal parNomeFisico As String) As Boolean

        Dim vlSnpWork As DAORecordset
        Dim vlSQL As String

        ' The name is compared with LIKE, so % or _ in parNomeFisico act as wildcards. Quotes are
        ' doubled so the name stays one literal.
        BancoDadosExiste = False


        vlSQL = "SELECT * FROM master.dbo.sysdatabases " & _
                "WHERE name LIKE '" & Replace(parNomeFisico, "'", "''") & "'"

        ' Returns False both when the query fails and when no database matches.
        If supCreateRecordset(vlSQL, 128, glbDatabase, glbDataBaseODBC, _
                              dbOpenSnapshot, glbPlataforma, vlSnpWork) Then

            If Not vlSnpWork.EOF Then
                BancoDadosExiste = True
            End If

            vlSnpWork.Close()

        End If

    End Function
    ''' <summary>
    ''' Enables or disables every control whose container name equals the frame's name. Tab-assist
    ''' controls and their direct children are skipped. Any error is shown in a message box rather
    ''' than raised.
    ''' </summary>
    Public Sub subHabilitaDesabilitaCtrlFrame(ByVal parFormulario As VB6Form, ByVal parFrame As Object, ByVal parValor As Boolean)

        Dim vlControle As Object
        Try
            For Each vlControle In parFormulario.Controls6
                If Not TypeOf vlControle Is SUTabAssist Then
                    If Not TypeOf (vlControle.Parent) Is SUTabAssist Then
                        If Not vlControle.container Is Nothing Then
                            ' Containers are matched by name, not by reference, so a different
                            ' frame with the same name would also be affected.
                            If vlControle.container.Name = parFrame.Name Then
                                vlControle.Enabled = parValor
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when parInteiroLongo appears in the comma-separated list. For example, 3
    ''' against "1,3,5" is False after "1" and True at "3", where the loop stops.
    ''' </summary>
    Public Function InLng(ByVal parInteiroLongo As Integer, ByVal parValores As String) As Boolean
        Dim vlAy As Object
        Dim vlItem As Object

        vlAy = VB6Methods.Split6(parValores, ",", -1, CompareMethod.Binary)

        InLng = False

        For Each vlItem In vlAy
            ' Each item goes through CInt, so the list must contain only numeric text.
            InLng = (CInt(vlItem) = parInteiroLongo)
            If InLng Then Exit For
        Next
    End Function

    ''' <summary>
    ''' Turns a mask into a sample value by replacing each "#" with "0" and keeping every other
    ''' character, so "###.##" becomes "000.00".
    ''' </summary>
    Public Function funTrocaMascaraporPonto(ByVal PMascara As String) As String
        Dim gintContador As Short
        Dim Vmascaraporponto As String

        Vmascaraporponto = ""

        For gintContador = 1 To VB6Methods.Len6(PMascara)
            If Mid(PMascara, gintContador, 1) = "#" Then
                Vmascaraporponto = Vmascaraporponto & "0"
            Else
                Vmascaraporponto = Vmascaraporponto & Mid(PMascara, gintContador, 1)
            End If
        Next
        funTrocaMascaraporPonto = Vmascaraporponto
    End Function

    Public Sub SegurancaVerbaCalculoVerifica(ByVal PForm As Object)
        Dim aux As Short

        ' A nonzero result means the lock table already exists or could not be created. Another
        ' session is then working in the verba/formula or calculation-enabling screens, so Calcula
        ' and Seleciona are disabled.
        aux = SegurancaVerbaCreate()
        If aux Then
            PForm.sbbButtonBar.ButtonEnabled("Calcula") = False
            PForm.sbbButtonBar.ButtonEnabled("Seleciona") = False
            supSMsgBox("Existe acesso ao sistema em Verbas-Fórmulas e/ou Habilitação de Cálculo.",
                                 vbExclamation)
            Exit Sub
        End If

        ' When the lock was obtained it is dropped at once, so this routine only checks
        ' availability and does not hold the lock.
        SegurancaVerbaDrop()

    End Sub

    Public Sub AlinhaGridAllClientPicTab(
                    ByVal parPicTab As Object,
                    ByVal parTrueGrid As Object)

        ' The picture box is measured in pixels and the grid in twips. With a 200-pixel width and
        ' 15 twips per pixel, the grid is 3000 twips wide.
        parTrueGrid.Width = parPicTab.Width * VB6Methods.Screen6.TwipsPerPixelX
        parTrueGrid.Height = parPicTab.Height * VB6Methods.Screen6.TwipsPerPixelY

        ' Because the grid now has the picture's size, centring gives Left = 1500 - 1500 = 0 in
        ' the example above; the same holds for Top.
        parTrueGrid.Left = (parPicTab.Width / 2 * VB6Methods.Screen6.TwipsPerPixelX) _
                      - (parTrueGrid.Width / 2)

        parTrueGrid.Top = (parPicTab.Height / 2 * VB6Methods.Screen6.TwipsPerPixelY) _
                     - (parTrueGrid.Height / 2)

    End Sub
    ''' <summary>
    ''' Returns 0 when it created the lock table and 3000 when the table already existed or could
    ''' not be created. The ## prefix makes it a global temporary table that every session on the
    ''' server can see.
    ''' </summary>
    Function SegurancaVerbaCreate() As Short
        Dim tabela As String

        ' The suffix ties the lock to the company's database, so different companies do not block
        ' each other.
        tabela = TraduzBancoDadosINI(glbCdEmpresa, "")

        SegurancaVerbaCreate = 0

        glbSQL = "SELECT NAME FROM TEMPDB.DBO.SYSOBJECTS " &
                "WHERE NAME LIKE '##tmplockSegurancaVerba" & tabela & "%'"
        Call supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
        ' Reads glbSnapShot, which the query above is expected to fill. A prefix match is used, so
        ' any lock table whose name starts with this prefix counts as present.
        If glbSnapShot.EOF Then
            glbSQL = "Create table ##tmplockSegurancaVerba" & tabela & "(CampoInutil integer)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecDirect, glbPlataforma) Then
                SegurancaVerbaCreate = 3000
            End If
        Else
            SegurancaVerbaCreate = 3000
        End If
        ' glbSnapShot is closed on both branches before the function returns.
        glbSnapShot.Close()

    End Function
    Sub SegurancaVerbaDrop()

        Try
            Dim _table_lock As String = $"##tmplockSegurancaVerba{TraduzBancoDadosINI(glbCdEmpresa, "")}"
            ' The OBJECT_ID guard skips the DROP when the table is absent, so calling this when no
            ' lock exists does nothing.
            Dim _sql_ As String = $"IF OBJECT_ID('tempdb..{_table_lock}') IS NOT NULL
	                        DROP TABLE {_table_lock}"
            ' Any exception from the drop is caught and ignored, so callers get no sign of
            ' failure.
            funExecutaSQLEx(_sql_, 512, glbDatabaseEmpresaODBC)
        Catch ex As Exception

        End Try

    End Sub

End Module
