Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.GP.Toast

    ''' <summary>
    ''' Short notices shown in the screen's lower right corner over every window, without taking
    ''' the focus. A notice closes when clicked or when its time is up; a new notice with the same
    ''' key takes the place of the one still shown.
    ''' </summary>
    Public Class Toast

        Private Const SEGUNDOS_PADRAO As Integer = 5

        Private ReadOnly glfAbertos As New Dictionary(Of String, Form)

        ''' <summary>Shows an information notice for parSegundos seconds (0: the default, 5).</summary>
        Public Sub Information(ByVal parTitulo As String, ByVal parMensagem As String, Optional ByVal parSegundos As Integer = 0, Optional ByVal parChave As String = "")
            Dim anterior As Form = Nothing
            If glfAbertos.TryGetValue(parChave, anterior) Then
                glfAbertos.Remove(parChave)
                anterior.Close()
            End If

            Dim aviso As New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .ShowInTaskbar = False,
                                        .TopMost = True, .StartPosition = FormStartPosition.Manual,
                                        .Text = parTitulo, .Width = 320, .BackColor = SystemColors.Info}
            Dim texto As New Label With {.Dock = DockStyle.Fill, .Text = parMensagem, .Padding = New Padding(8),
                                         .ForeColor = SystemColors.InfoText}
            aviso.Controls.Add(texto)
            aviso.Height = Math.Max(80, TextRenderer.MeasureText(parMensagem, texto.Font, New Size(300, 0), TextFormatFlags.WordBreak).Height + 56)
            Dim area = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            aviso.Location = New Point(area.Right - aviso.Width - 8, area.Bottom - aviso.Height - 8)

            Dim relogio As New Timer With {.Interval = If(parSegundos > 0, parSegundos, SEGUNDOS_PADRAO) * 1000}
            AddHandler relogio.Tick, Sub() aviso.Close()
            AddHandler texto.Click, Sub() aviso.Close()
            AddHandler aviso.FormClosed, Sub()
                                             relogio.Dispose()
                                             Dim atual As Form = Nothing
                                             If glfAbertos.TryGetValue(parChave, atual) AndAlso atual Is aviso Then glfAbertos.Remove(parChave)
                                         End Sub
            glfAbertos(parChave) = aviso
            aviso.Show()
            relogio.Start()
        End Sub

    End Class

End Namespace
