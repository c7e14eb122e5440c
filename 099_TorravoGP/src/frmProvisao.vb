''' <summary>
''' Forwards the form's cancel button and button-bar events to a clrProvisao controller, so the form
''' itself holds no logic. The controller is built on first access to Controlador, and it is given
''' references to the form's panel, date fields, checkboxes and button bar.
''' </summary>
Public Class frmProvisao
    Implements SULibrary.ISUFormControlado(Of clrProvisao)

    Public ReadOnly Property Controlador As clrProvisao Implements SULibrary.ISUFormControlado(Of clrProvisao).Controlador
        Get
            ' The controller is created on first access, so any handler can run first; afterwards
            ' the same instance is reused.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Private glfControlador As clrProvisao

    Public Function CriaAssociaControlador() As clrProvisao Implements ISUFormControlado(Of clrProvisao).CriaAssociaControlador
        ' Each call builds a new controller. Only the call from Controlador stores it in the
        ' field.
        CriaAssociaControlador = New clrProvisao(Me)
        CriaAssociaControlador.pnlExecucao = pnlExecucao
        CriaAssociaControlador.mskdtAte = mskdtAte
        CriaAssociaControlador.mskDtDe = mskDtDe
        CriaAssociaControlador.cmdCancela = cmdCancela
        CriaAssociaControlador.chkProvisaoFerias = chkProvisaoFerias
        CriaAssociaControlador.chkProvisao13 = chkProvisao13
        CriaAssociaControlador.sbbButtonBar = sbbButtonBar
    End Function

    ''' <summary>
    ''' Each handler only forwards to the controller method of the same name.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Me.Controlador.cmdCancela_Click()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
