''' <summary>
''' Hands every event of this salary-structure form to one controller object (clrSalarioEstrutura),
''' which holds the screen's behavior, and keeps only thin wrappers here. The controller is created
''' on first access to Controlador and receives the form itself plus references to the code field,
''' description box, button bar, mask box, level grid and four navigation buttons. Since every
''' handler goes through Controlador, whichever event fires first creates it, so those controls must
''' already exist by then. Handlers with ByRef arguments pass them straight through, so the
''' controller's changes reach the caller.
''' </summary>
Public Class frmSalarioEstrutura
#Region "Controlador"
    ''' <summary>
    ''' Stays Nothing until Controlador is first read; nothing here resets it, so one controller
    ''' serves the form from then on.
    ''' </summary>
    Dim glfControlador As clrSalarioEstrutura
    Public ReadOnly Property Controlador() As clrSalarioEstrutura Implements SULibrary.ISUFormControlado(Of clrSalarioEstrutura).Controlador
        Get
            ' The null check makes creation happen once; later reads return the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Returns a new controller on each call without storing it, so a direct call yields an
    ''' instance separate from the one held in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSalarioEstrutura Implements SULibrary.ISUFormControlado(Of clrSalarioEstrutura).CriaAssociaControlador

        Return New clrSalarioEstrutura(Me) With {.mskcdEstrutura = mskcdEstrutura, _
                                .txtdsEstrutura = txtdsEstrutura, _
                                .sbbButtonBar = sbbButtonBar, _
                                .TxtMascara = TxtMascara, _
                                .trgNivel = trgNivel, _
                                .cmdOrganogramaAnterior = cmdOrganogramaAnterior, _
                                .cmdPrimeiroOrganograma = cmdPrimeiroOrganograma, _
                                .cmdProximoOrganograma = cmdProximoOrganograma, _
                                .cmdUltimoOrganograma = cmdUltimoOrganograma}

    End Function
#End Region
#Region "Delegates"
    Private Sub mskcdEstrutura_ButtonClick() Handles mskcdEstrutura.ButtonClick
        Controlador.mskcdEstrutura_ButtonClick()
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

    Private Sub cmdOrganogramaAnterior_Click() Handles cmdOrganogramaAnterior.Click
        Controlador.cmdOrganogramaAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroOrganograma_Click() Handles cmdPrimeiroOrganograma.Click
        Controlador.cmdPrimeiroOrganograma_Click()
    End Sub

    Private Sub cmdProximoOrganograma_Click() Handles cmdProximoOrganograma.Click
        Controlador.cmdProximoOrganograma_Click()
    End Sub

    Private Sub cmdUltimoOrganograma_Click() Handles cmdUltimoOrganograma.Click
        Controlador.cmdUltimoOrganograma_Click()
    End Sub

    ''' <summary>
    ''' If no other event has fired yet, this access is what creates the controller.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdEstrutura_Leave() Handles mskcdEstrutura.Leave
        Controlador.mskcdEstrutura_Leave()
    End Sub

    Private Sub trgNivel_CellChange() Handles trgNivel.CellChange
        Controlador.trgNivel_CellChange()

    End Sub

    Private Sub trgNivel_Click() Handles trgNivel.Click
        Controlador.trgNivel_Click()
    End Sub

    Private Sub trgNivel_ButtonClick() Handles trgNivel.ButtonClick
        Controlador.trgNivel_ButtonClick()
    End Sub

    ''' <summary>
    ''' Value is passed ByRef so the controller can set the text shown for the cell at Row and col.
    ''' </summary>
    Private Sub trgNivel_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgNivel.Fetch
        Controlador.trgNivel_Fetch(Row, col, Value)
    End Sub

    Private Sub trgNivel_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgNivel.KeyDown
        Controlador.trgNivel_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgNivel_RowInsert(ByVal Row As Integer) Handles trgNivel.RowInsert
        Controlador.trgNivel_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Value and Cancel are ByRef, so whatever the controller assigns to them during validation is
    ''' seen by the grid.
    ''' </summary>
    Private Sub trgNivel_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgNivel.CellValidate
        Controlador.trgNivel_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub txtdsEstrutura_Enter() Handles txtdsEstrutura.Enter
        Controlador.txtdsEstrutura_Enter()
    End Sub

    Private Sub txtdsEstrutura_Leave() Handles txtdsEstrutura.Leave
        Controlador.txtdsEstrutura_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a changed key code set by the controller replaces the typed key.
    ''' </summary>
    Private Sub TxtMascara_KeyPress(ByRef KeyAscii As Short) Handles TxtMascara.KeyPress
        Controlador.TxtMascara_KeyPress(KeyAscii)
    End Sub

    Private Sub TxtMascara_Leave() Handles TxtMascara.Leave
        Controlador.TxtMascara_Leave()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
