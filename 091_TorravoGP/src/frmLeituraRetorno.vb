''' <summary>
''' The screen of clrLeituraRetorno (GPLI0026.frm.vb; the form was in no file): the bank's return file
''' and the bar (Imprime reads and prints it, Cancela stops the reading, Limpa), laid out as
''' 070's frmImportaAtoLegal. Each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmLeituraRetorno
    Implements SULibrary.ISUFormControlado(Of clrLeituraRetorno)

    Private glfControlador As clrLeituraRetorno
    Public ReadOnly Property Controlador() As clrLeituraRetorno Implements SULibrary.ISUFormControlado(Of clrLeituraRetorno).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLeituraRetorno Implements SULibrary.ISUFormControlado(Of clrLeituraRetorno).CriaAssociaControlador
        Return New clrLeituraRetorno(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                               .txtNMArquivo = Me.txtNMArquivo,
                                               .cmdAchaArquivo = Me.cmdAchaArquivo}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
