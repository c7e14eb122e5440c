' Nearly every event from this form's controls is forwarded to one clrComprovante controller, so
' the form holds almost no logic of its own. The controller is created on first use and is handed
' the form and references to its controls, so it works through the same control instances the user
' sees. The one event handled locally is the file-name button, which shows an open-file dialog and
' stores the chosen directory and file name on the controller for its later steps. Option Compare
' Text makes the string comparisons in this file ignore case.
Option Compare Text

Imports SULibrary
Imports VBLibrary

Public Class frmComprovante

    Implements ISUFormControlado(Of clrComprovante)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read, and after
    ''' that the same instance serves every handler.
    ''' </summary>
    Private glfControlador As clrComprovante
    ''' <summary>
    ''' Every handler below reads this property, so whichever event fires first creates the
    ''' controller, and later events reuse it.
    ''' </summary>
    Public ReadOnly Property Controlador As clrComprovante Implements ISUFormControlado(Of clrComprovante).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a controller bound to this form and passes it the form's control fields through an
    ''' object initializer. It does not store the result, so only the call made through Controlador
    ''' becomes the shared instance, and any other direct call produces a separate controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrComprovante Implements ISUFormControlado(Of clrComprovante).CriaAssociaControlador
        ' The initializer copies whatever references the form's fields hold when it runs, so the
        ' controller sees the controls as they exist when Controlador is first read.
        Return New clrComprovante(Me) With {
            .mskAnoBase = mskAnoBase,
            .chkBeneficiario = chkBeneficiario,
            .mskDtEmissao = mskDtEmissao,
            .chkFilial = chkFilial,
            .chkRendimentos = chkRendimentos,
            .txtvlRendimento = txtvlRendimento,
            .chkTerceiros = chkTerceiros,
            .optProcessoi0 = optProcessoi0,
            .optProcessoi1 = optProcessoi1,
            .optTipoImpressaoi0 = optTipoImpressaoi0,
            .optTipoImpressaoi1 = optTipoImpressaoi1,
            .FraGera = FraGera,
            .txtNMArquivo = txtNMArquivo,
            .lblComum = lblComum,
            .optExtrato = optExtrato,
            .optComprExtr = optComprExtr,
            .optComprovante = optComprovante,
            .mskcdFormatacao = mskcdFormatacao,
            .Fraclassificacao = Fraclassificacao,
            .sbbButtonBar = sbbButtonBar,
            .cmdCancela = cmdCancela,
            .FraTipoImpressao = FraTipoImpressao,
            .mskcdFilial = mskcdFilial,
            .msknrVias = msknrVias,
            .optIRCom = optIRCom,
            .optIRSem = optIRSem,
            .optIRTodos = optIRTodos,
            .frmSelecao = frmSelecao,
            .frmTipoDocto = frmTipoDocto,
            .trgDatas = trgDatas,
            .optProcessoi2 = optProcessoi2,
            .fraRecuperacao = fraRecuperacao,
            .txtMatriculaInicial = txtMatriculaInicial,
            .txtMatriculaFinal = txtMatriculaFinal,
            .mskSequenciaFinal = mskSequenciaFinal,
            .mskSequenciaInicial = mskSequenciaInicial,
            .mskCdTexto = mskCdTexto,
            .pnlProcesso = pnlProcesso,
            .pnlProgresso = pnlProgresso
        }
    End Function

    ''' <summary>
    ''' This handler and those that follow pass the event straight to the matching controller
    ''' method, so behaviour changes belong in clrComprovante.
    ''' </summary>
    Private Sub chkBeneficiario_Leave() Handles chkBeneficiario.Leave
        Controlador.chkBeneficiario_Leave()
    End Sub

    Private Sub chkFilial_Leave() Handles chkFilial.Leave
        Controlador.chkFilial_Leave()
    End Sub

    Private Sub chkRendimentos_Click() Handles chkRendimentos.Click
        Controlador.chkRendimentos_Click()
    End Sub

    Private Sub chkRendimentos_Leave() Handles chkRendimentos.Leave
        Controlador.chkRendimentos_Leave()
    End Sub

    Private Sub chkTerceiros_Click() Handles chkTerceiros.Click
        Controlador.chkTerceiros_Click()
    End Sub

    Private Sub chkTerceiros_Leave() Handles chkTerceiros.Leave
        Controlador.chkTerceiros_Leave()
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any change the controller makes to them reaches this
    ''' method's caller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskcdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()
    End Sub

    Private Sub mskCdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()
    End Sub

    Private Sub optProcessoi0_Click() Handles optProcessoi0.Click
        Controlador.optProcessoi0_Click()
    End Sub

    Private Sub optProcessoi0_Leave() Handles optProcessoi0.Leave
        Controlador.optProcessoi0_Leave()
    End Sub

    Private Sub optProcessoi1_Click() Handles optProcessoi1.Click
        Controlador.optProcessoi1_Click()
    End Sub

    ''' <summary>
    ''' Order matters here: the option's own leave logic runs first, then the file-name field's
    ''' enter logic runs right away, whether or not focus actually moves to that field.
    ''' </summary>
    Private Sub optProcessoi1_Leave() Handles optProcessoi1.Leave
        Controlador.optProcessoi1_Leave()
        Controlador.txtnmArquivo_Enter()
    End Sub

    Private Sub optProcessoi2_Click() Handles optProcessoi2.Click
        Controlador.optProcessoi2_Click()
    End Sub

    Private Sub optProcessoi2_Leave() Handles optProcessoi2.Leave
        Controlador.optProcessoi2_Leave()
    End Sub

    Private Sub optTipoImpressaoi0_Click() Handles optTipoImpressaoi0.Click
        Controlador.optTipoImpressaoi0_Click()
    End Sub

    Private Sub optTipoImpressaoi0_Leave() Handles optTipoImpressaoi0.Leave
        Controlador.optTipoImpressaoi0_Leave()
    End Sub

    Private Sub optTipoImpressaoi1_Click() Handles optTipoImpressaoi1.Click
        Controlador.optTipoImpressaoi1_Click()
    End Sub

    Private Sub optTipoImpressaoi1_Leave() Handles optTipoImpressaoi1.Leave
        Controlador.optTipoImpressaoi1_Leave()
    End Sub

    ''' <summary>
    ''' The button bar reports extra actions as a string, which is passed on unchanged for the
    ''' controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdFilial_ButtonClick() Handles mskcdFilial.ButtonClick
        Controlador.mskcdFilial_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid handlers forward cell, column, row and focus events one for one; RowInsert and
    ''' RowDelete also pass the affected row number.
    ''' </summary>
    Private Sub trgDatas_CellChange() Handles trgDatas.CellChange
        Controlador.trgDatas_CellChange()
    End Sub

    Private Sub trgDatas_Click() Handles trgDatas.Click
        Controlador.trgDatas_Click()
    End Sub

    Private Sub trgDatas_ButtonClick() Handles trgDatas.ButtonClick
        Controlador.trgDatas_ButtonClick()
    End Sub

    Private Sub trgDatas_ColumnChange() Handles trgDatas.ColumnChange
        Controlador.trgDatas_ColumnChange()
    End Sub

    Private Sub trgDatas_Enter() Handles trgDatas.Enter
        Controlador.trgDatas_Enter()
    End Sub

    Private Sub trgDatas_RowInsert(Row As Integer) Handles trgDatas.RowInsert
        Controlador.trgDatas_RowInsert(Row)
    End Sub

    Private Sub trgDatas_RowDelete(Row As Integer) Handles trgDatas.RowDelete
        Controlador.trgDatas_RowDelete(Row)
    End Sub

    Private Sub trgDatas_Leave() Handles trgDatas.Leave
        Controlador.trgDatas_Leave()
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef, so values the controller assigns, such as setting Cancel, flow
    ''' back to the grid's event.
    ''' </summary>
    Private Sub trgDatas_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgDatas.CellWillChange
        Controlador.trgDatas_CellWillChange(lin, Col, Proxima, Cancel)
    End Sub

    Private Sub txtMatriculaFinal_ButtonClick() Handles txtMatriculaFinal.ButtonClick
        Controlador.txtMatriculaFinal_ButtonClick()
    End Sub

    Private Sub txtMatriculaInicial_ButtonClick() Handles txtMatriculaInicial.ButtonClick
        Controlador.txtMatriculaInicial_ButtonClick()
    End Sub

    Private Sub mskSequenciaFinal_ButtonClick() Handles mskSequenciaFinal.ButtonClick
        Controlador.mskSequenciaFinal_ButtonClick()
    End Sub

    Private Sub mskSequenciaInicial_ButtonClick() Handles mskSequenciaInicial.ButtonClick
        Controlador.mskSequenciaInicial_ButtonClick()
    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller writes into it is returned to the caller of
    ''' Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskAnoBase_Enter() Handles mskAnoBase.Enter
        Controlador.mskAnoBase_Enter()
    End Sub

    Private Sub mskAnoBase_Leave() Handles mskAnoBase.Leave
        Controlador.mskAnoBase_Leave()
    End Sub

    ''' <summary>
    ''' The KeyDown handlers pass KeyCode and Shift by reference, so the controller can change the
    ''' key values seen by the control.
    ''' </summary>
    Private Sub mskCdFilial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdFilial.KeyDown
        Controlador.mskCdFilial_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdFilial_Leave() Handles mskcdFilial.Leave
        Controlador.mskCdFilial_Leave()
    End Sub

    Private Sub mskCdTexto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdTexto.KeyDown
        Controlador.mskCdTexto_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave()
    End Sub

    Private Sub mskDtEmissao_Enter() Handles mskDtEmissao.Enter
        Controlador.mskDtEmissao_Enter()
    End Sub

    Private Sub mskDtEmissao_Leave() Handles mskDtEmissao.Leave
        Controlador.mskDtEmissao_Leave()
    End Sub

    Private Sub msknrVias_Enter() Handles msknrVias.Enter
        Controlador.msknrVias_Enter()
    End Sub

    Private Sub mskSequenciaFinal_Enter() Handles mskSequenciaFinal.Enter
        Controlador.mskSequenciaFinal_Enter()
    End Sub

    Private Sub mskSequenciaFinal_Leave() Handles mskSequenciaFinal.Leave
        Controlador.mskSequenciaFinal_Leave()
    End Sub

    Private Sub mskSequenciaInicial_Enter() Handles mskSequenciaInicial.Enter
        Controlador.mskSequenciaInicial_Enter()
    End Sub

    Private Sub mskSequenciaInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSequenciaInicial.KeyDown
        Controlador.mskSequenciaInicial_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskSequenciaInicial_Leave() Handles mskSequenciaInicial.Leave
        Controlador.mskSequenciaInicial_Leave()
    End Sub

    Private Sub optComprExtr_Leave() Handles optComprExtr.Leave
        Controlador.optComprExtr_Leave()
    End Sub

    Private Sub optComprovante_Leave() Handles optComprovante.Leave
        Controlador.optComprovante_Leave()
    End Sub

    Private Sub optExtrato_Leave() Handles optExtrato.Leave
        Controlador.optExtrato_Leave()
    End Sub

    Private Sub optIRCom_Enter() Handles optIRCom.Enter
        Controlador.optIRCom_Enter()
    End Sub

    Private Sub optIRCom_Leave() Handles optIRCom.Leave
        Controlador.optIRCom_Leave()
    End Sub

    Private Sub optIRSem_Leave() Handles optIRSem.Leave
        Controlador.optIRSem_Leave()
    End Sub

    Private Sub optIRTodos_Leave() Handles optIRTodos.Leave
        Controlador.optIRTodos_Leave()
    End Sub

    Private Sub txtMatriculaFinal_Enter() Handles txtMatriculaFinal.Enter
        Controlador.txtMatriculaFinal_Enter()
    End Sub

    Private Sub txtMatriculaFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtMatriculaFinal.KeyDown
        Controlador.txtMatriculaFinal_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so whatever the controller assigns to it is what the control's KeyPress
    ''' event receives back.
    ''' </summary>
    Private Sub txtMatriculaFinal_KeyPress(ByRef KeyAscii As Short) Handles txtMatriculaFinal.KeyPress
        Controlador.txtMatriculaFinal_KeyPress(KeyAscii)
    End Sub

    Private Sub txtMatriculaFinal_Leave() Handles txtMatriculaFinal.Leave
        Controlador.txtMatriculaFinal_Leave()
    End Sub

    Private Sub txtMatriculaInicial_Enter() Handles txtMatriculaInicial.Enter
        Controlador.txtMatriculaInicial_Enter()
    End Sub

    Private Sub txtMatriculaInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtMatriculaInicial.KeyDown
        Controlador.txtMatriculaInicial_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtMatriculaInicial_KeyPress(ByRef KeyAscii As Short) Handles txtMatriculaInicial.KeyPress
        Controlador.txtMatriculaInicial_KeyPress(KeyAscii)
    End Sub

    Private Sub txtMatriculaInicial_Leave() Handles txtMatriculaInicial.Leave
        Controlador.txtMatriculaInicial_Leave()
    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtnmArquivo_Enter()
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

    ''' <summary>
    ''' This method opens an open-file dialog and puts the chosen path into txtNMArquivo. It then
    ''' splits that path at its last backslash into a directory and a file name, which are kept in
    ''' the controller's locNmDir and locNmArquivo.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick

        Call DoEvents6()

        ' With CancelError set to True, closing the dialog without choosing raises an error.
        ' Resume Next turns that into a nonzero Err.Number, so the block that updates the text and
        ' the stored names is skipped.
        On Error Resume Next
        ' The file pattern is reset to *.txt on every click, replacing any name left from an
        ' earlier selection.
        Controlador.locNmArquivo = "*.txt"
        cmdAchaArquivo.Filter = "Arquivos Imp(" & Controlador.locNmArquivo & ")" & "|" & Controlador.locNmArquivo & "|" & "Todos Arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt"
        Controlador.locNmDir = Controlador.locNmDir
        ' The dialog opens in the directory remembered from the last selection; an empty value
        ' falls back to CurDir6.
        cmdAchaArquivo.InitDir = If(Controlador.locNmDir <> "", Controlador.locNmDir, CurDir6)
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Abrir"
        ' For a common dialog, Action = 1 shows the Open dialog, and the call does not return
        ' until the user closes it.
        cmdAchaArquivo.Action = 1
        If Err.Number = 0 Then
            txtNMArquivo.Text = cmdAchaArquivo.FileName
            ' Both stored names are set to a single space before the scan, so the scan's results,
            ' when found, replace these values.
            Controlador.locNmDir = " "
            Controlador.locNmArquivo = " "

            ' The loop walks backward from the last character. InStr(i, …) finds the first
            ' backslash at or after position i, so the first i that gives a hit is the last
            ' backslash. For example, "C:\dados\imp.txt" (16 characters) first hits at i = 9,
            ' which gives the directory "C:\dados\" and the name Mid(text, 10, 16) = "imp.txt".
            For i As Short = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(i, txtNMArquivo.Text, "\") > 0 Then
                    Controlador.locNmDir = Mid(txtNMArquivo.Text, 1, InStr(i, txtNMArquivo.Text, "\"))
                    Controlador.locNmArquivo = Mid(txtNMArquivo.Text, Len6(Controlador.locNmDir) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next
            ' This fallback runs when the name came out empty, for example when the chosen text
            ' ends in a backslash, since Mid starting past the end returns "".
            If Controlador.locNmArquivo = "" Then
                Controlador.locNmArquivo = txtNMArquivo.Text
            End If
        End If

        ' This runs after both a successful choice and a cancelled dialog, because it sits outside
        ' the Err.Number check.
        supVoltaCampo(txtNMArquivo)

    End Sub

    ''' <summary>
    ''' The rendimento-value handlers forward Enter, KeyDown and Leave; KeyDown's ByRef arguments
    ''' let the controller change the key values.
    ''' </summary>
    Private Sub txtvlRendimento_Enter() Handles txtvlRendimento.Enter
        Controlador.txtvlRendimento_Enter()
    End Sub

    Private Sub txtvlRendimento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlRendimento.KeyDown
        Controlador.txtvlRendimento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtvlRendimento_Leave() Handles txtvlRendimento.Leave
        Controlador.txtvlRendimento_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
