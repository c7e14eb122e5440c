' Presents a worker-category screen whose event handlers hold no logic of their own: each one
' forwards to a method of the same name on a single controller object. The controller is built on
' first use and is given the form plus references to its code field, description field, navigation
' buttons and button bar. All loading, validation, navigation, saving, deletion and printing is
' done by the controller on those shared controls.
Partial Public Class frmCategoriaTrabalhador
    Implements SULibrary.ISUFormControlado(Of clrCategoriaTrabalhador)

    'Controlador
    Private glfControlador As clrCategoriaTrabalhador
    Public ReadOnly Property Controlador As clrCategoriaTrabalhador Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrCategoriaTrabalhador).Controlador
        Get
            ' The first read builds the controller and caches it, so every handler below works on
            ' the same instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrCategoriaTrabalhador Implements ISUFormControlado(Of clrCategoriaTrabalhador).CriaAssociaControlador
        ' Controls not assigned here stay unset on the controller, so any new control it must use
        ' has to be added to this list.
        Return New Torravo.GP.clrCategoriaTrabalhador(Me) With {.cmdCategoriaAnterior = Me.cmdCategoriaAnterior, .mskcdCategoria = Me.mskcdCategoria, .txtdsCategoria = Me.txtdsCategoria, .sbbButtonBar = Me.sbbButtonBar, .cmdPrimeiroCategoria = Me.cmdPrimeiroCategoria, .cmdProximoCategoria = Me.cmdProximoCategoria, .cmdUltimoCategoria = Me.cmdUltimoCategoria}
    End Function

    ''' <summary>
    ''' The first event raised creates the controller through the Controlador property.
    ''' </summary>
    Private Sub cmdCategoriaAnterior_Click() Handles cmdCategoriaAnterior.Click
        Controlador.cmdCategoriaAnterior_Click()
    End Sub
    Private Sub MskCdCategoria_ButtonClick() Handles mskcdCategoria.ButtonClick
        Controlador.MskCdCategoria_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiroCategoria_Click() Handles cmdPrimeiroCategoria.Click
        Controlador.cmdPrimeiroCategoria_Click()
    End Sub
    Private Sub cmdProximoCategoria_Click() Handles cmdProximoCategoria.Click
        Controlador.cmdProximoCategoria_Click()
    End Sub
    Private Sub cmdUltimoCategoria_Click() Handles cmdUltimoCategoria.Click
        Controlador.cmdUltimoCategoria_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskcdCategoria_Leave() Handles mskcdCategoria.Leave
        Controlador.mskcdCategoria_Leave()
    End Sub
    Private Sub txtdsCategoria_Leave() Handles txtdsCategoria.Leave
        Controlador.txtdsCategoria_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        'Required for Windows Form Designer support
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
