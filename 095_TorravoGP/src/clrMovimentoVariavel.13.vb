' Drives the selection side of a screen that lists employee movement entries by pay item
' ("verba"). Three option buttons switch among three modes: by employee registration, by value
' range, and by verba alone. Each mode shows or hides its own input fields, reshapes the
' trgMovimento grid and clears the form through Limpa_form. The Leave handlers validate fields,
' but they return early when focus is moving to an option button, so changing mode never forces a
' field to be filled first. ReabreArquivo fills in default ranges, loads data for the chosen mode
' and then locks every selection control. TabelaTempCria and TabelaTempDestroi create and drop the
' work tables named by glfNomeTabela and glfNomeTabela2.
Imports SulLibrary.modSUSQL
Imports SulLibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.clsSUSQL
Imports SULibrary.modSUCONTROLE
Imports SULibrary.modSUBD
Imports SULibrary.modSUFILE
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

#Region "Instruções"
    'mskNumero
    'mskNumeroChange
    'mskNumeroTextChanged
    'txt             
    'txtChange
    'txt3digitos
    'txt3digitosChange
    'txtData
    'txtDataChange
    'cbo             
    'cmd             
    'opt             
    'chk             
    'lbl             
    'trg             
    'frm             
#End Region

#Region "'Variáveis Globais'"

#End Region

#Region " Controles "
    ''' <summary>
    ''' Declared WithEvents so its events can be handled; mskIntegracao_Leave moves focus here once
    ''' an integration code is present.
    ''' </summary>
    Public WithEvents cmdOK As SUControls.ISUCommandButton
#End Region

#Region " Geral "
    ''' <summary>
    ''' Validates the verba code when the field loses focus. Each check that fails shows a message
    ''' and returns focus to the field, so later checks run only for a code that passed the earlier
    ''' ones.
    ''' </summary>
    Public Sub mskCdVerba_Leave()
        On Error GoTo Trata_Erro

        If Me.Form.ActiveControl6 Is optMatricula Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is optValor Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is optVerba Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is optRendimentos Then
            Exit Sub
        End If

        ' When the shared field validation rejects the value, the method stops and shows none of
        ' its own messages.
        If Not supValidaCampo(mskcdVerba) Then
            Exit Sub
        End If

        If mskcdVerba.Text = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskcdVerba)
            Exit Sub
        Else
            ' CShort raises an error on non-numeric or out-of-range text, and Trata_Erro reports
            ' it; a non-blank result from Consiste_Verba means the code is rejected.
            glfMsg = Consiste_Verba(CShort(mskcdVerba.Text))
            If Trim(glfMsg) <> "" Then
                supSMsgBox(glfMsg, vbExclamation)
                Call supVoltaCampo(mskcdVerba)
                Exit Sub
            End If
            ' An empty result from the "A" lookup means the verba is not registered; the same
            ' lookup supplies the description used in the caption below.
            glfMsg = Procuraverba(mskcdVerba.Text, "A")
            If glfMsg = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            ' A nonzero result means the code appears in the calendar array, and such verbas are
            ' refused here.
            If ProcuraArrayCalendario(mskcdVerba.Text) <> 0 Then
                supSMsgBox("Verba não permitida. Verba informada na Instalação do Calendário.", vbExclamation)
                Call supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            ' Maps the "R" lookup to a five-character unit prefix, for example "H" gives "Horas".
            ' For any other code, glbItemSelect keeps whatever value it held before.
            Select Case Procuraverba(CShort(mskcdVerba.Text), "R")
                Case "D"
                    glbItemSelect = "Dias "
                Case "H"
                    glbItemSelect = "Horas"
                Case "V"
                    glbItemSelect = "Valor"
                Case "P"
                    glbItemSelect = "Perc."
                Case "U"
                    glbItemSelect = "Unid."
            End Select
        End If

        ' This check runs after the unit prefix is chosen. When it fails, the code here only
        ' returns focus and shows no message of its own.
        If funVerbaInvalida(CInt(mskcdVerba.Text)) Then
            Call supVoltaCampo(mskcdVerba)
            Exit Sub
        End If

        ' For code type "V" the caption becomes "Valor " followed by the verba description.
        lblNmFuncionario.Caption = glbItemSelect & " " & Procuraverba(mskcdVerba.Text, "A")
        ' The "C" lookup fills the category that is shared through glfTpcategoria.
        glfTpcategoria.Value = Procuraverba(mskcdVerba.Text, "C")
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Requires an integration code. An empty field keeps focus there; otherwise focus moves on to
    ''' cmdOK. The check is skipped when the user is switching to optMatricula or optValor.
    ''' </summary>
    Public Sub mskIntegracao_Leave()
        On Error GoTo Trata_Erro

        If Me.Form.ActiveControl6 Is optMatricula Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is optValor Then
            Exit Sub
        End If
        If Not supValidaCampo(mskIntegracao) Then
            Exit Sub
        End If

        If mskIntegracao.Text = "" Then
            Call supSMsgBox("Informe o Código da Integração.", vbExclamation)
            Call supVoltaCampo(mskIntegracao)
        Else
            Call supVoltaCampo(cmdOK)
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Switches to employee mode: the generate and substitute checkboxes are cleared and locked,
    ''' the employee fields and cboSqCalculo2 are shown, and the verba and value fields are hidden.
    ''' </summary>
    Public Sub optMatricula_Click()

        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The checkbox values are zeroed as well as disabled, so optValor_Click later finds both
        ' at 0 and hides txtValor.
        fraGera.Enabled = False
        chkGera.Value = 0
        chkSubstitui.Value = 0
        chkGera.Enabled = False
        chkSubstitui.Enabled = False

        sbbButtonBar.Buttons("Seleciona").Enabled = True

        lblSeq.Visible = True
        cboSqCalculo2.Visible = True
        Label6.Visible = False
        Label2.Visible = False
        cboSqCalculo.Visible = False
        txtNmFuncionario.Visible = True
        txtCdMatricula.Visible = True
        mskSqContrato.Visible = True
        CmdBotaoConsultaEspecifica.Visible = True
        mskcdVerba.Visible = False
        txtValorDe.Visible = False
        txtValorAte.Visible = False
        txtValor.Visible = False
        cboInRetificacao.Visible = False
        lblRetificacao.Visible = False

        trgMovimento.ColumnVisible(1) = False
        trgMovimento.ColumnVisible(2) = False
        trgMovimento.ColumnVisible(3) = False
        trgMovimento.ColumnVisible(4) = False
        trgMovimento.ColumnVisible(5) = False
        trgMovimento.ColumnVisible(6) = False
        trgMovimento.Column(6).Width = 37
        trgMovimento.ColumnVisible(7) = False
        trgMovimento.ColumnVisible(8) = False
        trgMovimento.ColumnVisible(9) = False

        trgMovimento.Column(10).Width = 12
        ' rfc16424
        If Not glfUtilizaAtoLegal Then
            trgMovimento.ColumnVisible(12) = False
        Else
            trgMovimento.ColumnVisible(12) = True
        End If

        trgMovimento.ColumnVisible(13) = False


        ' This second block runs after the first and sets the final state: columns 1 to 4 stay
        ' hidden and columns 5 to 9 end up visible.
        trgMovimento.ColumnVisible(1) = False
        trgMovimento.ColumnVisible(2) = False
        trgMovimento.ColumnVisible(3) = False
        trgMovimento.ColumnVisible(4) = False
        trgMovimento.ColumnVisible(5) = True
        trgMovimento.ColumnVisible(6) = True
        trgMovimento.Column(6).Width = 37
        trgMovimento.ColumnVisible(7) = True
        trgMovimento.ColumnVisible(8) = True
        trgMovimento.ColumnVisible(9) = True

        trgMovimento.Column(10).Width = 12

        ' Columns 1/2 and 5 get their style codes swapped relative to optVerba_Click, matching
        ' which of them are visible in each mode.
        trgMovimento.ColumnStyle(1) = 8226
        trgMovimento.ColumnStyle(2) = 8226
        trgMovimento.ColumnStyle(5) = 34
        trgMovimento.ColumnStyle(6) = 8208
        trgMovimento.ColumnStyle(8) = 33

        lblNmFuncionario.Caption = ""

        Limpa_form()

        trgMovimento.Column(5).HeaderAlign = SUControls.SUGridAlignment.suGridLeft

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Column 13 is set hidden again after Limpa_form, so it ends hidden whatever that call
        ' does to the grid.
        trgMovimento.ColumnVisible(13) = False

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Runs the shared validation unless focus is moving to optValor.
    ''' </summary>
    Public Sub optMatricula_Leave()
        On Error GoTo Trata_Erro

        If Me.Form.ActiveControl6 Is optValor Then
            Exit Sub
        End If
        Call supValidaCampo(optMatricula)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Switches to value-range mode: the generate and substitute options are enabled, the range
    ''' fields and cboSqCalculo are shown, and the employee fields are hidden. The grid columns are
    ''' left as the previous mode set them.
    ''' </summary>
    Public Sub optValor_Click()
        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        fraGera.Enabled = True
        chkGera.Enabled = True
        chkSubstitui.Enabled = True

        sbbButtonBar.Buttons("Seleciona").Enabled = True
        lblSeq.Visible = False
        cboSqCalculo2.Visible = False
        cboSqCalculo.Visible = True
        Label6.Visible = True
        Label2.Visible = True
        txtNmFuncionario.Visible = False
        txtCdMatricula.Visible = False
        mskSqContrato.Visible = False
        CmdBotaoConsultaEspecifica.Visible = False
        mskcdVerba.Visible = True
        txtValorDe.Visible = True
        txtValorAte.Visible = True
        txtValor.Visible = True
        cboInRetificacao.Visible = True
        lblRetificacao.Visible = True

        trgDataControl.Visible = True
        Limpa_form()
        ' The checkbox values are combined numerically, so txtValor stays visible if either box is
        ' nonzero. Both at 0 hides it, overriding the earlier line that showed it.
        If chkGera.Value Or chkSubstitui.Value Then
            txtValor.Visible = True
        Else
            txtValor.Visible = False
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(mskcdVerba)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Skips validation when focus is moving to optMatricula or optRendimentos.
    ''' </summary>
    Public Sub optValor_Leave()
        On Error GoTo Trata_Erro

        If Me.Form.ActiveControl6 Is optMatricula Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is optRendimentos Then
            Exit Sub
        End If

        Call supValidaCampo(optValor)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Switches to verba-only mode: Seleciona and the generate options are disabled, and the verba
    ''' and value fields are shown while the range fields stay hidden.
    ''' </summary>
    Public Sub optVerba_Click()
        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        fraGera.Enabled = False
        chkGera.Enabled = False
        chkSubstitui.Enabled = False

        sbbButtonBar.Buttons("Seleciona").Enabled = False

        lblSeq.Visible = False
        cboSqCalculo2.Visible = False
        Label6.Visible = True
        Label2.Visible = True
        cboSqCalculo.Visible = True
        txtNmFuncionario.Visible = False
        txtCdMatricula.Visible = False
        mskSqContrato.Visible = False
        CmdBotaoConsultaEspecifica.Visible = False
        mskcdVerba.Visible = True
        txtValorDe.Visible = False
        txtValorAte.Visible = False
        txtValor.Visible = True
        cboInRetificacao.Visible = True
        lblRetificacao.Visible = True

        trgMovimento.ColumnVisible(1) = False
        trgMovimento.ColumnVisible(2) = False
        trgMovimento.ColumnVisible(3) = False
        trgMovimento.ColumnVisible(4) = False
        trgMovimento.ColumnVisible(5) = False
        trgMovimento.ColumnVisible(6) = False
        trgMovimento.Column(6).Width = 37
        trgMovimento.ColumnVisible(7) = False
        trgMovimento.ColumnVisible(8) = False
        trgMovimento.ColumnVisible(9) = False

        ' This block sets the final layout: columns 1 to 4 and 7 to 9 are visible, and 5 and 6 are
        ' hidden.
        trgMovimento.ColumnVisible(1) = True
        trgMovimento.ColumnVisible(2) = True
        trgMovimento.ColumnVisible(3) = True
        trgMovimento.ColumnVisible(4) = True
        trgMovimento.ColumnVisible(5) = False
        trgMovimento.ColumnVisible(6) = False
        trgMovimento.ColumnVisible(7) = True
        trgMovimento.ColumnVisible(8) = True
        trgMovimento.ColumnVisible(9) = True

        trgMovimento.Column(10).Width = 12

        trgMovimento.ColumnStyle(1) = 34
        trgMovimento.ColumnStyle(2) = 34
        trgMovimento.ColumnStyle(5) = 8226
        trgMovimento.ColumnStyle(6) = 8208

        ' Only columns 1 and 2 can be typed into; columns 5, 6 and 8 are read-only in this mode.
        trgMovimento.Column(1).Editable = True
        trgMovimento.Column(2).Editable = True
        trgMovimento.Column(5).Editable = False
        trgMovimento.Column(6).Editable = False
        trgMovimento.Column(8).Editable = False
        ' rfc16424
        trgMovimento.ColumnVisible(13) = False
        If Not glfUtilizaAtoLegal Then
            trgMovimento.ColumnVisible(12) = False
        Else
            trgMovimento.ColumnVisible(12) = True
        End If
        Limpa_form()

        ' Places the grid cursor on column 1, the first editable column in this mode.
        trgMovimento.ColumnIndex = 1

        txtValor.Visible = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(mskcdVerba)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Skips validation when focus is moving to optValor or optMatricula.
    ''' </summary>
    Public Sub optVerba_Leave()
        On Error GoTo Trata_Erro

        If Me.Form.ActiveControl6 Is optValor Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is optMatricula Then
            Exit Sub
        End If

        Call supValidaCampo(optVerba)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Loads data for whichever option is selected, then disables every selection control whichever
    ''' branch ran.
    ''' </summary>
    Private Sub ReabreArquivo()
        ' Empty bounds become the full range, so an unfilled range matches every amount from 0,00
        ' up to 999999999,99. The texts use a comma as decimal separator.
        If txtValorDe.Text = "" Then
            txtValorDe.Text = "0,00"
        End If

        If txtValorAte.Text = "" Then
            txtValorAte.Text = "999999999,99"
        End If
        If optValor.Value = True Then
            If txtValor.Text = "" Then
                txtValor.Text = "0,00"
            End If
        End If


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        chkGera.Enabled = False
        fraGera.Enabled = False
        chkSubstitui.Enabled = False

        ' Reset before loading, so the flag reflects only this load.
        glfExisteSalario = False
        ' Both optMatricula and optRendimentos take the employee-specific load.
        If optMatricula.Value Or optRendimentos.Value Then
            Call FuncionarioEspecifico()
        ElseIf optValor.Value Then
            ' In value mode a progress window is opened before the load and destroyed after it;
            ' DoEvents6 lets it paint before the long call starts.
            Call modComum.InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
            Call modComum.InstanciaProgressoAtualiza("", "Aguarde...", "", "", 0)
            ' glfMantemFormAberto is true only while FuncionarioGeral_sem runs and is cleared once
            ' it returns.
            glfMantemFormAberto = True 'rfc30310
            DoEvents6()
            Call FuncionarioGeral_sem()
            Call modComum.InstanciaProgressoDestroi()
            glfMantemFormAberto = False 'rfc30310
        Else
            ' Verba-only mode starts from empty movement arrays and adds one new line for entry.
            ReDim glfMovimento(16, 0)
            Dim fAntes(0), fAtual(0), fDepois(0) As Object
            ReDim glfArrayAnterior(15, 0)
            Call IncluiNovaLinha()

            ' The Grava button is re-evaluated by supPermiteGravacao only when glfInCalculoFechado
            ' is set; otherwise its state is left unchanged.
            If glfInCalculoFechado Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            End If

            ' The row count is the upper bound of the second dimension, not its length. Moving to
            ' the last line happens only when that bound is above zero.
            trgMovimento.Rows = UBound6(glfMovimento, 2)

            If UBound6(glfMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
        End If

        sbbButtonBar.Buttons("Seleciona").Enabled = False
        optMatricula.Enabled = False
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False
        optValor.Enabled = False
        optVerba.Enabled = False
        optRendimentos.Enabled = False
        mskcdVerba.Enabled = False
        fraInformar.Enabled = False
        lblNmFuncionario.Enabled = False
        txtValor.Enabled = False
        cboInRetificacao.Enabled = False
        lblRetificacao.Enabled = False
        txtValorDe.Enabled = False
        txtValorAte.Enabled = False
        cboTpCalculo.Enabled = False
        Label4.Enabled = False
        Label1.Enabled = False
        cboSqCalculo.Enabled = False
        Label2.Enabled = False
        Label6.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Builds a CREATE TABLE statement named by glfNomeTabela in the work database, then adds its
    ''' primary key. It returns True unless either step fails, in which case it returns False.
    ''' </summary>
    Private Function TabelaTempCria() As Boolean
        TabelaTempCria = True

        On Error GoTo TabelaTempCria_Erro

        glbSQL = "CREATE TABLE [dbo].[" & glfNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL, "
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[sequencia] [int] NOT NULL, "
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[cdVerba] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[dsVerba] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[vlMovimento] [money] NULL, "
        glbSQL = glbSQL & "[inRetificacao] [varchar] (1) NULL, "
        glbSQL = glbSQL & "[sqIntegracao] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[sqMovimento] [float] NOT NULL, "
        glbSQL = glbSQL & "[dsCor] [varChar] (3) NULL,"
        glbSQL = glbSQL & "[dsSituacao] [varChar] (50) NULL,"
        glbSQL = glbSQL & "[CdTipoDocumentoLegal] [SMALLINT] NULL, "
        glbSQL = glbSQL & "[DsTipoDocumentoLegal] [varchar] (50)  NULL, "
        glbSQL = glbSQL & "[DtAnoDocumentoLegal] [SMALLINT]  NULL, "
        glbSQL = glbSQL & "[NrDocumentoLegal] [varchar] (20) NULL,"
        glbSQL = glbSQL & "[dtInicioValidadeLegal] [datetime] NULL, "
        glbSQL = glbSQL & "[dtFinalValidadeLegal] [datetime] NULL, "
        'fim rfc16424
        'rfc30310
        glbSQL = glbSQL & "[nrOcorrencia] [SMALLINT] NULL, "
        glbSQL = glbSQL & "[cdAtoPessoal] [SMALLINT] NULL, "
        glbSQL = glbSQL & "[VlComplemento] [char(8)] NULL, "
        glbSQL = glbSQL & "[IdCalculoRetroFuncionarioPagto] [int] NULL) "

        ' A failed creation goes to the error label, which sets the result to False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma) Then
            GoTo TabelaTempCria_Erro
        End If

        ' The clustered key makes cdMatricula, sqContrato, sequencia, sqMovimento and sqIntegracao
        ' unique together. A duplicate combination is refused by the database.
        glbSQL = "ALTER TABLE " & glfNomeTabela & " WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_" & glfNomeTabela & " PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdMatricula,sqContrato,sequencia,sqMovimento,sqIntegracao)"
        ' A failure to add the key also makes the function return False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma) Then
            TabelaTempCria = False
        End If

        Exit Function

TabelaTempCria_Erro:
        TabelaTempCria = False
        Resume Next

    End Function

    ''' <summary>
    ''' Drops both work tables. The return values are not acted on, so a failed first drop does not
    ''' prevent the second one from being attempted.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        glbSQL = "Drop Table " & glfNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma) Then
        End If
        glbSQL = "Drop Table " & glfNomeTabela2
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Delegates cell-change handling to the shared grid routine.
    ''' </summary>
    Public Sub trgDataControl_CellChange()
        On Error GoTo Trata_Erro

        supTGCellChange(trgDataControl)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Called per cell as the grid draws. ReferenceRow is set first so ColumnText reads the row
    ''' being drawn. Later checks overwrite colors set by earlier ones.
    ''' </summary>
    Public Sub trgDataControl_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        On Error GoTo Trata_Erro

        trgDataControl.ReferenceRow = Row
        If trgDataControl.ColumnText(9) = "Sim" Then
            FgColor = 0
            BgColor = &H80FFFF
        End If
        If trgDataControl.ColumnText(9) = "Mov" Then 'Antiga de Movimento
            FgColor = 0
            BgColor = &HE0FFFF
        End If
        ' Only in value mode with calculation type "Férias", rows where funDoisPeriodosVerbas is
        ' true for columns 1 and 2 are recolored.
        If optValor.Value And cboTpCalculo.Text = "Férias" Then
            If funDoisPeriodosVerbas(trgDataControl.ColumnText(1), trgDataControl.ColumnText(2)) Then
                FgColor = 0
                BgColor = &HE0FFFF
            End If
        End If
        'rfc16424
        If CDbl(trgDataControl.ColumnText(12)) = 1 Then
            FgColor = 0
            BgColor = &H80FFFF
            ' Editing is turned off only while drawing the current row; a row with any other value
            ' turns editing back on.
            If trgDataControl.RowIndex = Row Then
                trgDataControl.Editable = False
            End If
        Else
            trgDataControl.Editable = True
        End If
        Exit Sub

Trata_Erro:
    End Sub

#End Region
End Class
