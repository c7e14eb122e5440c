' Forms the visual side of a form whose behaviour lives in a clrFaixaReajusteSalarial controller,
' satisfying SULibrary.ISUFormControlado for that type. Each grid, button-bar and text-box event
' handler does no work itself and forwards the call to the controller through the Controlador
' property. The controller is built lazily on first access and receives this form plus the four
' controls it drives. Since every handler reads Controlador, whichever event fires first creates
' the single shared instance.
Partial Class frmFaixaReajusteSalarial
    Implements SULibrary.ISUFormControlado(Of clrFaixaReajusteSalarial)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, and is then reused for the
    ''' form's lifetime.
    ''' </summary>
    Private glfControlador As clrFaixaReajusteSalarial
    Public ReadOnly Property Controlador() As clrFaixaReajusteSalarial Implements SULibrary.ISUFormControlado(Of clrFaixaReajusteSalarial).Controlador
        Get
            'Se o Controlador Não Existir
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            ' Returns the cached instance, so all handlers talk to the same controller and share
            ' its state.
            Controlador = glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFaixaReajusteSalarial Implements SULibrary.ISUFormControlado(Of clrFaixaReajusteSalarial).CriaAssociaControlador
        ' Hands over Me and the live control instances so the controller works on these very
        ' controls; a control the controller needs but that is not assigned here stays unset
        ' there.
        CriaAssociaControlador = New clrFaixaReajusteSalarial(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .grdRegistros = grdRegistros,
            .txtVlFaixaSalarial = txtVlFaixaSalarial,
            .txtPcReajusteFaixa = txtPcReajusteFaixa
        }
    End Function

    Private Sub grdRegistros_RowDelete(Row As Integer) Handles grdRegistros.RowDelete
        ' The grid's row index is passed on unchanged.
        Controlador.grdRegistros_RowDelete(Row)
    End Sub

    Private Sub grdRegistros_RowChange() Handles grdRegistros.RowChange
        Controlador.grdRegistros_RowChange()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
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

    Private Sub grdRegistros_DblClick() Handles grdRegistros.DblClick
        Controlador.grdRegistros_DblClick()
    End Sub

    Private Sub txtPcReajusteFaixa_Enter() Handles txtPcReajusteFaixa.Enter
        Controlador.txtPcReajusteFaixa_Enter()
    End Sub

    Private Sub txtPcReajusteFaixa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPcReajusteFaixa.KeyDown
        ' KeyCode and Shift arrive ByRef and are passed straight through to the controller.
        Controlador.txtPcReajusteFaixa_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtPcReajusteFaixa_Leave() Handles txtPcReajusteFaixa.Leave
        Controlador.txtPcReajusteFaixa_Leave()
    End Sub

    Private Sub txtVlFaixaSalarial_Enter() Handles txtVlFaixaSalarial.Enter
        Controlador.txtVlFaixaSalarial_Enter()
    End Sub

    Private Sub txtVlFaixaSalarial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlFaixaSalarial.KeyDown
        Controlador.txtVlFaixaSalarial_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlFaixaSalarial_Leave() Handles txtVlFaixaSalarial.Leave
        Controlador.txtVlFaixaSalarial_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
