<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegimeCasamento
    Inherits Torravo.GP.frmBase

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegimeCasamento))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdProximoEstCivil = New SUControls.SUFocusButton
        Me.cmdEstCivilAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroEstCivil = New SUControls.SUFocusButton
        Me.cmdUltimoEstCivil = New SUControls.SUFocusButton
        Me.mskcdRegimeCasamento = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsRegimeCasamento = New SUControls.SUMask
        CType(Me.mskcdRegimeCasamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsRegimeCasamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoEstCivil
        '
        Me.cmdProximoEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoEstCivil.Location = New System.Drawing.Point(169, 59)
        Me.cmdProximoEstCivil.Name = "cmdProximoEstCivil"
        Me.cmdProximoEstCivil.Picture = CType(resources.GetObject("cmdProximoEstCivil.Picture"), System.Drawing.Image)
        Me.cmdProximoEstCivil.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoEstCivil.TabIndex = 4
        Me.cmdProximoEstCivil.TabStop = False
        '
        'cmdEstCivilAnterior
        '
        Me.cmdEstCivilAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEstCivilAnterior.Location = New System.Drawing.Point(153, 59)
        Me.cmdEstCivilAnterior.Name = "cmdEstCivilAnterior"
        Me.cmdEstCivilAnterior.Picture = CType(resources.GetObject("cmdEstCivilAnterior.Picture"), System.Drawing.Image)
        Me.cmdEstCivilAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEstCivilAnterior.TabIndex = 3
        Me.cmdEstCivilAnterior.TabStop = False
        '
        'cmdPrimeiroEstCivil
        '
        Me.cmdPrimeiroEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroEstCivil.Location = New System.Drawing.Point(137, 59)
        Me.cmdPrimeiroEstCivil.Name = "cmdPrimeiroEstCivil"
        Me.cmdPrimeiroEstCivil.Picture = CType(resources.GetObject("cmdPrimeiroEstCivil.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroEstCivil.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroEstCivil.TabIndex = 2
        Me.cmdPrimeiroEstCivil.TabStop = False
        '
        'cmdUltimoEstCivil
        '
        Me.cmdUltimoEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoEstCivil.Location = New System.Drawing.Point(186, 59)
        Me.cmdUltimoEstCivil.Name = "cmdUltimoEstCivil"
        Me.cmdUltimoEstCivil.Picture = CType(resources.GetObject("cmdUltimoEstCivil.Picture"), System.Drawing.Image)
        Me.cmdUltimoEstCivil.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoEstCivil.TabIndex = 5
        Me.cmdUltimoEstCivil.TabStop = False
        '
        'mskcdRegimeCasamento
        '
        Me.mskcdRegimeCasamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdRegimeCasamento.Caption = "Código:"
        Me.mskcdRegimeCasamento.ConsiderNullAsZero = False
        Me.mskcdRegimeCasamento.DataType = SUControls.SUMaskDataType.Integer_Positive
        Me.mskcdRegimeCasamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRegimeCasamento.HelpButton = True
        Me.mskcdRegimeCasamento.Location = New System.Drawing.Point(52, 59)
        Me.mskcdRegimeCasamento.Mask = "##"
        Me.mskcdRegimeCasamento.Name = "mskcdRegimeCasamento"
        Me.mskcdRegimeCasamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdRegimeCasamento.Size = New System.Drawing.Size(86, 19)
        Me.mskcdRegimeCasamento.TabIndex = 0
        Me.mskcdRegimeCasamento.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'txtdsRegimeCasamento
        '
        Me.txtdsRegimeCasamento.Caption = "Descrição:"
        Me.txtdsRegimeCasamento.ConsiderNullAsZero = False
        Me.txtdsRegimeCasamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsRegimeCasamento.Location = New System.Drawing.Point(36, 91)
        Me.txtdsRegimeCasamento.MaxLength = 30
        Me.txtdsRegimeCasamento.Name = "txtdsRegimeCasamento"
        Me.txtdsRegimeCasamento.Size = New System.Drawing.Size(309, 19)
        Me.txtdsRegimeCasamento.TabIndex = 6
        Me.txtdsRegimeCasamento.Text = ""
        '
        'frmRegimeCasamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(489, 131)
        Me.HelpContextID = 475000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(150, 113)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRegimeCasamento"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Regime de Casamento"
        Me.Controls.Add(Me.cmdProximoEstCivil)
        Me.Controls.Add(Me.cmdEstCivilAnterior)
        Me.Controls.Add(Me.cmdPrimeiroEstCivil)
        Me.Controls.Add(Me.cmdUltimoEstCivil)
        Me.Controls.Add(Me.mskcdRegimeCasamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsRegimeCasamento)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdRegimeCasamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsRegimeCasamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdProximoEstCivil As SUControls.SUFocusButton
    Public WithEvents cmdEstCivilAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroEstCivil As SUControls.SUFocusButton
    Public WithEvents cmdUltimoEstCivil As SUControls.SUFocusButton
    Public WithEvents mskcdRegimeCasamento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsRegimeCasamento As SUControls.SUMask
End Class
