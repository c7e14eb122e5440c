''' <summary>
''' Forwards the form's load event, its button bar delete, save and clear events, and the trgDePara
''' grid's click, fetch and leave events to a clrTCESigMotivoModalidadeDePara controller that holds
''' the actual behaviour. The controller is created once, on first access to Controlador, and then
''' serves every later event.
''' </summary>
Public Class frmTCESigMotivoModalidadeDePara

    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCESigMotivoModalidadeDePara)

    Private glfControlador As Torravo.GP.clrTCESigMotivoModalidadeDePara

    Public ReadOnly Property Controlador As Torravo.GP.clrTCESigMotivoModalidadeDePara Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCESigMotivoModalidadeDePara).Controlador
        Get
            ' Whichever event arrives first creates the controller; later calls reuse the same
            ' instance, so state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrTCESigMotivoModalidadeDePara Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCESigMotivoModalidadeDePara).CriaAssociaControlador
        ' The grid and button bar reach the controller only through these property assignments,
        ' made right after construction with this form.
        Return New Torravo.GP.clrTCESigMotivoModalidadeDePara(Me) With {.trgDePara = trgDePara, .sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    'Button BAR

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgDePara_Click() Handles trgDePara.Click
        Controlador.trgDePara_Click()
    End Sub

    Private Sub trgDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDePara.Fetch
        ' The parameters are passed ByRef, so any value the controller writes into Row, col or
        ' Value flows back to the grid's fetch event.
        Controlador.trgDePara_Fetch(Row, col, Value)
    End Sub

    Private Sub trgDePara_Leave() Handles trgDePara.Leave
        Controlador.trgDePara_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
