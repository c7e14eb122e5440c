''' <summary>
''' Delegates this form's load, paint, button-bar and destination-field events to a single
''' controller built on first use, which receives the form's button bar, base-year mask and
''' destination text box. While the "Gera" button is executing, the form refuses to close and
''' ignores the clear action.
''' </summary>
Public Class frmComprovanteEletronico
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrComprovanteEletronico)

#Region "Controlador"

    Private glfControlador As clrComprovanteEletronico

    ' Retorna o controlador em execução
    Public ReadOnly Property Controlador() As clrComprovanteEletronico Implements SULibrary.ISUFormControlado(Of clrComprovanteEletronico).Controlador
        Get
            ' Lazy creation means every handler shares one controller, built on first access.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return (glfControlador)
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrComprovanteEletronico Implements SULibrary.ISUFormControlado(Of clrComprovanteEletronico).CriaAssociaControlador
        Return New clrComprovanteEletronico(Me) With {.sbbButtonBar = Me.sbbButtonBar, .mskAnoBase = Me.mskAnoBase, .txtPSTDestino = Me.txtPSTDestino}
    End Function

#End Region

#Region "   Trata ciclo de vida do form"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load()
        Me.AutoRedraw = False
        ' Help context and redraw settings are applied before the controller's load logic runs.
        Me.HelpContextID = 809000

        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()

        Controlador.Form_Paint()
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' Setting Cancel keeps the form open during generation; if the check throws, the error
            ' is reported and Cancel keeps its incoming value.
            If Me.sbbButtonBar.Buttons("Gera").IsExecuting Then Cancel = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Barra de botões"

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Clearing during generation is silently ignored.
        If Not sbbButtonBar.Buttons("Gera").IsExecuting Then
            Controlador.sbbButtonBar_Limpa()
        End If
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

#End Region

    Private Sub txtPSTDestino_ButtonClick() Handles txtPSTDestino.ButtonClick
        Controlador.txtPSTDestino_ButtonClick()
    End Sub
End Class
