' Shows a notice panel, with an optional cancel button, centred on screen under an hourglass
' pointer. Loading clears the shared cancel flag, the button sets it, and unloading restores the
' pointer and zeroes GlbTipoIntegracao.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Class frmAviso
    ''' <summary>
    ''' Only raises the shared flag and leaves the window open.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Try
            glbRelatorioCancelado = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short,
                             ByRef Shift As Short)

        Try
            supForm_KeyDown(KeyCode, Shift, Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()

        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Alinha Avisos
            pnlAviso.Top = 1
            pnlAviso.Left = 1

            Me.Height = pnlAviso.Height

            cmdCancela.Top = pnlAviso.Top
            cmdCancela.Left = pnlAviso.Left + pnlAviso.Width

            cmdCancela.Visible = glbBotaoCancela <> 0

            ' The button's width counts only when glbBotaoCancela is nonzero, so a 4000-wide panel
            ' plus a 1000-wide button gives 5000.
            Me.Width = pnlAviso.Width +
                       If(glbBotaoCancela <> 0, cmdCancela.Width, 0)

            ' Centres the form by halving the leftover screen space.
            Me.Top = ((Screen6.Height - Me.Height) / 2)
            Me.Left = ((Screen6.Width - Me.Width) / 2)

            ' Cleared here so that a cancel from an earlier notice does not carry over.
            glbRelatorioCancelado = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            GlbTipoIntegracao = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
