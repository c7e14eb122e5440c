' Forwards each button-bar action, code-box click and leave, and load step to a controller object,
' so the form itself holds no logic. The controller is built once on first use and then shared by
' every handler. It gets the form plus the button bar, code box and label it works on.
Partial Public Class frmDeclaracaoValeTransp
    Implements SULibrary.ISUFormControlado(Of clrDeclaracaoValeTransp)

    Private glfControlador As clrDeclaracaoValeTransp

#Region "Cria Controlador"
    Public ReadOnly Property Controlador As clrDeclaracaoValeTransp Implements SULibrary.ISUFormControlado(Of clrDeclaracaoValeTransp).Controlador
        Get
            ' The controller is created lazily, so the first handler that fires triggers its
            ' construction.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDeclaracaoValeTransp Implements ISUFormControlado(Of clrDeclaracaoValeTransp).CriaAssociaControlador
        ' The controls are assigned after construction, so the controller's constructor cannot use
        ' them yet.
        Return New clrDeclaracaoValeTransp(Me) With {
            .sbbButtonBar = Me.sbbButtonBar,
            .mskCdTexto = Me.mskCdTexto,
            .lblTexto = Me.lblTexto
        }
    End Function
#End Region

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' The event name is passed on unchanged for the controller to act on.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub


    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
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

    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
