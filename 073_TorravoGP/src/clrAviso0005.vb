' Routes the form's key presses to a shared library handler and, on load, applies button
' permissions and, on desktop, positions the form before showing the hourglass pointer. Errors in
' each handler go to supTrataErro.
Imports VBLibrary
Public Class clrAviso0005
    Inherits SULibrary.SUControlador


    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        'Não Remova esta linha de código!
        Try

            Call SULibrary.modSULIB.supForm_KeyDown(KeyCode, Shift, Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        'Não Remova esta linha de código!
        Try

            Call SULibrary.modSULIB.supAtribuiPermissaoBotoes(Form)

            'Configuração de Ambiente
            If SULibrary.modSULIB.supAmbienteDesktop Then
                ' The form sits one third of the spare height down and is centred across. For a
                ' 9000-high screen and a 3000-high form, Top is 2000, leaving twice that gap
                ' below.
                Form.Top = (VB6Methods.Screen6.Height - Form.Height) / 3
                Form.Left = (VB6Methods.Screen6.Width - Form.Width) / 2
            End If

            'Lack Mouse Pointer

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub panStatus_Click()

    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents pnlAviso As SUControls.SUSSPanel

    Public WithEvents panStatus As SUControls.SUSSPanel

End Class
