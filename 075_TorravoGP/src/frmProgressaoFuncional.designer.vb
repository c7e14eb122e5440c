<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressaoFuncional
    Inherits Torravo.GP.frmBase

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgressaoFuncional))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkProgressoesMes = New SUControls.SUCheckBox
        Me.mskdtReferencia = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkProgressoesMes
        '
        Me.chkProgressoesMes.BackColor = System.Drawing.SystemColors.Control
        Me.chkProgressoesMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProgressoesMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProgressoesMes.Location = New System.Drawing.Point(196, 45)
        Me.chkProgressoesMes.Name = "chkProgressoesMes"
        Me.chkProgressoesMes.Size = New System.Drawing.Size(199, 21)
        Me.chkProgressoesMes.TabIndex = 1
        Me.chkProgressoesMes.Text = "Somente &Progressões no Mês"
        '
        'mskdtReferencia
        '
        Me.mskdtReferencia.Caption = "Mês/Ano Referência:"
        Me.mskdtReferencia.ConsiderNullAsZero = False
        Me.mskdtReferencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtReferencia.Enabled = False
        Me.mskdtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtReferencia.Location = New System.Drawing.Point(15, 45)
        Me.mskdtReferencia.Mask = "MM/YYYY"
        Me.mskdtReferencia.Name = "mskdtReferencia"
        Me.mskdtReferencia.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
        Me.mskdtReferencia.Size = New System.Drawing.Size(177, 19)
        Me.mskdtReferencia.TabIndex = 0
        Me.mskdtReferencia.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(405, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "S"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(ResourceManager.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Seleciona"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Imprime"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmProgressaoFuncional
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(405, 78)
        Me.HelpContextID = 168001
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(318, 212)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmProgressaoFuncional"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Progressão Funcional"
        Me.Controls.Add(Me.chkProgressoesMes)
        Me.Controls.Add(Me.mskdtReferencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkProgressoesMes As SUControls.SUCheckBox
    Public WithEvents mskdtReferencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
