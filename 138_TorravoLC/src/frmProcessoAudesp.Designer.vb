Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido(a) pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        'Atenção! O código precisa ser criado no método ObjectIsInitializing dentro 
        '   da propriedade ObjectIsInitializing, isso serve para que o UpgradeHelpers
        '   se atualize com o seu código.
        Me.ObjectIsInitializing = True
        '
        'NOTA: iniciar novos componentes dentro da ObjectIsInitializing
        '
        Call Me.InitializeComponent()
        sbbAbas = New VBLibrary.VB6ControlArray(Of SUControls.SUButtonBar)(New SUControls.SUButtonBar() {sbbAbas_001, sbbAbas_002, sbbAbas_003, sbbAbas_004, sbbAbas_005, sbbAbas_006, sbbAbas_007, sbbAbas_008, sbbAbas_009, sbbAbas_010, sbbAbas_011, sbbAbas_012, sbbAbas_013, sbbAbas_014, sbbAbas_015, sbbAbas_016, sbbAbas_017, sbbAbas_018, sbbAbas_019, sbbAbas_020})
        Me.ObjectIsInitializing = False
    End Sub

    Public sbbAbas As VBLibrary.VB6ControlArray(Of SUControls.SUButtonBar)
    Public WithEvents sbbAbas_001 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_002 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_003 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_004 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_005 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_006 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_007 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_008 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_009 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_010 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_011 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_012 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_013 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_014 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_015 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_016 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_017 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_018 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_019 As SUControls.SUButtonBar
    Public WithEvents sbbAbas_020 As SUControls.SUButtonBar
End Class
