' Shows a modeless wait dialog with an optional image, a message, up to two progress bars with
' percentage labels and a cancel button. Show loads the form, fills labels and bar maximums,
' stores the layout flags and calls SetFormLayout, which hides unused panels and shrinks the
' height by their size before SetFormWidth sizes the width. Redesign changes the same content
' later, and the Increment methods advance a bar and refresh its percentage label. A confirmed
' cancel sets the form's Canceled flag and two module-level flags, then either unloads the form or
' swaps Cancel for an OK button that unloads it.
Imports SULibrary
Imports VBLibrary

Friend Class frmWait

    Private Const DEFAULT_FORM_WIDTH As Integer = 564

    Private _progressType As frmWaitProgressType
    Private _showCancelButton As Boolean
    Private _aOwner As System.Windows.Forms.IWin32Window

    Private _image As frmWaitProgressImage

    Private _exibirBotaoOKAntesFechar As Boolean

    Property Canceled As Boolean = False

    Public Sub Show(aOwner As System.Windows.Forms.IWin32Window, aTitle As String, aMessage As String,
                    Optional aShowCancelButton As Boolean = False,
                    Optional aProgressType As frmWaitProgressType = frmWaitProgressType.wptNone,
                    Optional aProcessMessage As String = "", Optional aSubProcessMessage As String = "",
                    Optional aProcessMax As Integer = 0, Optional aSubProcessMax As Integer = 0,
                    Optional aImage As frmWaitProgressImage = frmWaitProgressImage.wpiNone,
                    Optional ExibirBotaoOKAntesFechar As Boolean = False)
        VB6Methods.Load6(Me)

        _aOwner = aOwner

        'imagem
        If aImage = frmWaitProgressImage.wpiNone Then
            ProcessImage.Visible = False
        Else
            ' Image values above 2 are moved down one index, so both 2 and 3 use ImageList index
            ' 2.
            Dim imageIndex As Integer = aImage
            If aImage > 2 Then
                imageIndex = imageIndex - 1
            End If
            ProcessImage.Image = ImageList.Images(imageIndex)
        End If

        SetTitle(aTitle)
        SetMessage(aMessage)

        SetProcessMessage(aProcessMessage)
        SetSubProcessMessage(aSubProcessMessage)

        SetProcessMax(aProcessMax)
        SetSubProcessMax(aSubProcessMax)

        _progressType = aProgressType
        _showCancelButton = aShowCancelButton
        _image = aImage

        _exibirBotaoOKAntesFechar = ExibirBotaoOKAntesFechar

        ' The Cancel button gets the Cancel dialog result only when no OK step follows the cancel.
        If _exibirBotaoOKAntesFechar = False Then
            btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        ' With the default aCallFromShow of True, every panel's visibility is set and each hidden
        ' one takes its height off the form; visible panels add nothing, as their height is
        ' already counted.
        SetFormLayout()

        'somar os 40px do espaçamento interno adicionados a todas as paineis
        Height = Height + 40

        MyBase.Show(aOwner)

        Refresh()
    End Sub

    ''' <summary>
    ''' Empty strings and zero maximums keep what is shown, but the progress type and cancel-button
    ''' flag are always replaced, so omitting them falls back to wptNone and a hidden button panel.
    ''' </summary>
    Public Sub Redesign(Optional aMessage As String = "", Optional aShowCancelButton As Boolean = False,
                        Optional aProgressType As frmWaitProgressType = frmWaitProgressType.wptNone,
                        Optional aProcessMessage As String = "", Optional aSubProcessMessage As String = "",
                        Optional aProcessMax As Integer = 0, Optional aSubProcessMax As Integer = 0)

        'se não for informado tudo, mantem o que estava exibido
        If aMessage <> String.Empty Then SetMessage(aMessage)

        If aProcessMessage <> String.Empty Then SetProcessMessage(aProcessMessage)

        If aSubProcessMessage <> String.Empty Then SetSubProcessMessage(aSubProcessMessage)

        If aProcessMax > 0 Then SetProcessMax(aProcessMax)

        If aSubProcessMax > 0 Then SetSubProcessMax(aSubProcessMax)

        _progressType = aProgressType
        _showCancelButton = aShowCancelButton

        ' Passing False means only panels whose visibility changes resize the form: one that
        ' appears adds its height and one that hides removes it.
        SetFormLayout(False)
        Refresh()
    End Sub

    ReadOnly Property ExibirBotaoOKAntesFechar As Boolean
        Get
            Return _exibirBotaoOKAntesFechar
        End Get
    End Property

    ReadOnly Property ProgressType As frmWaitProgressType
        Get
            Return _progressType
        End Get
    End Property

    Public Sub SetTitle(aText As String)
        Text = aText
        Refresh()
    End Sub

    Public Sub SetMessage(aText As String)
        lblMessage.Text = aText
        lblMessage.Refresh()
    End Sub

    Public Sub SetProcessMessage(aText As String)
        lblProcessMessage.Text = aText
        lblProcessMessage.Refresh()
    End Sub

    Public Sub SetSubProcessMessage(aText As String)
        lblSubProcessMessage.Text = aText
        lblSubProcessMessage.Refresh()
    End Sub

    Function GetSubProcessMessage() As String
        GetSubProcessMessage = lblSubProcessMessage.Text
    End Function

    Public Sub SetProcessMax(aMax As Integer)
        ' Value and the percentage label go back to zero before the new maximum is applied, so
        ' each new maximum starts an empty bar.
        pbProcess.Value = 0
        ResetPercentage(lblProcessPercentage)
        pbProcess.Maximum = aMax
        pbProcess.Refresh()
    End Sub

    Public Sub SetSubProcessMax(aMax As Integer)
        pbSubProcess.Value = 0
        ResetPercentage(lblSubProcessPercentage)
        pbSubProcess.Maximum = aMax
        pbSubProcess.Refresh()
    End Sub

    Public Sub IncrementProcess()
        IncProgress(pbProcess)
        pbProcess.Refresh()

        SetPercentage(pbProcess, lblProcessPercentage)
    End Sub

    Public Sub IncrementSubProcess()
        IncProgress(pbSubProcess)
        pbSubProcess.Refresh()

        SetPercentage(pbSubProcess, lblSubProcessPercentage)
    End Sub

    Private Sub IncProgress(aProgressBar As System.Windows.Forms.ProgressBar)
        ' Increment(2) then Increment(-1) adds one in all. Example: with Maximum 10, value 8
        ' becomes 9; at value 9 the test 9 < 9 fails, so Maximum becomes 1000 and the bar ends
        ' full. A Maximum of 0 goes to the Else branch on the first call.
        If aProgressBar.Value < aProgressBar.Maximum - 1 Then
            aProgressBar.Increment(2)
            aProgressBar.Increment(-1)
        Else
            'prevent Maximum overflow
            aProgressBar.Maximum = 1000
            aProgressBar.Value = aProgressBar.Maximum
            aProgressBar.Value = aProgressBar.Maximum - 1
            aProgressBar.Value = aProgressBar.Maximum
            aProgressBar.Refresh()
        End If
    End Sub

    Private Sub ResetPercentage(aLabel As System.Windows.Forms.Label)
        aLabel.Text = "0 %"
        aLabel.Refresh()
    End Sub

    Private Sub SetPercentage(aProgressBar As System.Windows.Forms.ProgressBar, aLabel As System.Windows.Forms.Label)
        ' The / operator divides as Double and the Integer conversion rounds, so value 1 of 3
        ' gives 33.33 and shows "33 %".
        Dim Percentage As Integer = ((aProgressBar.Value / aProgressBar.Maximum) * 100)
        aLabel.Text = String.Format("{0} %", Percentage)
        aLabel.Refresh()
    End Sub

    Private Sub SetFormLayout(Optional aCallFromShow As Boolean = True)
        SetObjectVisibility(pnlButtons, _showCancelButton, aCallFromShow)
        SetObjectVisibility(pnlSubProcess, _progressType = frmWaitProgressType.wptWithSubProcess, aCallFromShow)
        ' Or is evaluated here on two Booleans, so the process panel shows for both wptSingle and
        ' wptWithSubProcess.
        SetObjectVisibility(pnlProcess, _progressType = frmWaitProgressType.wptSingle Or _progressType = frmWaitProgressType.wptWithSubProcess, aCallFromShow)
        SetFormWidth()
    End Sub

    Private Sub SetFormWidth()
        ' With any progress bar the width is fixed; with no message the width drops to three
        ' quarters; otherwise it is measured from the message text.
        If _progressType <> frmWaitProgressType.wptNone Then
            Width = DEFAULT_FORM_WIDTH
        Else
            If String.IsNullOrEmpty(lblMessage.Text.Trim) Then
                Width = Width * 0.75
            Else
                'largura da imagem
                Dim LarguraImagem As Integer = 0
                If Not _image = frmWaitProgressImage.wpiNone Then
                    LarguraImagem = ProcessImage.Width
                End If

                Dim textSize As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText(lblMessage.Text, lblMessage.Font)

                ' Example: text 300, label left padding 5, image 32 and form padding 10 on each
                ' side give 300 + 10 + 32 + 20 + 20 = 382.
                Width = textSize.Width + (lblMessage.Padding.Left * 2) + LarguraImagem + (Padding.Left * 2) + (Padding.Right * 2)

            End If
        End If
    End Sub

    Private Sub SetObjectVisibility(obj As Windows.Forms.Control, visible As Boolean, Optional aCallFromShow As Boolean = True)
        ' From Show the visibility is always applied; from Redesign only changes are applied, so
        ' heights are not added or removed twice.
        If aCallFromShow OrElse obj.Visible <> visible Then

            obj.Visible = visible

            If visible And Not aCallFromShow Then
                Height = Height + obj.Height
            ElseIf Not visible Then
                Height = Height - obj.Height
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        ' Only a Yes answer sets the cancel flags; No leaves the process and the form as they are.
        If supFMsgBox("Deseja cancelar o processo?", vbQuestion + vbYesNo, 0) = vbYes Then
            'ateção as linhas abaixo estão repetidas aqui pois o querychanged() do grid, estava demorando um 
            ' pouco mais que o necessário, provocando um delay entre o cancelameto e a passagem de parâmetro.

            Canceled = True
            modCALCULO.locCancelaCalculo = True 'Flag q indica cancelamento.

            glbRelatorioCancelado = True 'Flag q indica cancelamento do Relatório.

            ' Pending window messages are processed after the flags are set and before the form
            ' unloads or switches buttons.
            VB6Methods.DoEvents6()

            If _exibirBotaoOKAntesFechar = False Then
                VB6Methods.Unload6(Me)
            Else
                ' em vez de fechar o formulário depois que clicar no botão de cancelar
                ' apresenta o botão OK e deixa fechar apenas se clicar nele
                ExibirBotaoOK()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Public, so callers can also switch to the OK button without a cancel.
    ''' </summary>
    Public Sub ExibirBotaoOK()
        btnCancel.Visible = False
        btnOk.Visible = True
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        VB6Methods.Unload6(Me)
    End Sub
End Class
