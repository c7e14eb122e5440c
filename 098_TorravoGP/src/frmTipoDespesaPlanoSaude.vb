' Forwards the form's load and unload routines and every control event it handles to one
' controller object, so the form itself holds no logic. The controller is built lazily on first
' access to Controlador. It receives the form and its three masked fields plus the button bar.
' Every handler goes through Controlador, so all of them share the same cached instance.
Imports SULibrary

Partial Public Class frmTipoDespesaPlanoSaude
    Inherits frmBase
    Implements ISUFormControlado(Of clrTipoDespesaPlanoSaude)

    ''' <summary>
    ''' Shadows hides any base-class member with this name, so base code using that name does not
    ''' reach this field.
    ''' </summary>
    Private Shadows glfControlador As clrTipoDespesaPlanoSaude

    Public Shadows ReadOnly Property Controlador() As clrTipoDespesaPlanoSaude Implements ISUFormControlado(Of clrTipoDespesaPlanoSaude).Controlador
        Get
            ' The first read builds and caches the controller, and later reads reuse it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoDespesaPlanoSaude Implements ISUFormControlado(Of clrTipoDespesaPlanoSaude).CriaAssociaControlador
        ' The object initializer sets the control references right after the constructor receives
        ' the form, so they are in place before any forwarded event runs.
        Return New GP.clrTipoDespesaPlanoSaude(Me) With {.mskcdTipoDespesa = Me.mskcdTipoDespesa, _
                                                         .mskdsTipoDespesa = Me.mskdsTipoDespesa, _
                                                         .mskVerbaDespesa = Me.mskVerbaDespesa, _
                                                         .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdTipoDespesa_ButtonClick() Handles mskcdTipoDespesa.ButtonClick
        Controlador.mskcdTipoDespesa_ButtonClick()
    End Sub

    Private Sub mskcdTipoDespesa_Leave() Handles mskcdTipoDespesa.Leave
        Controlador.mskcdTipoDespesa_Leave()
    End Sub

    Private Sub mskdsTipoDespesa_Leave() Handles mskdsTipoDespesa.Leave
        Controlador.mskdsTipoDespesa_Leave()
    End Sub

    Private Sub mskVerbaDespesa_ButtonClick() Handles mskVerbaDespesa.ButtonClick
        Controlador.mskVerbaDespesa_ButtonClick()
    End Sub

    Private Sub mskVerbaDespesa_Leave() Handles mskVerbaDespesa.Leave
        Controlador.mskVerbaDespesa_Leave()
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
