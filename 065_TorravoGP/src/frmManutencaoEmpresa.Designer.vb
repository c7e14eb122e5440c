<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoEmpresa
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrManutencaoEmpresa)

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents lblPnlAviso As SUControls.SULabel

    Private glfControlador As clrManutencaoEmpresa

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
