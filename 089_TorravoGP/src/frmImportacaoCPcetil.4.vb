' Drives the import of a folder of CPVB*.SEQ sequential files into the accounting integration for
' one exercise month and year. Form_Load takes the default period from ICTipo and proposes the
' first unused organograma code. The user then confirms the period, the organograma and the
' folder, in that order, and each field locks once it passes validation. Leaving the folder field
' checks the files, fills the unit list from CPVB20.SEQ and enables Executa, which calls
' ImportaArquivo. The snpTipoIntegracao recordset is shared: it is opened at load, reopened when
' the period is validated, read before Executa is enabled and closed on unload.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmImportacaoCPcetil
    Inherits frmBase

    '//Recordsets

    Public WithEvents lstUnidadeGestora As SUControls.SUListBox
    ''' <summary>
    ''' The button bar raises Limpa for clearing and OutrosEventos for custom buttons such as
    ''' Executa.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblUnidadeGestora As SUControls.SULabel

    ''' <summary>
    ''' Finds the lowest organograma code with no ICLotacaoOrganograma rows in the period's year,
    ''' and writes it with its description into mskcdOrganograma.
    ''' </summary>
    Public Sub OrganogramaLivre()

        ' i starts at 0 and is incremented before the first query, so code 1 is tested first.
        Dim i As Short

        Do
            i = i + 1

            glbSQL = "Select * from ICLotacaoOrganograma"
            ' Only the year filters this query, while the lookup button filters by month as well.
            ' For example, if codes 1 and 2 exist in 2020, the loop stops at 3.
            glbSQL = glbSQL & " where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0) & " AND cdOrganograma = " & i

            ' On a query failure the field keeps its previous value.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Me.mskcdOrganograma.Text = CStr(i)
                Me.mskcdOrganograma.Description = "Organograma " & CStr(i)
                Exit Do
            End If

            glbSnapShot.Close()

        Loop

    End Sub

    ''' <summary>
    ''' Returns -1 (True) when every one of the ten expected files opens through AbreArquivo, and 0
    ''' otherwise.
    ''' </summary>
    Public Function VerificaExistenciaArquivos() As Short
        VerificaExistenciaArquivos = -1

        ' No check stops early, so each file is still tried after an earlier one fails.
        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB01.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB02.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB03.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB04.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB05.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB06.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB07.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB08.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB11.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

        If Not AbreArquivo(txtdsCaminho.Text & "\CPVB20.SEQ") Then
            VerificaExistenciaArquivos = 0
        End If

    End Function

    Private Sub lstUnidadeGestora_DblClick() Handles lstUnidadeGestora.DblClick

        Try

            ' The last remaining entry can never be removed, so the list always keeps at least one
            ' unit.
            If lstUnidadeGestora.ListIndex <> -1 And lstUnidadeGestora.ListCount > 1 Then
                lstUnidadeGestora.RemoveItem(lstUnidadeGestora.ListIndex)
            End If

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub lstUnidadeGestora_Leave() Handles lstUnidadeGestora.Leave

        Try

            If Not supValidaCampo(lstUnidadeGestora) Then Exit Sub

            ' Locks the unit list once it is validated. Limpa_Form is what enables it again.
            Me.lstUnidadeGestora.Enabled = False
            Me.lblUnidadeGestora.Enabled = False

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup on ICTipo to pick a period. The glb* globals set here are the input
    ''' that supConsultaTabela reads.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles msknrAnoExercicio.ButtonClick

        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Mês e Ano] [Situação]"
            glbRetorno = "MesAno"

            ' Right(...,7) pads the month to two digits. Month 3 of 2020 gives '03/2020' and month
            ' 11 gives '011/2020', which is cut to '11/2020'.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao from ICTipo"

            glbSQL = glbSQL & " order by nrAnoExercicio Desc, nrMesExercicio Desc"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was cancelled.
            If glbItemSelect <> "" Then
                msknrAnoExercicio.Text = CStr(glbItemSelect)
                ' A new period can change the year, so the free organograma code is computed
                ' again.
                OrganogramaLivre()
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(msknrAnoExercicio)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the typed period against its ICTipo row and locks the field once it is accepted.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles msknrAnoExercicio.Leave

        Try

            If Not supValidaCampo(msknrAnoExercicio) Then Exit Sub
            If Not supCampoPreenchido(msknrAnoExercicio) Then Exit Sub

            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

            ' The result goes into the shared snpTipoIntegracao, which replaces the rows opened in
            ' Form_Load. txtdsCaminho_Leave later reads INSITUACAO from this recordset.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoIntegracao) Then Exit Sub

            ' Prefixes day 01 and reformats as yyyymm, so '03/2020' becomes 202003. That value is
            ' then compared numerically with the bounds.
            If Format6("01/" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            If Format6("01/" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' A five-character text has a one-digit month, so the year starts at position 2.
            ' Otherwise it starts at 3. Both '32020' and '032020' give 2020.
            If Len6(msknrAnoExercicio.Text) = 5 Then
                If Mid(msknrAnoExercicio.Text, 2) < 1753 Then
                    supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                End If
            Else

                If Mid(msknrAnoExercicio.Text, 3) < 1753 Then
                    supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                End If
            End If

            ' The order of these checks matters. A missing row is tested first, then a null status
            ' (before it is compared with F or E), then inMascaraOK.
            If snpTipoIntegracao.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado.", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            Else

                If IsNull(snpTipoIntegracao("INSITUACAO").Value) Then
                    supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                ElseIf snpTipoIntegracao("INSITUACAO").Value = "F" Or snpTipoIntegracao("INSITUACAO").Value = "E" Then
                    supSMsgBox("Período para Importação não pode ser Fechado ou Encerrado.", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                ElseIf Not snpTipoIntegracao("inMascaraOK").Value Then
                    supSMsgBox("Falta Gravar a Parametrização da Categoria Econômica.", vbExclamation)
                    supVoltaCampo(msknrAnoExercicio)
                    Exit Sub
                End If
            End If

            ' Refreshes the proposed free code for the accepted period before the field is locked.
            OrganogramaLivre()

            Me.msknrAnoExercicio.Enabled = False

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                ' Errors from ImportaArquivo are shown as a translated critical message rather
                ' than passed to supTrataErro.
                Case "Executa"

                    ImportaArquivo()

            End Select

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup of the organograma codes already used in the chosen month and year, newest code
    ''' first.
    ''' </summary>
    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick

        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Organograma Contábil"
            glbNomeTabela = "ICLotacaoOrganograma"
            glbCampo = "@cdOrganograma nmLotacao"
            glbTamanhoColunas = "10 15"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOrganograma"

            glbSQL = "SELECT distinct cdOrganograma, 'Organograma '+ convert(varchar,cdOrganograma) as nmLotacao " & " FROm ICLotacaoOrganograma "
            ' The period text is converted to a full date so that Month and Year can pull out its
            ' parts.
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(Format6(Me.msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(Me.msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " ORDER BY cdOrganograma Desc "

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Me.mskcdOrganograma.Text = CStr(glbItemSelect)
                Me.mskcdOrganograma.Description = "Organograma " & glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdOrganograma)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form and disables Executa again, so the folder has to be validated before another
    ''' import.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Limpa_Form()
            sbbButtonBar.ButtonEnabled("Executa") = False

            glfPodeFechar = True

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the default period and the proposed organograma code. If no integration configuration
    ''' exists, the form closes itself.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Only A and F periods are loaded. The ordering puts A rows before F, so the first
            ' row, an open period when one exists, becomes the default.
            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoIntegracao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpTipoIntegracao.EOF Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Shrinks the form to nothing and sends Ctrl+F4 so that it closes without being
                ' seen.
                Me.Width = 0
                Me.Height = 0
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            Me.msknrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)

            ' Saved so that Limpa_Form can restore this same default period.
            locDataInicial = Me.msknrAnoExercicio.FormattedText

            If Val(mskcdOrganograma.Text) = 0 Then
                OrganogramaLivre()
            End If

            sbbButtonBar.ButtonEnabled("Executa") = False

            mskcdOrganogramaCarga.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glfPodeFechar = True

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' glfPodeFechar is False while closing is not allowed, so unloading is cancelled.
            If Not glfPodeFechar Then
                Cancel = True
                Exit Sub
            End If

            ' Releases the shared recordset and the folder picker form.
            snpTipoIntegracao.Close()

            Unload6(frmCaminhoArquivo)

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its state right after loading: the initial period, a recomputed free
    ''' code, every field enabled except mskcdOrganogramaCarga, and focus on the period.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            Me.msknrAnoExercicio.Text = locDataInicial

            OrganogramaLivre()

            Me.txtdsCaminho.Text = ""
            Me.msknrAnoExercicio.Enabled = True
            Me.mskcdOrganograma.Enabled = True
            Me.txtdsCaminho.Enabled = True
            Me.mskcdOrganogramaCarga.Text = ""
            Me.mskcdOrganogramaCarga.Description = ""
            Me.lstUnidadeGestora.Enabled = True
            Me.lblUnidadeGestora.Enabled = True
            Me.lstUnidadeGestora.Clear()
            Me.mskcdOrganogramaCarga.Enabled = False
            supVoltaCampo(Me.msknrAnoExercicio)

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub mskcdOrganograma_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdOrganograma.KeyDown

        Try

            Select Case KeyCode

                Case 118

            End Select


        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the organograma code, loads the related data through CarregaOrganogramaCarga, moves
    ''' focus to the folder and locks the code.
    ''' </summary>
    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave

        Try

            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub

            If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub

            ' If focus has moved to the button bar or back to the period, nothing is loaded. This
            ' lets the user clear the form or correct the period without accepting the code.
            If Me.ActiveControl6 Is Me.sbbButtonBar Then
                Exit Sub
            End If

            If Me.ActiveControl6 Is Me.msknrAnoExercicio Then
                Exit Sub
            End If

            CarregaOrganogramaCarga()
            Me.mskcdOrganograma.Description = "Organograma " & Trim(Me.mskcdOrganograma.Text)

            supVoltaCampo(txtdsCaminho)

            Me.mskcdOrganograma.Enabled = False
            DoEvents6()

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the folder picker modally, with mode 1, filtered to *.seq files. Its directory is read
    ''' only after the dialog closes.
    ''' </summary>
    Private Sub txtdsCaminho_ButtonClick() Handles txtdsCaminho.ButtonClick

        Try

            DoEvents6()

            frmCaminhoArquivo.filArquivo.Pattern = "*.seq"
            frmCaminhoArquivo.Show(1, Nothing)

            txtdsCaminho.Text = frmCaminhoArquivo.dirDiretorio.Path
            frmCaminhoArquivo.filArquivo.Visible = True
            frmCaminhoArquivo.lblArquivo.Visible = True

            Unload6(frmCaminhoArquivo)

            supVoltaCampo(txtdsCaminho)

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub txtdsCaminho_Enter() Handles txtdsCaminho.Enter

        Try

            supCampoPreenchido(Me.mskcdOrganograma)

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub txtdsCaminho_KeyPress(ByRef KeyAscii As Short) Handles txtdsCaminho.KeyPress

        Try

            Select Case KeyAscii

                ' Accepted keys are backspace (8), tab (9), '.', digits and ':' (48-58), letters,
                ' and backslash (92). Any other key is dropped by setting it to 0, so spaces,
                ' hyphens and underscores cannot be typed.
                Case 8, 9, 46, 48 To 58, 65 To 90, 92, 97 To 122

                Case Else
                    KeyAscii = 0

            End Select

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the folder, checks that the CPVB files exist, lists the units from CPVB20.SEQ, and
    ''' enables Executa only for an open period.
    ''' </summary>
    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave


        If Not supValidaCampo(txtdsCaminho) Then Exit Sub
        If Not supCampoPreenchido(txtdsCaminho) Then Exit Sub

        If Trim(txtdsCaminho.Text) = "" Then Exit Sub

        ' This handler only covers the next statement. The On Error Resume Next that follows
        ' replaces it for the rest of the method.
        On Error GoTo trata_erro

        If Strings.Right(Trim(txtdsCaminho.Text), "1") <> "\" Then
            txtdsCaminho.Text = Trim(txtdsCaminho.Text) & "\"
        End If

        On Error Resume Next

        ' Dir6 returns an empty string when the path does not exist.
        If Dir6(txtdsCaminho.Text, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            supVoltaCampo(txtdsCaminho)
            Exit Sub
        End If

        ' Pointing the picker's directory at the path fills its file list, which is then counted
        ' for *.seq files.
        frmCaminhoArquivo.dirDiretorio.Path = txtdsCaminho.Text

        frmCaminhoArquivo.filArquivo.Pattern = "*.seq"

        If frmCaminhoArquivo.filArquivo.ListCount = 0 Then
            supSMsgBox("Extensão de arquivos .seq não encontrados.", vbExclamation)
            supVoltaCampo(txtdsCaminho)
            Exit Sub
        End If

        locNmDiretorio = ""
        locNmArquivo = ""

        Dim intcont As Short

        ' InStr begins searching at intcont. The text already ends in '\', so the first pass finds
        ' it. For 'C:\dados\' (9 characters), locNmDiretorio becomes the whole text and
        ' locNmArquivo becomes empty.
        For intcont = Len6(txtdsCaminho.Text) To 1 Step -1

            If InStr(intcont, txtdsCaminho.Text, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(txtdsCaminho.Text, 1, InStr(intcont, txtdsCaminho.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtdsCaminho.Text, Len6(locNmDiretorio) + 1, Len6(txtdsCaminho.Text))
                Exit For
            End If

        Next

        ' With an empty name, as in the example above, the whole path is used for the dot check
        ' below.
        If locNmArquivo = "" Then
            locNmArquivo = txtdsCaminho.Text
        End If

        If Strings.Left(locNmArquivo, 1) = "." Or Strings.Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbInformation)
            supVoltaCampo(txtdsCaminho)
            Exit Sub
        End If

        On Error Resume Next

        If Dir6(locNmDiretorio, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            supVoltaCampo(txtdsCaminho)

            Exit Sub
        End If

        ' The function returns a Short, so Not works bitwise. A result of -1 becomes 0 and the
        ' method continues, while 0 becomes -1 and focus goes back to the field.
        If Not VerificaExistenciaArquivos() Then
            supVoltaCampo(txtdsCaminho)
            Exit Sub
        End If

        ' File number 1 is hard-coded and is closed right after the loop.
        FileOpen6(1, txtdsCaminho.Text & "\CPVB20.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        Do While Not EOF6(1)

            glbParametro = FileLineInput6(1)

            ' Each line is read by fixed positions. Characters 7-10 are the unit code and 13-52
            ' are its name, shown together as 'code - name'.
            lstUnidadeGestora.AddItem(Mid(glbParametro, 7, 4) & " - " & Mid(glbParametro, 13, 40), -1)

        Loop

        FileClose6(1)

        ' Reads the row that msknrAnoExercicio_Leave left in snpTipoIntegracao. Executa is enabled
        ' only for an open (A) period.
        If snpTipoIntegracao("INSITUACAO").Value = "A" Then
            sbbButtonBar.ButtonEnabled("Executa") = True
        End If

        Me.mskcdOrganograma.Enabled = False
        Me.txtdsCaminho.Enabled = False

        Exit Sub

trata_erro:
        ' supVerificaErro decides what happens next. A result of 1 retries the failing statement.
        ' A result of 2 returns focus to the folder field and exits.
        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supVoltaCampo(Me.txtdsCaminho)
                Exit Sub

        End Select

    End Sub

    <DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
