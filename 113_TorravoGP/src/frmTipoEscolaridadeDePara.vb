''' <summary>
''' Relays the form's load event, its button bar's delete, save and clear events, and its grid's
''' click and leave events to a clrTipoEscolaridadeDePara controller that holds the behaviour. The
''' controller is created on the first read of Controlador, receives this form and the form's own
''' button bar and grid, and is then reused for every later event.
''' </summary>
Public Class frmTipoEscolaridadeDePara
    Implements SULibrary.ISUFormControlado(Of clrTipoEscolaridadeDePara)

    ''' <summary>
    ''' Cached controller, which stays Nothing until Controlador is first read, so other code should
    ''' reach it through the property rather than this field.
    ''' </summary>
    Private glfControlador As clrTipoEscolaridadeDePara

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Public ReadOnly Property Controlador() As clrTipoEscolaridadeDePara Implements SULibrary.ISUFormControlado(Of clrTipoEscolaridadeDePara).Controlador
        Get
            ' The first handler or caller to read the property builds the controller, and every
            ' later read returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    Function CriaAssociaControlador() As clrTipoEscolaridadeDePara Implements SULibrary.ISUFormControlado(Of clrTipoEscolaridadeDePara).CriaAssociaControlador
        ' Each call builds a new controller, and only the one stored by Controlador receives the
        ' relayed events.
        Dim frmnew As New clrTipoEscolaridadeDePara(Me)
        ' The controller works on the form's own control instances, so any control it needs must
        ' be assigned here before it is returned.
        frmnew.sbbButtonBar = Me.sbbButtonBar
        frmnew.trgTpEscolaridadeDePara = Me.trgTpEscolaridadeDePara
        Return frmnew
    End Function


    Private Sub trgTpEscolaridadeDePara_Click() Handles trgTpEscolaridadeDePara.Click
        Controlador.trgTpEscolaridadeDePara_Click()
    End Sub

    Private Sub trgTpEscolaridadeDePara_Leave() Handles trgTpEscolaridadeDePara.Leave
        Controlador.trgTpEscolaridadeDePara_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
