' Relays each form event to the clrGrauParentesco controller method of the same name, so the form
' itself holds no logic. The first read of Controlador builds the controller and gives it the form
' plus the mskCdGrauParentesco, mskNmGrauParentesco and sbbButtonBar controls. Every later event
' reuses that same instance.
Partial Class frmGrauParentesco
    Implements SULibrary.ISUFormControlado(Of clrGrauParentesco)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, so the controller exists only once some event
    ''' has needed it.
    ''' </summary>
    Private glfControlador As clrGrauParentesco
    Public ReadOnly Property Controlador() As clrGrauParentesco Implements SULibrary.ISUFormControlado(Of clrGrauParentesco).Controlador
        Get
            ' The Nothing check makes creation happen once, as long as nothing else clears the
            ' field.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrGrauParentesco Implements SULibrary.ISUFormControlado(Of clrGrauParentesco).CriaAssociaControlador
        ' The With initializer sets these fields after the constructor has returned, so the
        ' constructor sees only the form reference and not the controls.
        Return New clrGrauParentesco(Me) With {.mskCdGrauParentesco = Me.mskCdGrauParentesco, .mskNmGrauParentesco = Me.mskNmGrauParentesco, .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub mskCdGrauParentesco_ButtonClick() Handles mskCdGrauParentesco.ButtonClick
        Controlador.mskCdGrauParentesco_ButtonClick()
    End Sub

    Private Sub mskCdGrauParentesco_Leave() Handles mskCdGrauParentesco.Leave
        Controlador.mskCdGrauParentesco_Leave()
    End Sub

    Private Sub mskNmGrauParentesco_Leave() Handles mskNmGrauParentesco.Leave
        Controlador.mskNmGrauParentesco_Leave()
    End Sub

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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
