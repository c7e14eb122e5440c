' Connects a grid and a button bar to a clrFDSeleciona controller that holds the form's logic. The
' controller is created on first use of Controlador and given both controls. Load, save, clear and
' grid key-press events are then passed straight to its methods of the same name.
Partial Public Class frmFDSeleciona

    Private glfControlador As clrFDSeleciona

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Código do Controlador "

    Public ReadOnly Property Controlador() As clrFDSeleciona Implements SULibrary.ISUFormControlado(Of clrFDSeleciona).Controlador
        Get
            ' The controller is built once, on first access, and reused afterwards, so the
            ' controls are handed over a single time.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFDSeleciona Implements SULibrary.ISUFormControlado(Of clrFDSeleciona).CriaAssociaControlador
        Dim Retorno As New clrFDSeleciona(Me)

        Retorno.trgGrid = trgGrid
        Retorno.sbbButtonBar = sbbButtonBar

        Return Retorno

    End Function

#End Region

#Region " Code Guardian - Não inclua linhas neste bloco "

    Private Sub Form_Load()
    Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' KeyAscii arrives by reference and is passed on, so a change the controller makes reaches the
    ''' grid only if its own parameter is by reference too.
    ''' </summary>
    Private Sub trgGrid_KeyPress(ByRef KeyAscii As Short) Handles trgGrid.KeyPress
    Controlador.trgGrid_KeyPress(KeyAscii)
    End Sub

#End Region

#Region " Código do programador "

#End Region

End Class
