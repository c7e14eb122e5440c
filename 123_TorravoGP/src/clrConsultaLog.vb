' Drives a four-tab form that queries and prints rows of the Var_LogCadastro table, filtered on
' tab 0 by type code plus record key, on tab 1 by type code plus field number, on tab 2 by a date
' range, and on tab 3 by user plus a date range. Each entry field is checked in its Leave handler
' and disabled once accepted. The last field of tabs 1 to 3 then loads the matching rows into that
' tab's grid through the shared snpMovimento recordset and enables the Imprime button. Imprime
' picks one of four Imprime routines by the current tab; each one re-runs its own query into its
' own recordset and prints it through subImprimeLinha. Lookups and queries pass data through
' global variables such as glbSQL and glbItemSelect, so each must be set just before the call that
' reads it.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrConsultaLog
    Inherits SUControlador
    ''' <summary>
    ''' Recordset used only by ImprimeCadastro; it is opened and closed within that routine.
    ''' </summary>
    Private snpCadastro As DAORecordset
    ''' <summary>
    ''' Recordset used only by ImprimeCampo, opened and closed within it.
    ''' </summary>
    Private snpCampoBoletim As DAORecordset
    ''' <summary>
    ''' Recordset used only by ImprimeData, opened and closed within it.
    ''' </summary>
    Private snpData As DAORecordset
    ''' <summary>
    ''' Recordset used only by ImprimeUsuario, opened and closed within it.
    ''' </summary>
    Private snpUsuario As DAORecordset
    ''' <summary>
    ''' Shared by the three Leave handlers that fill grids, and left open while bound to a grid;
    ''' Form_Unload closes it.
    ''' </summary>
    Private snpMovimento As DAORecordset
    ''' <summary>
    ''' Holds True as -1 from Form_Load until the first Form_Paint resets it, so the form is cleared
    ''' only on the first paint.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Description returned by ProcuraCampo in mskcdcampoboletim_Leave; an empty result means the
    ''' field number was not found.
    ''' </summary>
    Private locdscampoboletim As String = ""
    Private locdscadastro As String = ""
    ''' <summary>
    ''' Description returned by ProcuraTipoCadastroVar, shared by the Leave handlers of tabs 0 and
    ''' 1.
    ''' </summary>
    Private locdstipocadastro As String = ""
    Private locNmUsuario As String = ""
    Private LocParametro As String = ""
    ''' <summary>
    ''' Passed ByRef to supValidaData by both start-date fields (tabs 2 and 3), so they share this
    ''' variable.
    ''' </summary>
    Private locdtinicial As String = ""
    ''' <summary>
    ''' Passed ByRef to supValidaData by both end-date fields, shared in the same way as
    ''' locdtinicial.
    ''' </summary>
    Private locdtfinal As String = ""

    ''' <summary>
    ''' Tab control whose Tab value, 0 to 3, chooses the branch in the Click, Imprime, Limpa and
    ''' Leave handlers.
    ''' </summary>
    Public WithEvents picPrincipal As ISUSSTab
    Public WithEvents tgrCadastro As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdtipocadastro As ISUMask
    Public WithEvents tgrCampo As ISUGrid
    Public WithEvents mskcdtipocadastro1 As ISUMask
    Public WithEvents tgrData As ISUGrid
    Public WithEvents mskdtinicial As ISUMask
    Public WithEvents tgrUsuario As ISUGrid
    Public WithEvents mskcdusuario As ISUMask
    Public WithEvents txtdstipocadastro As ISUMask
    Public WithEvents mskcdcampoboletim As ISUMask
    Public WithEvents mskdtfinal As ISUMask
    Public WithEvents mskdtinicialU As ISUMask
    Public WithEvents mskdtfinalU As ISUMask
    ''' <summary>
    ''' Tab pages made visible in Form_Load.
    ''' </summary>
    Public WithEvents Pagina1 As ISUPictureBox
    Public WithEvents Pagina2 As ISUPictureBox
    Public WithEvents Pagina3 As ISUPictureBox
    Public WithEvents Pagina4 As ISUPictureBox

    ''' <summary>
    ''' Runs when the tab changes. Imprime is enabled only when the new tab's grid has rows, and
    ''' focus goes back to that tab's first field only while that field is still enabled. A disabled
    ''' field means it was already accepted.
    ''' </summary>
    Public Sub picPrincipal_Click()
        Try
            Select Case picPrincipal.Tab
                Case 0
                    If tgrCadastro.Rows = 0 Then
                        sbbButtonBar.Buttons("Imprime").Enabled = False
                    Else
                        sbbButtonBar.Buttons("Imprime").Enabled = True
                    End If
                    If mskcdtipocadastro.Enabled Then
                        supVoltaCampo(mskcdtipocadastro)
                    End If
                Case 1
                    If tgrCampo.Rows = 0 Then
                        sbbButtonBar.Buttons("Imprime").Enabled = False
                    Else
                        sbbButtonBar.Buttons("Imprime").Enabled = True
                    End If
                    If mskcdtipocadastro1.Enabled Then
                        supVoltaCampo(mskcdtipocadastro1)
                    End If
                Case 2
                    If tgrData.Rows = 0 Then
                        sbbButtonBar.Buttons("Imprime").Enabled = False
                    Else
                        sbbButtonBar.Buttons("Imprime").Enabled = True
                    End If
                    If mskdtinicial.Enabled Then
                        supVoltaCampo(mskdtinicial)
                    End If
                Case 3
                    If tgrUsuario.Rows = 0 Then
                        sbbButtonBar.Buttons("Imprime").Enabled = False
                    Else
                        sbbButtonBar.Buttons("Imprime").Enabled = True
                    End If
                    If mskcdusuario.Enabled Then
                        supVoltaCampo(mskcdusuario)
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup of record keys for the type code in mskcdtipocadastro. It refuses to run without a
    ''' type code, because that code is part of the WHERE clause.
    ''' </summary>
    Public Sub txtdstipocadastro_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            If mskcdtipocadastro.Text = "" Then
                supSMsgBox("Informe a Tabela!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdtipocadastro)
                Exit Sub
            End If
            ' The type code goes in unquoted, so the lookup expects a numeric code.
            glbSQL = "Select distinct(nrCadastro) from Var_LogCadastro where cdTipoCadastro =" & mskcdtipocadastro.Text
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These global values set up the lookup just before supConsultaTabela is called:
            ' title, table, field, a 50-wide column headed [Chave], and the field to return.
            glbTituloConsulta = "Log de Tabela"
            glbNomeTabela = "Var_LogCadastro"
            glbCampo = "nrCadastro"
            glbTamanhoColunas = "50"
            glbNomeColunas = "[Chave]"
            glbRetorno = "nrCadastro"
            ' Platform 1 uses the named company database and blanks the connect string; any other
            ' platform uses the ODBC connect string and blanks the database name. This keeps a
            ' value left over from an earlier lookup from being used.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' The chosen key comes back in glbItemSelect. It is reset right after use so that a
            ' later lookup that is cancelled does not pick up this value again.
            If glbItemSelect <> "" Then
                txtdstipocadastro.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                ' Moving focus out makes txtdstipocadastro_Leave run on the chosen value.
                modRotinas.SendKeys("{TAB}", False) 'forca leave no campo
            End If
            supVoltaCampo(txtdstipocadastro)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Lookup of field numbers for the type code typed on tab 1. The chosen value arrives in
    ''' glbItemSelect and the TAB key sends it through mskcdcampoboletim_Leave, which loads the
    ''' grid.
    ''' </summary>
    Public Sub mskcdcampoboletim_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ConsultaCampoBoletim(mskcdtipocadastro1.Text, False)
            supVoltaCampo(mskcdcampoboletim)
            If glbItemSelect <> "" Then
                mskcdcampoboletim.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False) 'forca leave no campo
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Type-code lookup for tab 0. The selection is handled the same way as the other lookups, so
    ''' mskcdTipoCadastro_Leave validates it.
    ''' </summary>
    Public Sub mskcdtipocadastro_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ConsultaTipoCadastroUsuario()
            supVoltaCampo(mskcdtipocadastro)
            If glbItemSelect <> "" Then
                mskcdtipocadastro.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Same type-code lookup as tab 0, writing into the tab 1 field so that
    ''' mskcdtipocadastro1_Leave validates it.
    ''' </summary>
    Public Sub mskcdtipocadastro1_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ConsultaTipoCadastroUsuario()
            supVoltaCampo(mskcdtipocadastro1)
            If glbItemSelect <> "" Then
                mskcdtipocadastro1.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' User lookup for tab 3. The selected code is tabbed out so that mskcdUsuario_Leave fills in
    ''' the user name.
    ''' </summary>
    Public Sub mskcdusuario_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ConsultaUsuario()
            supVoltaCampo(mskcdusuario)
            If glbItemSelect <> "" Then
                mskcdusuario.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the report for the current tab. Tabs outside 0 to 3 print nothing.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Select Case picPrincipal.Tab
                Case 0
                    ImprimeCadastro()
                Case 1
                    ImprimeCampo()
                Case 2
                    ImprimeData()
                Case 3
                    ImprimeUsuario()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Resets all four tabs. With Resume Next in force, a failing step is skipped and the remaining
    ''' fields are still cleared and re-enabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo TrataErro
        On Error Resume Next
        mskcdtipocadastro.Clear()
        txtdstipocadastro.Clear()
        tgrCadastro.Clear()
        mskcdtipocadastro1.Clear()
        mskcdcampoboletim.Clear()
        ' The Leave handlers switch these grid columns to RowNumber when they load data; here they
        ' are set back to Mask before clearing.
        tgrCampo.Column(1).ColumnType = SUGridColumnType.SUGridColumnTypeMask
        tgrCampo.Clear()
        mskdtinicial.Clear()
        mskdtfinal.Clear()
        tgrData.Column(2).ColumnType = SUGridColumnType.SUGridColumnTypeMask
        tgrData.Clear()
        mskcdusuario.Clear()
        mskcdusuario.Description = ""
        mskdtinicialU.Clear()
        mskdtfinalU.Clear()
        tgrUsuario.Column(2).ColumnType = SUGridColumnType.SUGridColumnTypeMask
        tgrUsuario.Clear()

        ' Accepted fields are disabled by their Leave handlers, so every entry field and the tab
        ' control are enabled again here.
        mskcdtipocadastro.Enabled = True
        txtdstipocadastro.Enabled = True
        mskcdtipocadastro1.Enabled = True
        mskcdcampoboletim.Enabled = True
        mskdtinicial.Enabled = True
        mskdtfinal.Enabled = True
        mskcdusuario.Enabled = True
        mskdtinicialU.Enabled = True
        mskdtfinalU.Enabled = True
        picPrincipal.Enabled = True

        ' Focus returns to the first field of whichever tab is current.
        Select Case picPrincipal.Tab
            Case 0
                supVoltaCampo(mskcdtipocadastro)
            Case 1
                supVoltaCampo(mskcdtipocadastro1)
            Case 2
                supVoltaCampo(mskdtinicial)
            Case 3
                supVoltaCampo(mskcdusuario)
        End Select
        ' All grids are now empty, so printing stays off until a Leave handler loads rows.
        sbbButtonBar.Buttons("Imprime").Enabled = False
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Shows the four pages and arms the first-paint flag. The clearing itself waits for
    ''' Form_Paint.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            Pagina1.Visible = True
            Pagina2.Visible = True
            Pagina3.Visible = True
            Pagina4.Visible = True
            locPrimeiraVez = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    Public Sub Form_Paint()
        Try
            ' The Short flag holds -1, and True compares equal to it, so this branch runs on the
            ' first paint only.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Only snpMovimento is closed here. With Resume Next, a recordset that was never opened does
    ''' not stop the unload.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo TrataErro
        On Error Resume Next
        snpMovimento.Close()
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Prints the change history of one record key under one type code, ordered by field, date,
    ''' time and user. If nothing matches, it shows a message and prints no report.
    ''' </summary>
    Private Sub ImprimeCadastro()
        Dim LocLinha As String = ""
        Dim locLinha2 As String

        'Query do relatorio
        glbSQL = "SELECT * FROM Var_LogCadastro "
        glbSQL = glbSQL & "WHERE cdTipoCadastro = " & mskcdtipocadastro.Text & " "
        ' Single quotes in the key are doubled, so a key that contains an apostrophe stays inside
        ' the SQL string literal.
        glbSQL = glbSQL & "AND nrCadastro='" & Replace(txtdstipocadastro.Text, "'", "''") & "' "
        glbSQL = glbSQL & "ORDER BY cdTipoCadastro,nrCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao,cdUsuario"

        ' If the recordset cannot be created, the routine returns without any message of its own.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpCadastro) Then Exit Sub
        If snpCadastro.EOF Then
            snpCadastro.Close()
            supSMsgBox("Não há histórico de acesso cadastrado!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Report parameters are written as <@value@> segments: company name in upper case, type
        ' code with its description, then the trimmed key.
        LocParametro = "<@" & UCase(glbNomeEmpresa) & "@>" & "<@" & mskcdtipocadastro.Text & " " & mskcdtipocadastro.Description & "@>" & "<@" & Trim(txtdstipocadastro.Text) & "@>"
        ' If report 186 cannot be started, the recordset is closed and nothing is printed.
        If Not supInicializaRelatorio(186, LocParametro, Nothing) Then
            snpCadastro.Close()
        Else
            While Not snpCadastro.EOF
                ' Each record starts with a blank line printed through subImprimeLinha, which also
                ' prints the column headers when a new page has begun.
                subImprimeLinha(1, "")
                ' The "@@@@@" format right-aligns the field number in five characters; 12 becomes
                ' three spaces followed by 12.
                LocLinha = VB6Methods.Format6(snpCadastro("nrCampoBoletim").Value, "@@@@@", 0, 0) & Space(1)
                ' Appending 20 spaces and taking the first 20 characters pads or cuts the field
                ' description to exactly 20, so the columns stay aligned.
                LocLinha = LocLinha & Mid(ProcuraCampo(mskcdtipocadastro.Text, snpCadastro("nrCampoBoletim").Value) & Space(20), 1, 20) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpCadastro("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpCadastro("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
                LocLinha = LocLinha & snpCadastro("nmUsuario").Value & Space(1)
                subImprimeLinha(1, LocLinha)
                ' A null value becomes a single space, and each side is padded or cut to 40
                ' characters, so this line is always 40 + 1 + 40 = 81 characters wide.
                locLinha2 = Mid(If(IsNull(snpCadastro("dsConteudoAnterior").Value), " ", snpCadastro("dsConteudoAnterior").Value) & Space(40), 1, 40) & Space(1)
                locLinha2 = locLinha2 & Mid(If(IsNull(snpCadastro("dsConteudoAtual").Value), " ", snpCadastro("dsConteudoAtual").Value) & Space(40), 1, 40)
                subImprimeLinha(1, locLinha2)
                ' Cancellation is checked after each record's three lines, so the report stops at
                ' a record boundary and is still finalized and closed.
                If glbRelatorioCancelado Then Exit While
                snpCadastro.MoveNext()
            End While
            supFinalizaRelatorio(Nothing)
            snpCadastro.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prints every change to one field number within one type code, ordered by record key, date,
    ''' time and user, using report 187 and header layout 2.
    ''' </summary>
    Private Sub ImprimeCampo()
        Dim LocLinha As String = ""
        Dim locLinha2 As String

        'Query do relatorio
        glbSQL = "SELECT * FROM Var_LogCadastro "
        glbSQL = glbSQL & "WHERE cdTipoCadastro= " & mskcdtipocadastro1.Text & " "
        glbSQL = glbSQL & "AND nrCampoBoletim=" & mskcdcampoboletim.Text & " "
        glbSQL = glbSQL & "ORDER BY cdTipoCadastro,nrCampoBoletim,nrCadastro,dtAlteracao,hrAlteracao,cdUsuario"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpCampoBoletim) Then Exit Sub
        If snpCampoBoletim.EOF Then
            snpCampoBoletim.Close()
            supSMsgBox("Não há histórico de acesso cadastrado!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Five parameter segments: company, type code, its description, field number and its
        ' description. The descriptions come from the validated entry fields.
        LocParametro = "<@" & UCase(glbNomeEmpresa) & "@>" & "<@" & mskcdtipocadastro1.Text & "@>" & "<@" & mskcdtipocadastro1.Description & "@>" & "<@" & mskcdcampoboletim.Text & "@>" & "<@" & mskcdcampoboletim.Description & "@>"
        If Not supInicializaRelatorio(187, LocParametro, Nothing) Then
            snpCampoBoletim.Close()
        Else
            While Not snpCampoBoletim.EOF
                subImprimeLinha(2, "")
                ' The record key is right-aligned in 15 characters with no separator after it, so
                ' the date starts right at position 16.
                LocLinha = VB6Methods.Format6(snpCampoBoletim("nrCadastro").Value, "@@@@@@@@@@@@@@@", 0, 0)
                LocLinha = LocLinha & VB6Methods.Format6(snpCampoBoletim("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpCampoBoletim("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
                LocLinha = LocLinha & snpCampoBoletim("nmUsuario").Value & Space(1)
                subImprimeLinha(2, LocLinha)
                locLinha2 = Mid(If(IsNull(snpCampoBoletim("dsConteudoAnterior").Value), " ", snpCampoBoletim("dsConteudoAnterior").Value) & Space(40), 1, 40) & Space(1)
                locLinha2 = locLinha2 & Mid(If(IsNull(snpCampoBoletim("dsConteudoAtual").Value), " ", snpCampoBoletim("dsConteudoAtual").Value) & Space(40), 1, 40)
                subImprimeLinha(2, locLinha2)
                If glbRelatorioCancelado Then Exit While
                snpCampoBoletim.MoveNext()
            End While
            supFinalizaRelatorio(Nothing)
            snpCampoBoletim.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prints every change whose date lies within the tab 2 range, ordered by date and time. Each
    ''' record takes four lines: a blank line, a type and record line, a field, date, time and user
    ''' line, and the before and after values.
    ''' </summary>
    Private Sub ImprimeData()
        Dim LocLinha As String = ""
        Dim locLinha2 As String


        'Query do relatorio
        glbSQL = "SELECT * FROM Var_LogCadastro "
        glbSQL = glbSQL & "WHERE Var_LogCadastro.dtAlteracao "
        ' Dates are rewritten month first inside # delimiters, the Jet date-literal form. A date
        ' shown as day 5, month 3 goes into the query as 03/05 followed by the year.
        glbSQL = glbSQL & "BETWEEN #" & VB6Methods.Format6(mskdtinicial.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND #" & VB6Methods.Format6(mskdtfinal.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " order by dtAlteracao,hrAlteracao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpData) Then Exit Sub
        If snpData.EOF Then
            snpData.Close()
            supSMsgBox("Não há histórico de acesso cadastrado!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The report header gets the same range back in day-first form.
        LocParametro = "<@" & UCase(glbNomeEmpresa) & "@>" & "<@" & VB6Methods.Format6(mskdtinicial.FormattedText, "dd/mm/yyyy", 0, 0) & "@>" & "<@" & VB6Methods.Format6(mskdtfinal.FormattedText, "dd/mm/yyyy", 0, 0) & "@>"
        If Not supInicializaRelatorio(188, LocParametro, Nothing) Then
            snpData.Close()
        Else
            While Not snpData.EOF
                subImprimeLinha(3, "")
                LocLinha = snpData("cdTipoCadastro").Value & Space(1)
                ' The type description is looked up for each record and held to 15 characters.
                LocLinha = LocLinha & Mid(ProcuraTipoCadastroVar(snpData("cdTipoCadastro").Value) & Space(15), 1, 15) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpData("nrCadastro").Value, "@@@@@@@@@@@@@@@", 0, 0)
                subImprimeLinha(3, LocLinha)
                LocLinha = VB6Methods.Format6(snpData("nrCampoBoletim").Value, "@@@@@", 0, 0) & Space(1)
                LocLinha = LocLinha & Mid(ProcuraCampo(snpData("cdTipoCadastro").Value, snpData("nrCampoBoletim").Value) & Space(20), 1, 20) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpData("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpData("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
                LocLinha = LocLinha & snpData("nmUsuario").Value & Space(1)
                subImprimeLinha(3, LocLinha)
                locLinha2 = Mid(If(IsNull(snpData("dsConteudoAnterior").Value), " ", snpData("dsConteudoAnterior").Value) & Space(40), 1, 40) & Space(1)
                locLinha2 = locLinha2 & Mid(If(IsNull(snpData("dsConteudoAtual").Value), " ", snpData("dsConteudoAtual").Value) & Space(40), 1, 40)
                subImprimeLinha(3, locLinha2)
                If glbRelatorioCancelado Then Exit While
                snpData.MoveNext()
            End While
            supFinalizaRelatorio(Nothing)
            snpData.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prints one user's changes within the tab 3 date range, using report 189. The user name is
    ''' left out of the detail lines because it already appears in the header parameter, and header
    ''' layout 4 has no user column.
    ''' </summary>
    Private Sub ImprimeUsuario()
        Dim LocLinha As String = ""
        Dim locLinha2 As String

        'Query do relatorio
        glbSQL = "SELECT * FROM Var_LogCadastro "
        ' The user code goes in unquoted, so it is compared as a number.
        glbSQL = glbSQL & "WHERE CDUSUARIO=" & mskcdusuario.Text
        glbSQL = glbSQL & " AND Var_LOGCADASTRO.DTALTERACAO BETWEEN #" & VB6Methods.Format6(mskdtinicialU.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND #" & VB6Methods.Format6(mskdtfinalU.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " ORDER BY dtAlteracao,hrAlteracao"


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpUsuario) Then Exit Sub
        If snpUsuario.EOF Then
            snpUsuario.Close()
            supSMsgBox("Não há histórico de acesso cadastrado!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        LocParametro = "<@" & UCase(glbNomeEmpresa) & "@>" & "<@" & mskcdusuario.Text & " - " & mskcdusuario.Description & "@>"
        If Not supInicializaRelatorio(189, LocParametro, Nothing) Then
            snpUsuario.Close()
        Else
            While Not snpUsuario.EOF
                subImprimeLinha(4, "")
                LocLinha = snpUsuario("cdTipoCadastro").Value & Space(1)
                LocLinha = LocLinha & Mid(ProcuraTipoCadastroVar(snpUsuario("cdTipoCadastro").Value) & Space(15), 1, 15) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpUsuario("nrCadastro").Value, "@@@@@@@@@@@@@@@", 0, 0)
                subImprimeLinha(4, LocLinha)
                LocLinha = VB6Methods.Format6(snpUsuario("nrCampoBoletim").Value, "@@@@@", 0, 0) & Space(1)
                LocLinha = LocLinha & Mid(ProcuraCampo(snpUsuario("cdTipoCadastro").Value, snpUsuario("nrCampoBoletim").Value) & Space(20), 1, 20) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpUsuario("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & Space(1)
                LocLinha = LocLinha & VB6Methods.Format6(snpUsuario("hrAlteracao").Value, "hh:mm:ss", 0, 0) & Space(1)
                subImprimeLinha(4, LocLinha)
                locLinha2 = Mid(If(IsNull(snpUsuario("dsConteudoAnterior").Value), " ", snpUsuario("dsConteudoAnterior").Value) & Space(40), 1, 40) & Space(1)
                locLinha2 = locLinha2 & Mid(If(IsNull(snpUsuario("dsConteudoAtual").Value), " ", snpUsuario("dsConteudoAtual").Value) & Space(40), 1, 40)
                subImprimeLinha(4, locLinha2)
                If glbRelatorioCancelado Then Exit While
                snpUsuario.MoveNext()
            End While
            supFinalizaRelatorio(Nothing)
            snpUsuario.Close()
        End If

    End Sub


    ''' <summary>
    ''' Last field of tab 1. Once the field number and type code are valid and the field exists, it
    ''' loads that field's history into tgrCampo and enables printing.
    ''' </summary>
    Public Sub mskcdcampoboletim_Leave()
        Try
            If Not supValidaCampo(mskcdcampoboletim) Then
                Exit Sub
            End If
            ' An empty field keeps the user on tab 1 with focus on this field.
            If Not supCampoPreenchido(mskcdcampoboletim) Then
                TrocaTab(picPrincipal, 1)
                supVoltaCampo(mskcdcampoboletim)
                Exit Sub
            End If

            ' The type code is needed because ProcuraCampo and the query both use it.
            If mskcdtipocadastro1.Text = "" Then
                supSMsgBox("Informar o código do tipo de cadastro!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdtipocadastro1)
                Exit Sub
            End If

            ' An empty description means the field number does not exist for this type code.
            locdscampoboletim = modVARIAVEL.ProcuraCampo(mskcdtipocadastro1.Text, mskcdcampoboletim.Text)
            If locdscampoboletim <> "" Then
                mskcdcampoboletim.Description = locdscampoboletim
                ' The field is disabled before the query runs. If no rows are found it stays
                ' disabled, so a new search on this tab needs Limpa.
                mskcdcampoboletim.Enabled = False
            Else
                supSMsgBox("Campo boletim não cadastrado!", vbExclamation + vbOKOnly)
                txtdstipocadastro.Clear()
                supVoltaCampo(mskcdcampoboletim)
                Exit Sub
            End If

            glbSQL = "SELECT * FROM Var_LogCadastro where cdTipoCadastro=" & mskcdtipocadastro1.Text & " and nrCampoBoletim =" & mskcdcampoboletim.Text & " order by cdTipoCadastro,nrCampoBoletim,nrCadastro,dtAlteracao,hrAlteracao,cdUsuario"

            ' If the query cannot be opened, the whole form is cleared.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpMovimento) Then
                supLimpaForm(Form)
                Exit Sub
            End If
            If snpMovimento.EOF Then
                supSMsgBox("Não há dados a serem consultados!", vbExclamation + vbOKOnly)
                snpMovimento.Close()
                Exit Sub
            End If
            ' Column 1 is switched to RowNumber before the recordset is bound.
            ' tgrCampo_UnboundFetch fills its text from column 7, and Limpa sets it back to Mask.
            tgrCampo.Column(1).ColumnType = SUGridColumnType.SUGridColumnTypeRowNumber
            tgrCampo.Recordset = snpMovimento
            tgrCampo.Refresh(0)
            sbbButtonBar.Buttons("Imprime").Enabled = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Type-code check for tab 0. It is ignored on other tabs, and an empty code is left as it is.
    ''' </summary>
    Public Sub mskcdTipoCadastro_Leave()
        Try
            If picPrincipal.Tab <> 0 Then Exit Sub
            If mskcdtipocadastro.Text <> "" Then
                If Not supValidaCampo(mskcdtipocadastro) Then
                    Exit Sub
                End If
                ' An empty result means the type code does not exist. The field is cleared and
                ' refocused for a new entry.
                locdstipocadastro = ProcuraTipoCadastroVar(mskcdtipocadastro.Text)
                If locdstipocadastro <> "" Then
                    mskcdtipocadastro.Description = locdstipocadastro
                    mskcdtipocadastro.Enabled = False
                Else
                    supSMsgBox("Tipo de cadastro inexistente!", vbExclamation + vbOKOnly)
                    mskcdtipocadastro.Clear()
                    supVoltaCampo(mskcdtipocadastro)
                    Exit Sub
                End If
                ' A user without permission for this type gets the whole form cleared, not just
                ' this field.
                If Not PermissaoTipoCadastro(mskcdtipocadastro.Text) Then
                    supSMsgBox("Usuário não possui acesso para este tipo de cadastro!", vbInformation + vbOKOnly)
                    supLimpaForm(Form)
                Else
                    mskcdtipocadastro.Enabled = False
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Same checks as mskcdTipoCadastro_Leave, for the tab 1 type-code field and only while tab 1
    ''' is current.
    ''' </summary>
    Public Sub mskcdtipocadastro1_Leave()
        Try
            If picPrincipal.Tab <> 1 Then Exit Sub
            If mskcdtipocadastro1.Text <> "" Then
                If Not supValidaCampo(mskcdtipocadastro1) Then
                    Exit Sub
                End If
                locdstipocadastro = ProcuraTipoCadastroVar(mskcdtipocadastro1.Text)
                If locdstipocadastro <> "" Then
                    mskcdtipocadastro1.Description = locdstipocadastro
                    mskcdtipocadastro1.Enabled = False
                Else
                    supSMsgBox("Tipo de cadastro inexistente!", vbExclamation + vbOKOnly)
                    mskcdtipocadastro1.Clear()
                    supVoltaCampo(mskcdtipocadastro1)
                    Exit Sub
                End If
                If Not PermissaoTipoCadastro(mskcdtipocadastro1.Text) Then
                    supSMsgBox("Usuário não possui acesso para este tipo de cadastro!", vbInformation + vbOKOnly)
                    supLimpaForm(Form)
                Else
                    mskcdtipocadastro1.Enabled = False
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on tab 3. It fills the user name from ProcuraUsuario and disables the field when
    ''' the user is found.
    ''' </summary>
    Public Sub mskcdUsuario_Leave()

        Try
            If picPrincipal.Tab <> 3 Then Exit Sub
            If mskcdusuario.Text <> "" Then
                If Not supValidaCampo(mskcdusuario) Then
                    Exit Sub
                End If
                ' CShort fails on codes above 32767 or on text that is not numeric. The Catch then
                ' shows the translated error.
                locNmUsuario = ProcuraUsuario(CShort(mskcdusuario.Text), 1)
                If locNmUsuario <> "" Then
                    mskcdusuario.Description = locNmUsuario
                    mskcdusuario.Enabled = False
                Else
                    supSMsgBox("Usuário não cadastrado!", vbExclamation + vbOKOnly)
                    mskcdusuario.Clear()
                    supVoltaCampo(mskcdusuario)
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Each time focus enters the end date, it is overwritten with the start date, so a one-day
    ''' range needs no typing.
    ''' </summary>
    Public Sub mskDtFinal_Enter()
        Try
            mskdtfinal.Text = mskdtinicial.Text
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Last field of tab 2. After the date checks it loads every change in the range into tgrData
    ''' and enables printing.
    ''' </summary>
    Public Sub mskDtFinal_Leave()
        Try
            If mskdtfinal.Text <> "" Then
                If Not supValidaCampo(mskdtfinal) Then
                    Exit Sub
                End If
            End If
            ' supValidaData runs even when the end date is empty, unlike the format check above
            ' it.
            If Not supValidaData(mskdtfinal, locdtfinal) Then
                Exit Sub
            End If
            ' The day count from start to end must not be negative. Start on the 10th and end on
            ' the 9th gives -1 and is rejected, while equal dates give 0 and are accepted.
            If VB6VariantMethods.DateDiff6("d", mskdtinicial.FormattedText, mskdtfinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data inicial é maior que data final!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtfinal)
                Exit Sub
            End If
            mskdtfinal.Enabled = False

            glbSQL = "SELECT * FROM Var_LogCadastro "
            glbSQL = glbSQL & "WHERE Var_LogCadastro.dtAlteracao between "
            glbSQL = glbSQL & "#" & VB6Methods.Format6(mskdtinicial.FormattedText, "mm/dd/yyyy", 0, 0)
            glbSQL = glbSQL & "# and #" & VB6Methods.Format6(mskdtfinal.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' Grid order is by date and time, then type, record key, field and user.
            glbSQL = glbSQL & " order by dtAlteracao,hrAlteracao,"
            glbSQL = glbSQL & " cdTipoCadastro,nrCadastro,nrCampoBoletim,cdUsuario"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpMovimento) Then
                supLimpaForm(Form)
                Exit Sub
            End If
            If snpMovimento.EOF Then
                supSMsgBox("Não há dados a serem consultados!", vbExclamation + vbOKOnly)
                snpMovimento.Close()
                Exit Sub
            End If
            ' Column 2 gets the same RowNumber switch as tgrCampo, with tgrData_UnboundFetch
            ' copying column 9 into it.
            tgrData.Column(2).ColumnType = SUGridColumnType.SUGridColumnTypeRowNumber
            tgrData.Recordset = snpMovimento
            tgrData.Refresh(0)
            sbbButtonBar.Buttons("Imprime").Enabled = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the tab 3 start date into the end date on entry, the same default as on tab 2.
    ''' </summary>
    Public Sub mskdtfinalU_Enter()
        Try
            mskdtfinalU.Text = mskdtinicialU.Text
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Last field of tab 3. It loads the user's changes in the range into tgrUsuario. An empty end
    ''' date returns before any query is run.
    ''' </summary>
    Public Sub mskdtfinalU_Leave()
        Try
            If Not supValidaCampo(mskdtfinalU) Then
                Exit Sub
            End If
            If mskdtfinalU.Text = "" Then
                Exit Sub
            End If
            If Not supValidaData(mskdtfinalU, locdtfinal) Then
                Exit Sub
            End If
            ' When the range is reversed, focus goes back to the start date, not the end date.
            If VB6VariantMethods.DateDiff6("d", mskdtinicialU.FormattedText, mskdtfinalU.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data inicial é maior que data final!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtinicialU)
                Exit Sub
            End If
            mskdtfinalU.Enabled = False

            glbSQL = "Select * from Var_LogCadastro "
            ' This uses whatever user code is in mskcdusuario; mskdtinicialU_Leave has already
            ' refused to accept a start date without one.
            glbSQL = glbSQL & "WHERE Var_LogCadastro.cdUsuario =" & mskcdusuario.Text
            glbSQL = glbSQL & " AND Var_LogCadastro.dtAlteracao between #" & VB6Methods.Format6(mskdtinicialU.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskdtfinalU.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " ORDER BY dtAlteracao,hrAlteracao,cdTipoCadastro,nrCadastro,nrCampoBoletim"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicRecordset, glbPlataforma, snpMovimento) Then
                supLimpaForm(Form)
                Exit Sub
            End If
            If snpMovimento.EOF Then
                supSMsgBox("Não há dados a serem consultados!", vbExclamation + vbOKOnly)
                snpMovimento.Close()
                Exit Sub
            End If
            ' Unlike the other two grids, no column type is changed before binding.
            tgrUsuario.Recordset = snpMovimento
            tgrUsuario.Refresh(0)
            sbbButtonBar.Buttons("Imprime").Enabled = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Tab 2 start date. It is checked only while tab 2 is current and is disabled once valid.
    ''' </summary>
    Public Sub mskDtInicial_Leave()
        Try
            If picPrincipal.Tab <> 2 Then Exit Sub
            If mskdtinicial.Text <> "" Then
                If Not supValidaCampo(mskdtinicial) Then
                    Exit Sub
                End If
                If Not supValidaData(mskdtinicial, locdtinicial) Then
                    Exit Sub
                End If
                mskdtinicial.Enabled = False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Tab 3 start date. It is accepted only after a valid date and a filled user code, and it has
    ''' no tab check.
    ''' </summary>
    Public Sub mskdtinicialU_Leave()
        Try
            If mskdtinicialU.Text <> "" Then
                If Not supValidaCampo(mskdtinicialU) Then
                    Exit Sub
                End If
                If Not supValidaData(mskdtinicialU, locdtinicial) Then
                    Exit Sub
                End If
                If mskcdusuario.Text = "" Then
                    supSMsgBox("Informar o código do usuário!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdusuario)
                    Exit Sub
                End If
                mskdtinicialU.Enabled = False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one report line, preceded by the bold column headers when glbSaltouPagina shows a new
    ''' page has begun. pPagina matches the caller: 1 for ImprimeCadastro, 2 for ImprimeCampo, 3 for
    ''' ImprimeData and 4 for ImprimeUsuario.
    ''' </summary>
    Private Sub subImprimeLinha(ByVal pPagina As Short, ByRef pLinha As String)
        If glbSaltouPagina = True Then
            ' parametro da subrotina indica qual a pagina
            Select Case pPagina
                Case 1
                    supImprimeLinha("Campo Descrição            Data       Hora     Usuário", "NEGRITO")
                    supImprimeLinha("Conteúdo Anterior                        Conteúdo Atual", "NEGRITO")
                Case 2
                    supImprimeLinha("Nr.Cadastro       Propriet/Razão Social          Data       Hora     Usuário", "NEGRITO")
                    supImprimeLinha("Conteúdo Anterior                        Conteúdo Atual", "NEGRITO")
                Case 3
                    supImprimeLinha("T Descrição             Nr.Cadastro Propriet/Razão Social", "NEGRITO")
                    supImprimeLinha("Campo Descrição            Data       Hora     Usuário", "NEGRITO")
                    supImprimeLinha("Conteúdo Anterior                        Conteúdo Atual", "NEGRITO")
                Case 4
                    supImprimeLinha("T Descrição             Nr.Cadastro Propriet/Razao Social", "NEGRITO")
                    supImprimeLinha("Campo Descrição            Data       Hora", "NEGRITO")
                    supImprimeLinha("Conteúdo Anterior                        Conteúdo Atual", "NEGRITO")
            End Select
        End If
        ' The detail line itself has no style, and an empty string gives a blank separator line.
        supImprimeLinha(pLinha, "")
    End Sub

    ''' <summary>
    ''' Supplies the text of column 1, which mskcdcampoboletim_Leave turns into RowNumber, by
    ''' copying the current row's column 7.
    ''' </summary>
    Public Sub tgrCampo_UnboundFetch(ByRef Row As Integer, ByRef Col As Short, ByRef Bookmark As Object, ByRef Value As String) Handles tgrCampo.FetchUnBound
        Try
            Select Case Col
                Case 1
                    Value = tgrCampo.ColumnText(7)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies column 2 of tgrData from the row's column 9, matching the switch made in
    ''' mskDtFinal_Leave.
    ''' </summary>
    Public Sub tgrData_UnboundFetch(ByRef Row As Integer, ByRef Col As Short, ByRef Bookmark As Object, ByRef Value As String) Handles tgrData.FetchUnBound
        Try
            Select Case Col
                Case 2
                    Value = tgrData.ColumnText(9)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' After a record key is entered, the form stays on tab 0 with focus returned to the key field.
    ''' </summary>
    Public Sub txtdstipocadastro_Leave()
        Try
            If Not supValidaCampo(txtdstipocadastro) Then Exit Sub
            If txtdstipocadastro.Text <> "" Then
                TrocaTab(picPrincipal, 0)
                supVoltaCampo(txtdstipocadastro)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Blocks leaving the current tab when ValidaTab returns False, by setting Cancel.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, picPrincipal) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador, which the WithEvents controls and Form references here
    ''' rely on.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
