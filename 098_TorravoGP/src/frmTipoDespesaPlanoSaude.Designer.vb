<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoDespesaPlanoSaude
    Inherits frmBase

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskVerbaDespesa = New SUControls.SUMask()
        Me.mskdsTipoDespesa = New SUControls.SUMask()
        Me.mskcdTipoDespesa = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskVerbaDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsTipoDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskVerbaDespesa
        '
        Me.mskVerbaDespesa.Caption = "Código da Verba de Despesa:"
        Me.mskVerbaDespesa.ConsiderNullAsZero = False
        Me.mskVerbaDespesa.DataType = SUControls.SUMaskDataType.sudtLong
        Me.mskVerbaDespesa.DescriptionLength = 21
        Me.mskVerbaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVerbaDespesa.HelpButton = True
        Me.mskVerbaDespesa.KeyPreview = True
        Me.mskVerbaDespesa.Location = New System.Drawing.Point(8, 116)
        Me.mskVerbaDespesa.Mask = "#####"
        Me.mskVerbaDespesa.Name = "mskVerbaDespesa"
        Me.mskVerbaDespesa.Size = New System.Drawing.Size(453, 21)
        Me.mskVerbaDespesa.TabIndex = 3
        '
        'mskdsTipoDespesa
        '
        Me.mskdsTipoDespesa.Caption = "Descrição:"
        Me.mskdsTipoDespesa.ConsiderNullAsZero = False
        Me.mskdsTipoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsTipoDespesa.HelpContextID = 702000
        Me.mskdsTipoDespesa.KeyPreview = True
        Me.mskdsTipoDespesa.Location = New System.Drawing.Point(16, 84)
        Me.mskdsTipoDespesa.MaxLength = 50
        Me.mskdsTipoDespesa.Name = "mskdsTipoDespesa"
        Me.mskdsTipoDespesa.Size = New System.Drawing.Size(445, 20)
        Me.mskdsTipoDespesa.TabIndex = 2
        '
        'mskcdTipoDespesa
        '
        Me.mskcdTipoDespesa.Alignment = SUControls.SUMaskAlignment.sumRight
        Me.mskcdTipoDespesa.Caption = "Código:"
        Me.mskcdTipoDespesa.ConsiderNullAsZero = False
        Me.mskcdTipoDespesa.DataType = SUControls.SUMaskDataType.sudtLong
        Me.mskcdTipoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDespesa.HelpButton = True
        Me.mskcdTipoDespesa.HelpContextID = 702000
        Me.mskcdTipoDespesa.KeyPreview = True
        Me.mskcdTipoDespesa.Location = New System.Drawing.Point(32, 52)
        Me.mskcdTipoDespesa.Mask = "###"
        Me.mskcdTipoDespesa.Name = "mskcdTipoDespesa"
        Me.mskcdTipoDespesa.Size = New System.Drawing.Size(101, 20)
        Me.mskcdTipoDespesa.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Enabled = False
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 702000
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(475, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmTipoDespesaPlanoSaude
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(475, 150)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskVerbaDespesa)
        Me.Controls.Add(Me.mskdsTipoDespesa)
        Me.Controls.Add(Me.mskcdTipoDespesa)
        Me.HelpContextID = 702000
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoDespesaPlanoSaude"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Despesa do Plano de Saúde"
        CType(Me.mskVerbaDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsTipoDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskVerbaDespesa As SUControls.SUMask
    Public WithEvents mskdsTipoDespesa As SUControls.SUMask
    Public WithEvents mskcdTipoDespesa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
