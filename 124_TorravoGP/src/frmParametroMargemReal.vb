' Windows form that keeps no logic of its own and passes each load, unload, button-bar, code-field
' and grid key event to a controller object. The controller is created on first use and is handed
' references to the form's controls, so both work on the same controls.
Partial Public Class frmParametroMargemReal

    Implements SULibrary.ISUFormControlado(Of clrParametroMargemReal)

#Region " Propriedades do formulário "

    ''' <summary>
    ''' Holds the controller once it is created and stays Nothing until the first access of
    ''' Controlador.
    ''' </summary>
    Private glfControlador As clrParametroMargemReal
    Public ReadOnly Property Controlador() As clrParametroMargemReal Implements SULibrary.ISUFormControlado(Of clrParametroMargemReal).Controlador
        Get
            ' Every event handler goes through this property, so the first event creates the
            ' controller and later events reuse that same instance.
            If glfControlador Is Nothing Then
                'Cria o controlador
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametroMargemReal Implements ISUFormControlado(Of clrParametroMargemReal).CriaAssociaControlador
        ' The controller gets the form itself and the form's own control instances, so any change
        ' it makes to them shows on this form.
        Return New clrParametroMargemReal(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .mskcdVerbaMarReal = mskcdVerbaMarReal,
            .Label10 = Label10,
            .cboOpcDesc = cboOpcDesc,
            .trgGrade = trgGrade
        }
    End Function

#End Region

#Region " Chamadas para o Controlador "

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' The form is hidden before the controller's unload logic runs.
        Hide()
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdVerbaMarReal_ButtonClick() Handles mskcdVerbaMarReal.ButtonClick
        Controlador.mskcdVerbaMarReal_ButtonClick()
    End Sub

    Private Sub mskcdVerbaMarReal_Leave() Handles mskcdVerbaMarReal.Leave
        Controlador.mskcdVerbaMarReal_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub trgGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgGrade.KeyDown
        ' KeyCode and Shift are passed on as they are, and the controller decides how the grid
        ' reacts to the key.
        Controlador.trgGrade_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgGrade_KeyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Controlador.trgGrade_KeyPress(KeyAscii)
    End Sub

    Private Sub trgGrade_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgGrade.KeyUp
        Controlador.trgGrade_KeyUp(KeyCode, Shift)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
