' Every event handler here forwards to a clrGrupoConstanteCalculo controller, which receives
' references to the form's code and description fields, its button bar and its four navigation
' buttons. The controller is created on the first read of Controlador through
' CriaAssociaControlador and cached in glfControlador, so later events reuse that same instance.
' Form_Load and Form_Unload forward the same way, and Unload passes Cancel by reference.
' InitializeComponents sets ObjectIsInitializing around the designer's InitializeComponent call.
Partial Class frmGrupoConstanteCalculo

    Implements SULibrary.ISUFormControlado(Of clrGrupoConstanteCalculo)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller that every
    ''' handler in this form uses.
    ''' </summary>
    Private glfControlador As clrGrupoConstanteCalculo

    Public Property Controlador() As clrGrupoConstanteCalculo Implements SULibrary.ISUFormControlado(Of clrGrupoConstanteCalculo).Controlador
        Get
            'Define o controlador como uma instancia de clrGrupoConstanteCalculo
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            ' Assigning to the property name sets the getter's return value; it does not go
            ' through the private setter.
            Controlador = glfControlador
        End Get
        Private Set(ByVal Value As clrGrupoConstanteCalculo)
            glfControlador = Value
        End Set
    End Property

    ''' <summary>
    ''' Each call builds a new controller, so calling this directly instead of reading Controlador
    ''' gives an instance that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGrupoConstanteCalculo Implements SULibrary.ISUFormControlado(Of clrGrupoConstanteCalculo).CriaAssociaControlador
        'Retorna o objeto controlador
        Return New clrGrupoConstanteCalculo(Me) With {.mskcdGrupoConstCalculo = Me.mskcdGrupoConstCalculo _
                                                     , .txtdsGrupoConstCalculo = Me.txtdsGrupoConstCalculo _
                                                     , .sbbButtonBar = Me.sbbButtonBar _
                                                     , .cmdGrupoConstCalculoAnterior = Me.cmdGrupoConstCalculoAnterior _
                                                     , .cmdPrimeiroGrupoConstCalculo = Me.cmdPrimeiroGrupoConstCalculo _
                                                     , .cmdProximoGrupoConstCalculo = Me.cmdProximoGrupoConstCalculo _
                                                     , .cmdUltimoGrupoConstCalculo = Me.cmdUltimoGrupoConstCalculo _
                                                    }
    End Function

    Private Sub mskcdGrupoConstCalculo_ButtonClick() Handles mskcdGrupoConstCalculo.ButtonClick
        Controlador.mskcdGrupoConstCalculo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub cmdGrupoConstCalculoAnterior_Click() Handles cmdGrupoConstCalculoAnterior.Click
        Controlador.cmdGrupoConstCalculoAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroGrupoConstCalculo_Click() Handles cmdPrimeiroGrupoConstCalculo.Click
        Controlador.cmdPrimeiroGrupoConstCalculo_Click()
    End Sub

    Private Sub cmdProximoGrupoConstCalculo_Click() Handles cmdProximoGrupoConstCalculo.Click
        Controlador.cmdProximoGrupoConstCalculo_Click()
    End Sub

    Private Sub cmdUltimoGrupoConstCalculo_Click() Handles cmdUltimoGrupoConstCalculo.Click
        Controlador.cmdUltimoGrupoConstCalculo_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so any value the controller writes to it reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub


    ''' <summary>
    ''' Both Leave handlers pass focus loss on the code and description fields to the controller.
    ''' </summary>
    Private Sub mskcdGrupoConstCalculo_Leave() Handles mskcdGrupoConstCalculo.Leave
        Controlador.mskcdGrupoConstCalculo_Leave()
    End Sub

    Private Sub txtdsGrupoConstCalculo_Leave() Handles txtdsGrupoConstCalculo.Leave
        Controlador.txtdsGrupoConstCalculo_Leave()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        'Esta chamada é exigida pelo Windows Form Designer.
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
