' Opens a shared calendar form to fill the date masks on this commitment-documents form, and
' handles two small navigation events. Each date button handler acts only when its button is
' ActiveControl6. It positions the calendar through the global top and left values and seeds
' glbDtCalendario with the target mask's text. It then shows the calendar modally and copies
' glbDtCalendario back into the mask. LocControle stays at -1 while the calendar is open and
' returns to 0 afterwards. On a left press, the MouseDown handlers set ActiveControl6.Value to
' True before the Click guard is checked.
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The date masks below are read and written back by cmdConsultaDataDoc_Click, indices 1 to 4.
    ''' </summary>
    Public WithEvents mskCdItemDoc As SUControls.SUMask
    Public WithEvents mskDtLiquidacaoDoc As SUControls.SUMask
    Public WithEvents mskDtExigibilidadeDoc As SUControls.SUMask
    Public WithEvents mskDtJustificativaDoc As SUControls.SUMask
    Public WithEvents mskDtComprovacaoDoc As SUControls.SUMask
    Public WithEvents lblTipoCredorDoc As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ConfPrn As SUControls.SUCommonDialog
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents lblCategoria As SUControls.SULabel
    Public WithEvents lblAno As SUControls.SULabel
    Public WithEvents Label19 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel

#Region " Sub's "

    ''' <summary>
    ''' Preselects the receipt type on every entry into the combo, which overrides any earlier
    ''' manual choice. Commitment categories 1 and 9 get list index 1, and every other value,
    ''' including 0, gets index 0.
    ''' </summary>
    Private Sub cmbTipoRecibo_Enter() Handles cmbTipoRecibo.Enter
        If locCatEmpenho = 1 Or locCatEmpenho = 9 Then
            cmbTipoRecibo.ListIndex = 1
        Else
            cmbTipoRecibo.ListIndex = 0
        End If
    End Sub

    Private Sub cmdB_Click() Handles cmdB.Click
        ' Moves to tab 2 only when supCampoPreenchido reports mskEmpenho as filled; otherwise the
        ' click does nothing.
        If supCampoPreenchido(mskEmpenho) Then picTabs.Tab = 2
    End Sub

    ''' <summary>
    ''' Opens the calendar for one of the four ticket dates; Index picks the mask, 0 to 3.
    ''' </summary>
    Private Sub cmdConsultaDataBilhete_Click(ByRef Index As Short)
        ' The handler does nothing unless the clicked element of the array is the active control.
        If ActiveControl6 Is cmdConsultaDataBilhete.Item(Index) Then
            ' The calendar opens 600 units above the button, measured in screen terms by adding
            ' the form's Top, and is capped at 4140. For example, a button Top of 3000 on a form
            ' at 2000 gives 4400, which is capped to 4140.
            glbTopCalendario = cmdConsultaDataBilhete.Item(Index).Top + Top - 600
            If glbTopCalendario > 4140 Then glbTopCalendario = 4140
            ' The calendar is placed 270 units to the right of the button's right edge. If that
            ' exceeds Screen6.Height it moves 2655 units left, so 9570 becomes 6915.
            glbLeftCalendario = cmdConsultaDataBilhete.Item(Index).Left + cmdConsultaDataBilhete.Item(Index).Width + Left + 270
            If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
            ' LocControle is -1 only while the modal calendar is open, and is reset to 0 after the
            ' Select.
            LocControle = -1
            Select Case Index
                Case 0 'data de emissão do bilhete
                    glbDtCalendario = mskDtEmissaoBilhete.Text
                    supVoltaCampo(mskDtEmissaoBilhete)
                    ' Show with 1 is modal, so the next line reads glbDtCalendario only after the
                    ' calendar closes. The text is written back without any date check.
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtEmissaoBilhete.Text = glbDtCalendario
                Case 1 'Data de saída do bilhete
                    glbDtCalendario = mskDtSaidaBilhete.Text
                    supVoltaCampo(mskDtSaidaBilhete)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtSaidaBilhete.Text = glbDtCalendario
                Case 2 'Data de chegada do bilhete
                    glbDtCalendario = mskDtChegadaBilhete.Text
                    supVoltaCampo(mskDtChegadaBilhete)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtChegadaBilhete.Text = glbDtCalendario
                Case 3 'data da comprovação doa  bilhete
                    glbDtCalendario = mskDtComprovacaoBilhete.Text
                    supVoltaCampo(mskDtComprovacaoBilhete)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtComprovacaoBilhete.Text = glbDtCalendario

            End Select
            LocControle = 0
        End If
    End Sub

    ''' <summary>
    ''' Button 1 is the left mouse button; other buttons leave ActiveControl6 untouched.
    ''' </summary>
    Private Sub cmdConsultaDataBilhete_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If Button = 1 Then
            ActiveControl6.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the ticket handler for the three daily-allowance dates, indices 0 to 2. Any
    ''' other index still computes the position and toggles LocControle but opens no calendar.
    ''' </summary>
    Private Sub cmdConsultaDataDiaria_Click(ByRef Index As Short)
        If ActiveControl6 Is cmdConsultaDataDiaria.Item(Index) Then

            glbTopCalendario = cmdConsultaDataDiaria.Item(Index).Top + Top - 600
            If glbTopCalendario > 4140 Then glbTopCalendario = 4140
            glbLeftCalendario = cmdConsultaDataDiaria.Item(Index).Left + cmdConsultaDataDiaria.Item(Index).Width + Left + 270
            ' The same 2655 left shift applies when the computed left passes Screen6.Height.
            If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
            LocControle = -1
            Select Case Index
                Case 0 'Data de saida da diaria
                    glbDtCalendario = mskDtSaidaDiaria.Text
                    supVoltaCampo(mskDtSaidaDiaria)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtSaidaDiaria.Text = glbDtCalendario
                Case 1 'data de chegada da diaria
                    glbDtCalendario = mskDtChegadaDiaria.Text
                    supVoltaCampo(mskDtChegadaDiaria)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtChegadaDiaria.Text = glbDtCalendario
                Case 2 'Data de comprovação da diaria
                    glbDtCalendario = mskDtComprovacaoDiaria.Text
                    supVoltaCampo(mskDtComprovacaoDiaria)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtComprovacaoDiaria.Text = glbDtCalendario


            End Select
            LocControle = 0
        End If
    End Sub

    ''' <summary>
    ''' Left-button press marks the active control before the daily-date Click handler checks it.
    ''' </summary>
    Private Sub cmdConsultaDataDiaria_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If Button = 1 Then
            ActiveControl6.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Document dates: 0 is the document date, then comprovação, liquidação, exigibilidade and
    ''' justificativa for 1 to 4. Each case seeds, shows and writes back its own mask.
    ''' </summary>
    Private Sub cmdConsultaDataDoc_Click(ByRef Index As Short)
        If ActiveControl6 Is cmdConsultaDataDoc.Item(Index) Then
            glbTopCalendario = cmdConsultaDataDoc.Item(Index).Top + Top - 600
            If glbTopCalendario > 4140 Then glbTopCalendario = 4140
            glbLeftCalendario = cmdConsultaDataDoc.Item(Index).Left + cmdConsultaDataDoc.Item(Index).Width + Left + 270
            If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
            LocControle = -1
            Select Case Index
                Case 0 'data do documento
                    glbDtCalendario = mskDataDoc.Text
                    supVoltaCampo(mskDataDoc)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDataDoc.Text = glbDtCalendario
                Case 1 'Data de comprovação
                    glbDtCalendario = mskDtComprovacaoDoc.Text
                    supVoltaCampo(mskDtComprovacaoDoc)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtComprovacaoDoc.Text = glbDtCalendario
                Case 2 'data de liquidação
                    glbDtCalendario = mskDtLiquidacaoDoc.Text
                    supVoltaCampo(mskDtLiquidacaoDoc)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtLiquidacaoDoc.Text = glbDtCalendario
                Case 3 'data de exigibilidade
                    glbDtCalendario = mskDtExigibilidadeDoc.Text
                    supVoltaCampo(mskDtExigibilidadeDoc)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtExigibilidadeDoc.Text = glbDtCalendario
                Case 4 'data de justificativa
                    glbDtCalendario = mskDtJustificativaDoc.Text
                    supVoltaCampo(mskDtJustificativaDoc)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtJustificativaDoc.Text = glbDtCalendario
            End Select
            LocControle = 0

        End If
    End Sub

    ''' <summary>
    ''' Left-button press marks the active control before the document-date Click handler checks it.
    ''' </summary>
    Private Sub cmdConsultaDataDoc_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If Button = 1 Then
            ActiveControl6.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Every index targets mskdtComprovacaoFolha. Unlike the other handlers, LocControle is reset
    ''' before the write-back.
    ''' </summary>
    Private Sub cmdConsultaDataFolha_Click(ByRef Index As Short)
        If ActiveControl6 Is cmdConsultaDataFolha.Item(Index) Then
            ' The date is seeded before the position is computed; the order has no effect, because
            ' the position only uses the button and form geometry.
            glbDtCalendario = mskdtComprovacaoFolha.Text
            glbTopCalendario = cmdConsultaDataFolha.Item(Index).Top + Top - 600
            If glbTopCalendario > 4140 Then glbTopCalendario = 4140
            glbLeftCalendario = cmdConsultaDataFolha.Item(Index).Left + cmdConsultaDataFolha.Item(Index).Width + Left + 270
            If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
            supVoltaCampo(mskdtComprovacaoFolha)
            LocControle = -1
            CPGeral.frmCalendario.Show(1, Nothing)
            LocControle = 0
            ' Only a value that IsDate6 accepts replaces the mask text, so an invalid or empty
            ' result leaves the previous date in place.
            If VB6Methods.IsDate6(glbDtCalendario) Then mskdtComprovacaoFolha.Text = glbDtCalendario
        End If
    End Sub

    ''' <summary>
    ''' Left-button press marks the active control before the payroll-date Click handler checks it.
    ''' </summary>
    Private Sub cmdConsultaDataFolha_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If Button = 1 Then
            ActiveControl6.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Note dates: 0 is the document date, then liquidação, exigibilidade, justificativa and
    ''' comprovação for 1 to 4. This order differs from cmdConsultaDataDoc, where comprovação is
    ''' index 1.
    ''' </summary>
    Private Sub cmdConsultaDataNota_Click(ByRef Index As Short)
        If ActiveControl6 Is cmdConsultaDataNota.Item(Index) Then
            glbTopCalendario = cmdConsultaDataNota.Item(Index).Top + Top - 600
            If glbTopCalendario > 4140 Then glbTopCalendario = 4140
            glbLeftCalendario = cmdConsultaDataNota.Item(Index).Left + cmdConsultaDataNota.Item(Index).Width + Left + 270
            If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
            LocControle = -1
            Select Case Index
                Case 0 ' Data do documento
                    glbDtCalendario = mskDataNota.Text
                    supVoltaCampo(mskDataNota)
                    ' Modal show; mskDataNota receives whatever glbDtCalendario holds when the
                    ' calendar closes.
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDataNota.Text = glbDtCalendario
                Case 1 ' data de Liquidação
                    glbDtCalendario = mskDtLiquidacaoNota.Text
                    supVoltaCampo(mskDtLiquidacaoNota)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtLiquidacaoNota.Text = glbDtCalendario
                Case 2 'data de exigibilidade
                    glbDtCalendario = mskDtExigibilidadeNota.Text
                    supVoltaCampo(mskDtExigibilidadeNota)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtExigibilidadeNota.Text = glbDtCalendario
                Case 3 'data da justificativa 
                    glbDtCalendario = mskDtJustificativaNota.Text
                    supVoltaCampo(mskDtJustificativaNota)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtJustificativaNota.Text = glbDtCalendario
                Case 4 ' data de comprovação
                    glbDtCalendario = mskDtComprovacaoNota.Text
                    supVoltaCampo(mskDtComprovacaoNota)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtComprovacaoNota.Text = glbDtCalendario
            End Select
            LocControle = 0
        End If
    End Sub

    ''' <summary>
    ''' Left-button press marks the active control before the note-date Click handler checks it.
    ''' </summary>
    Private Sub cmdConsultaDataNota_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If Button = 1 Then
            ActiveControl6.Value = True
        End If
    End Sub
#End Region

End Class
