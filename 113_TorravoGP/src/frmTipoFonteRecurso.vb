''' <summary>
''' Relays the form's load event, its button bar events, and its code and description field events
''' to a clrTipoFonteRecurso controller that holds the behaviour. The controller is created on the
''' first read of Controlador. It is given this form, and an object initializer hands it the code
''' field, description field and button bar. That same instance then handles every later event.
''' </summary>
Public Class frmTipoFonteRecurso
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoFonteRecurso)

    Public ReadOnly Property Controlador() As Torravo.GP.clrTipoFonteRecurso Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoFonteRecurso).Controlador
        Get
            ' The controller exists once any handler below first runs, and later reads return the
            ' cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    Function CriaAssociaControlador() As Torravo.GP.clrTipoFonteRecurso Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoFonteRecurso).CriaAssociaControlador
        ' The With initializer sets the three control properties only after the constructor
        ' finishes, so the controller's constructor cannot rely on them yet.
        Return New Torravo.GP.clrTipoFonteRecurso(Me) With { _
                                                        .mskcdTipoFonteRecurso = mskcdTipoFonteRecurso, _
                                                        .mskdsTipoFonteRecurso = mskdsTipoFonteRecurso, _
                                                        .sbbButtonBar = sbbButtonBar _
                                                        }
    End Function

    ''' <summary>
    ''' It is declared after the property that uses it, which has no effect within a class, and it
    ''' stays Nothing until first access.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrTipoFonteRecurso


    ''' <summary>
    ''' The code field's button click and both fields' Leave events go straight to controller
    ''' methods of the same name, so any handling of these fields lives in the controller.
    ''' </summary>
    Private Sub mskcdTipoFonteRecurso_ButtonClick() Handles mskcdTipoFonteRecurso.ButtonClick
        Controlador.mskcdTipoFonteRecurso_ButtonClick()
    End Sub

    Private Sub mskcdTipoFonteRecurso_Leave() Handles mskcdTipoFonteRecurso.Leave
        Controlador.mskcdTipoFonteRecurso_Leave()
    End Sub
    Private Sub mskdsTipoFonteRecurso_Leave() Handles mskdsTipoFonteRecurso.Leave
        Controlador.mskdsTipoFonteRecurso_Leave()
    End Sub


    ''' <summary>
    ''' Delete, save and clear are relayed unchanged, and the form adds no checks of its own.
    ''' </summary>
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
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
