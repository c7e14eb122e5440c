' Drives the screen that writes the SIOPE CSV file for a chosen competence month. On load it fills
' the month from the reference date, derives the bimester label, builds a default file path under
' the company folder, and fills a grid with every company sharing the current company's
' registration number, ticking those to group. The bimester label feeds the default file name, so
' each handler that changes the month sets the label before rebuilding the name. Pressing Gera
' passes the first day of the month, the file name and this controller to clsSiopeComuns.gera, and
' a False result is reported as having no data to export.
Option Explicit On
Imports VBLibrary

Public Class clrSIOPEGera
    Inherits SULibrary.SUControlador

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskdtCompetencia As SUControls.ISUMask

    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask

    Public WithEvents lblBimestre As SUControls.ISULabel

    ''' <summary>
    ''' Grid bound to glfGrid in InicializaGrade; its rows carry cdEmpresa and the Agrupar tick read
    ''' by the click and clear handlers.
    ''' </summary>
    Public WithEvents trgGrade As SUControls.ISUGrid

    ''' <summary>
    ''' Dialog configured and shown by Seleciona_Arquivo; its FileName is read back after a
    ''' successful selection.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog

    Public WithEvents glfGrid As SULibrary.clsGridData

    ''' <summary>
    ''' Maps the month of parData to its bimester through the twelve-character table, where position
    ''' N holds the bimester of month N. For example, month 7 picks character 7, "4", giving "4º
    ''' Bimestre de " followed by the four-digit year. A month outside 1 to 12 yields an empty
    ''' string.
    ''' </summary>
    Private Function zzzBimestre(ByVal parData As String) As String
        Dim mes As Short
        Dim ret As String
        Const Bim As String = "112233445566"

        mes = VB6Methods.Format6(parData, "MM", 0, 0)
        If mes < 1 Or mes > 12 Then
            ret = ""
        Else
            ret = Mid(Bim, mes, 1) & "º Bimestre de " & VB6Methods.Format6(parData, "YYYY", 0, 0)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Both buttons stay disabled while the file is built, and the Finally block re-enables them
    ''' and destroys the progress instance even when generation throws.
    ''' </summary>
    Private Sub GeraSIOPE()
        Dim GeraSIOPE As clsSIOPEParametroBLL
        GeraSIOPE = New clsSIOPEParametroBLL
        Try
            sbbButtonBar.Buttons("Limpa").Enabled = False
            sbbButtonBar.Buttons("Gera").Enabled = False

            Dim clsComuns As clsSiopeComuns = New clsSiopeComuns
            ' The mask holds only MM/YYYY, so "01/" is prefixed to form the first day of the
            ' competence month.
            clsComuns.COMPETENCIA = VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)
            clsComuns.NOMEARQUIVO = txtNMArquivoIntegracao.Text

            If Not clsComuns.gera(Me) Then
                SULibrary.modSULIB.supSMsgBox("Não existe movimento para a geração do arquivo.", vbInformation)
            Else
                SULibrary.modSULIB.supSMsgBox("Arquivo " & txtNMArquivoIntegracao.Text & " gerado com sucesso.", vbInformation)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            modComum.InstanciaProgressoDestroi()
            sbbButtonBar.Buttons("Limpa").Enabled = True
            sbbButtonBar.Buttons("Gera").Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the calendar on the current month, falling back to the reference date when the field
    ''' is empty. The calendar form exchanges its date through modComum.glbdtCalendario, which is
    ''' seeded before the modal show and read back afterwards. If no valid date comes back, focus
    ''' returns to the field.
    ''' </summary>
    Public Sub mskdtCompetencia_ButtonClick()
        Try
            If mskdtCompetencia.Text = "" Then mskdtCompetencia.Text = VB6Methods.Format6(modComum.glbDtRef, "MM/YYYY", 0, 0)
            If Not SULibrary.modSULIB.supValidaData(mskdtCompetencia, Nothing) Then
                SULibrary.modSULIB.supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            modComum.glbdtCalendario = "01/" & mskdtCompetencia.FormattedText
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                ' Only the desktop environment positions the calendar at the mask's coordinates.
                modComum.glbLeftCalendario = CObj(mskdtCompetencia).Left
                modComum.glbTopCalendario = CObj(mskdtCompetencia).Top
            End If

            GPForms.frmCalendario.Show(vbModal, Nothing)
            If VB6Methods.IsDate6(modComum.glbdtCalendario) Then
                mskdtCompetencia.Text = VB6Methods.Format6(modComum.glbdtCalendario, "MM/YYYY", 0, 0)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            ' Pressing Tab moves focus onward after a successful pick.
            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the month validates, the bimester label is recomputed and the default file name is
    ''' rebuilt from it, replacing any file name chosen earlier.
    ''' </summary>
    Public Sub mskdtCompetencia_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskdtCompetencia) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(mskdtCompetencia) Then
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supValidaData(mskdtCompetencia, Nothing) Then
                SULibrary.modSULIB.supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            lblBimestre.Caption = zzzBimestre("01/" & mskdtCompetencia.FormattedText)
            txtNMArquivoIntegracao_Enter()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any click on the grid searches for the current company's row and ticks it again, then
    ''' refreshes and stops. If that company has no row, nothing is refreshed.
    ''' </summary>
    Public Sub trgGrade_Click()
        Try
            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                If modComum.glbCdEmpresa = glfGrid.Dados.Fields("cdEmpresa").AsInteger Then
                    glfGrid.Dados.Fields("Agrupar").AsString = True
                    glfGrid.Atualiza()
                    Exit Sub
                End If
                glfGrid.Dados.MoveNext()
            End While
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Suggests a name built from the raw MM/YYYY text rather than the bimester label used by
    ''' txtNMArquivoIntegracao_Enter. A failed or cancelled selection clears the field.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        Dim Flags As Integer
        Dim msg As String
        Dim pDefaultext As String
        Dim pFilename As String
        Dim pDialogtitle As String
        Dim pFilterindex As Short
        Dim pFilter As String

        Try
            Flags = &H800

            msg = "CSV"

            If mskdtCompetencia.Text = "" Then
                pFilename = "SIOPE.CSV"
            Else
                pFilename = "SIOPE" & mskdtCompetencia.Text & ".CSV"
            End If

            pDefaultext = msg
            pDialogtitle = "Nome do Arquivo para o SIOPE"
            pFilterindex = 1
            pFilter = "Arquivos SIOPE (*.CSV)"
            If Not Seleciona_Arquivo(Flags, pDefaultext, pFilename, pDialogtitle, pFilterindex, pFilter) Then
                txtNMArquivoIntegracao.Clear()
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If

            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Gera" event is handled here. Errors from it are shown as a critical message
    ''' instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento

                Case ("Gera")
                    GeraSIOPE()

            End Select

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to the reference month. The grid ticks are rebuilt so that only the current
    ''' company is grouped, which drops any grouping loaded from PARAMETROSGP at startup.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaFormNovo(Me.Form)

            lblBimestre.Caption = ""
            mskdtCompetencia.Clear()
            mskdtCompetencia.Enabled = True
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(modComum.glbDtRef), "mm/yyyy", 0, 0)
            lblBimestre.Caption = zzzBimestre("01/" & mskdtCompetencia.FormattedText)

            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                If modComum.glbCdEmpresa = glfGrid.Dados.Fields("cdEmpresa").AsInteger Then
                    glfGrid.Dados.Fields("Agrupar").AsBoolean = True
                Else
                    glfGrid.Dados.Fields("Agrupar").AsBoolean = False
                End If
                glfGrid.Dados.MoveNext()
            End While

            txtNMArquivoIntegracao_Enter()

            glfGrid.Atualiza()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The month and label must be set before txtNMArquivoIntegracao_Enter, because the
            ' default file name embeds the label text.
            Call ajustaPropriedadesPadrao(Me.Form)
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(modComum.glbDtRef), "mm/yyyy", 0, 0)
            lblBimestre.Caption = zzzBimestre("01/" & mskdtCompetencia.FormattedText)

            Call txtNMArquivoIntegracao_Enter()
            InicializaGrade()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a Short used as a Boolean: it starts at -1 (True) and becomes 0 (False) when the
    ''' dialog raises an error or returns an empty name. It also returns 0 when pAction is above 1
    ''' and the chosen file does not exist; the only caller leaves pAction at 1, so that check is
    ''' skipped there.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object,
    ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object,
    Optional ByVal pAction As Object = 1) As Short

        Seleciona_Arquivo = -1

        While True

            On Error Resume Next

            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog opens in the company folder under the database path, with the code padded
            ' to four digits; company 7 gives "0007".
            cmd.InitDir = SULibrary.modSULIB.glbPathDatabase & "\" & VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0)
            cmd.Action = pAction

            If Err.Number <> 0 Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            If cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            ' The extension test is a case-insensitive substring search anywhere in the path, so a
            ' folder name containing "CSV" also passes. Otherwise the warning is shown and the
            ' loop shows the dialog again until a matching name or a cancel.
            If Not InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) > 0 Then
                SULibrary.modSULIB.supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
            Else
                Exit While
            End If
        End While

        On Error Resume Next
        If pAction > 1 Then
            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the default path as database path, four-digit company folder and "SIOPE" plus the
    ''' bimester label plus ".CSV". A separator is added only when the database path lacks a
    ''' trailing backslash.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Enter()
        Dim pFileName As String
        pFileName = ""
        Try
            If mskdtCompetencia.Text = "" Then
                pFileName = "SIOPE.CSV"
            Else
                pFileName = "SIOPE" & lblBimestre.Caption & ".CSV"
            End If

            'Caminho do arquivo de Integraçao****
            If Right(SULibrary.modSULIB.glbPathDatabase, 1) = "\" Then
                txtNMArquivoIntegracao.Text = SULibrary.modSULIB.glbPathDatabase & VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0) & "\" & pFileName
            Else
                txtNMArquivoIntegracao.Text = SULibrary.modSULIB.glbPathDatabase & "\" & VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0) & "\" & pFileName
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets through backspace, tab, code 46 (the ASCII period), digits, colon, letters and
    ''' backslash. Any other key is cancelled by zeroing KeyAscii, so spaces cannot be typed even
    ''' though the default name contains them.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 8 'backspace
                Case 9 'tab
                Case 46 'delete

                Case 48 To 57 'numeros 0 a 9
                Case 58 ': 

                Case 65 To 90 'Letras maiúsculas 
                Case 92 '\

                Case 97 To 122 'Letras minúsculas

                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Configures the grid so rows cannot be inserted or deleted, with an editable Agrupar tick and
    ''' a read-only Empresa text column. It then loads the rows through InicializaCampos.
    ''' </summary>
    Private Sub InicializaGrade()
        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        glfGrid.PermiteOrdenarEditavel = False

        trgGrade.Editable = True
        If SULibrary.modSULIB.supAmbienteDesktop() Then
            CObj(trgGrade).Sorted = False
            CObj(trgGrade).ExitMode = SUControls.SUGridSelectionExitMode.ExitByRight
        End If

        glfGrid.AdicionaColuna("Agrupar", SULibrary.enuGridColumnType.Booleana, "Agrupar")

        With glfGrid.ColunaPorNome("Agrupar")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Central
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Central
        End With

        glfGrid.AdicionaColuna("Empresa", SULibrary.enuGridColumnType.Texto, "Empresa")

        With glfGrid.ColunaPorNome("Empresa")
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 40
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Esquerda
        End With

        glfGrid.MontaGrid()
        InicializaCampos()


    End Sub
    ''' <summary>
    ''' Lists every company with the same registration number as the current one, labelled "code -
    ''' name". Agrupar is ticked for codes found in the comma-separated SIOPE_AGRUPAMENTO_EMPRESA
    ''' parameter, or only for the current company when no parameter row exists. For example, a
    ''' parameter of "3,7" ticks the rows of companies 3 and 7.
    ''' </summary>
    Private Sub InicializaCampos()
        Dim pRsEmp As VBLibrary.DAORecordset
        Dim rsEmp2 As VBLibrary.DAORecordset
        Dim arrEmpresas As Object

        If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT 
            	nmFisicoDB
            	,cdEmpresa
            	,cast(cdempresa AS VARCHAR) + ' - ' + NmEmpresa empresa
            FROM GPview_eSocial_Empresa
            WHERE NrInscricao = (
            		SELECT NrInscricao
            		FROM GPview_eSocial_Empresa
            		WHERE cdempresa = {0})", modComum.glbCdEmpresa), 0, modComum.glbDataBaseEmpresa, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, pRsEmp) Then Exit Sub

        ' The outer Finally closes the company recordset even when the parameter query exits
        ' early. If the first query fails, the method returns before this point and nothing is
        ' opened.
        Try
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT 
                SIOPE_AGRUPAMENTO_EMPRESA 
            FROM PARAMETROSGP 
            WHERE SIOPE_AGRUPAMENTO_EMPRESA IS NOT NULL", 0, modComum.glbDataBaseEmpresa, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, rsEmp2) Then Exit Sub

            Try
                If Not rsEmp2.EOF Then
                    arrEmpresas = VB6Methods.Split6(CStr(rsEmp2("SIOPE_AGRUPAMENTO_EMPRESA").Value), ",", -1, CompareMethod.Binary)
                Else
                    arrEmpresas = VB6Methods.Split6(CInt(modComum.glbCdEmpresa), ",", -1, CompareMethod.Binary)
                End If

                While Not pRsEmp.EOF
                    glfGrid.Dados.Insert()
                    glfGrid.Dados.Fields("Empresa").AsString = pRsEmp("Empresa").Value
                    glfGrid.Dados.Fields("bancoEmpresa").AsString = pRsEmp("nmFisicoDB").Value
                    glfGrid.Dados.Fields("cdEmpresa").AsInteger = pRsEmp("cdEmpresa").Value
                    For i = 0 To VB6ArrayMethods.UBound6(arrEmpresas, 1)
                        ' Val filters out blank or non-numeric entries, such as those left by a
                        ' trailing comma, before comparing against the row's code.
                        If Val(arrEmpresas(i)) > 0 Then
                            If arrEmpresas(i) = glfGrid.Dados.Fields("cdEmpresa").AsInteger Then
                                glfGrid.Dados.Fields("Agrupar").AsBoolean = True
                                Exit For
                            End If

                        End If

                    Next

                    pRsEmp.MoveNext()
                End While
            Finally
                rsEmp2.Close()
            End Try

            ' The grid is rebuilt and refreshed only after all rows are inserted. It is then
            ' enabled for editing.
            glfGrid.MontaGrid()

            glfGrid.Atualiza()
            trgGrade.Enabled = True
        Finally
            pRsEmp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Only validates the field and checks that it is filled; it performs no further action.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo(Me.txtNMArquivoIntegracao) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(Me.txtNMArquivoIntegracao) Then
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
