''' <summary>
''' Forwards the form's load event, its button bar delete, save and clear events, and the trgVerba
''' grid's button click, row insert and row delete events to a clrTCESigVerbasRIR controller. The
''' controller is created lazily on first access to Controlador and then reused.
''' </summary>
Public Class frmTCESigVerbasRIR

    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCESigVerbasRIR)

    Private glfControlador As Torravo.GP.clrTCESigVerbasRIR

    Public ReadOnly Property Controlador As Torravo.GP.clrTCESigVerbasRIR Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCESigVerbasRIR).Controlador
        Get
            ' Creation happens once; every handler goes through Controlador, so all events share
            ' one controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrTCESigVerbasRIR Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCESigVerbasRIR).CriaAssociaControlador
        ' Hands over the trgVerba grid and button bar as properties right after building the
        ' controller with this form.
        Return New Torravo.GP.clrTCESigVerbasRIR(Me) With {.trgVerba = trgVerba, .sbbButtonBar = sbbButtonBar}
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

    Private Sub trgVerba_ButtonClick() Handles trgVerba.ButtonClick
        Controlador.trgVerba_ButtonClick()
    End Sub

    Private Sub trgVerba_RowDelete(Row As Integer) Handles trgVerba.RowDelete
        ' The grid's row number is passed on unchanged so the controller can find the row being
        ' deleted.
        Controlador.trgVerba_RowDelete(Row)
    End Sub

    Private Sub trgVerba_RowInsert(Row As Integer) Handles trgVerba.RowInsert
        Controlador.trgVerba_RowInsert(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
