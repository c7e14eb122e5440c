' Modal print-options dialog: Imprime shows it and blocks, the print button stores whether the
' first option was chosen, sets the print flag and unloads, and Imprime then reads both fields.
Imports SULibrary

Partial Public Class FrmParamImpRelCadastro

    Dim glfImprime As Boolean
    Dim glfSomenteTCE As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optValores = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optValores_000, optValores_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call subPoeHelpContexIdObjetos(Me)
        Call supTornaLabelTransparente(Me)
        optValores(0).Value = True
        ' Closing the form without the print button leaves this False, so Imprime returns False.
        glfImprime = False
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        glfImprime = True
        glfSomenteTCE = optValores(0).Value
        VBLibrary.VB6Methods.Unload6(Me)
    End Sub

    Public Function Imprime(ByRef parSomenteTCE As Object) As Boolean
        Me.Show(1, Nothing)
        parSomenteTCE = glfSomenteTCE
        Imprime = glfImprime
    End Function

End Class
