' Connects the company-type entry and maintenance form to its controller, clrTipoEmpresa. Each
' handler here only forwards the call to the method of the same name on Controlador. The
' controller is created on first use and gets the form plus references to the code and description
' fields, the button bar and the four navigation buttons, so its record logic works directly on
' these controls. InitializeComponents sets ObjectIsInitializing around the designer setup.
Partial Public Class frmTipoEmpresa
    Implements SULibrary.ISUFormControlado(Of clrTipoEmpresa)

'******************************************************************************
    ' Componente.: frmTipoEmpresa
    ' Objetivo...: Formulario de Entrada/Manutenção de Tipos de Empresa
    '******************************************************************************

    Public ReadOnly Property Controlador As clrTipoEmpresa Implements SULibrary.ISUFormControlado(Of clrTipoEmpresa).Controlador
        Get
            ' The controller is built on the first read of this property and cached, so every
            ' handler below shares one instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Dim glfControlador As clrTipoEmpresa

    Public Function CriaAssociaControlador() As clrTipoEmpresa Implements ISUFormControlado(Of clrTipoEmpresa).CriaAssociaControlador
        ' A control the controller uses must be assigned in this initializer, or the matching
        ' controller field stays unset.
        Return New clrTipoEmpresa(Me) With {.mskcdTipoEmpresa = Me.mskcdTipoEmpresa, .txtdsTipoEmpresa = Me.txtdsTipoEmpresa, .sbbButtonBar = Me.sbbButtonBar, .cmdPrimeiroTipoEmpresa = Me.cmdPrimeiroTipoEmpresa, .cmdProximoTipoEmpresa = Me.cmdProximoTipoEmpresa, .cmdTipoEmpresaAnterior = Me.cmdTipoEmpresaAnterior, .cmdUltimoTipoEmpresa = Me.cmdUltimoTipoEmpresa}
    End Function 

    Private Sub mskcdTipoEmpresa_ButtonClick() Handles mskcdTipoEmpresa.ButtonClick
Controlador.mskcdTipoEmpresa_ButtonClick()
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

    Private Sub cmdPrimeiroTipoEmpresa_Click() Handles cmdPrimeiroTipoEmpresa.Click
Controlador.cmdPrimeiroTipoEmpresa_Click()
End Sub

    Private Sub cmdProximoTipoEmpresa_Click() Handles cmdProximoTipoEmpresa.Click
Controlador.cmdProximoTipoEmpresa_Click()
End Sub

    Private Sub cmdTipoEmpresaAnterior_Click() Handles cmdTipoEmpresaAnterior.Click
Controlador.cmdTipoEmpresaAnterior_Click()
End Sub

    Private Sub cmdUltimoTipoEmpresa_Click() Handles cmdUltimoTipoEmpresa.Click
Controlador.cmdUltimoTipoEmpresa_Click()
End Sub

    ''' <summary>
    ''' KeyAscii is received by reference and passed straight to the controller.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
Controlador.Form_KeyPress(KeyAscii)
End Sub

    Private Sub Form_Load()
Controlador.Form_Load()
End Sub

    Private Sub mskCdTipoEmpresa_Leave() Handles mskcdTipoEmpresa.Leave
Controlador.mskCdTipoEmpresa_Leave()
End Sub

    Private Sub txtdsTipoEmpresa_Leave() Handles txtdsTipoEmpresa.Leave
Controlador.txtdsTipoEmpresa_Leave()
End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
