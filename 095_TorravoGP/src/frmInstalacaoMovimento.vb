' Partial form class with no logic of its own. The chkMovimentoDuplicado leave event and the Grava
' and Limpa button bar events are each forwarded to the same-named method of a
' clrInstalacaoMovimento controller, as are Form_Load and Form_Unload. That controller is created
' on first use of Controlador, so whichever call comes first builds it.
Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO
Imports Torravo.GP.Comum
Imports SULibrary
Partial Public Class frmInstalacaoMovimento
    Implements ISUFormControlado(Of clrInstalacaoMovimento)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, and it is
    ''' then reused for the life of the form.
    ''' </summary>
    Private glfControlador As clrInstalacaoMovimento

    Public ReadOnly Property Controlador() As clrInstalacaoMovimento Implements ISUFormControlado(Of clrInstalacaoMovimento).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrInstalacaoMovimento Implements ISUFormControlado(Of clrInstalacaoMovimento).CriaAssociaControlador
        ' The With initializer assigns the control references after the constructor has run, so
        ' the constructor sees only the form itself.
        Return New clrInstalacaoMovimento(Me) With
            {
                .chkMovimentoDuplicado = chkMovimentoDuplicado,
                .sbbButtonBar = sbbButtonBar
            }
    End Function

    Private Sub chkMovimentoDuplicado_Leave() Handles chkMovimentoDuplicado.Leave
        Controlador.chkMovimentoDuplicado_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
