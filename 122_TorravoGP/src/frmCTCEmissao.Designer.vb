Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCTCEmissao
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Required by the Windows Form Designer
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False

    End Sub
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCTCEmissao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtRefPeriodo = New SUControls.SUMask()
        Me.chkOutrosEmpregos = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskDtRefPeriodo
        '
        Me.mskDtRefPeriodo.Caption = "Data de Referência:"
        Me.mskDtRefPeriodo.ConsiderNullAsZero = False
        Me.mskDtRefPeriodo.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskDtRefPeriodo.Enabled = False
        Me.mskDtRefPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefPeriodo.Location = New System.Drawing.Point(46, 51)
        Me.mskDtRefPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtRefPeriodo.Name = "mskDtRefPeriodo"
        Me.mskDtRefPeriodo.Scrollbars = SUControls.SUMaskScrollbars.sumNoScrolls
        Me.mskDtRefPeriodo.Size = New System.Drawing.Size(187, 19)
        Me.mskDtRefPeriodo.TabIndex = 0
        Me.mskDtRefPeriodo.Text = ""
        '
        'chkOutrosEmpregos
        '
        Me.chkOutrosEmpregos.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.chkOutrosEmpregos.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutrosEmpregos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutrosEmpregos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutrosEmpregos.Location = New System.Drawing.Point(14, 77)
        Me.chkOutrosEmpregos.Name = "chkOutrosEmpregos"
        Me.chkOutrosEmpregos.Size = New System.Drawing.Size(160, 18)
        Me.chkOutrosEmpregos.TabIndex = 1
        Me.chkOutrosEmpregos.Text = "&Considerar Tempo Anterior:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(398, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "S"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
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
        'frmCTCEmissao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(398, 117)
        Me.HelpContextID = 537000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(138, 208)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmCTCEmissao"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Certidão de Tempo de Contribuição (MPS-154)"
        Me.Controls.Add(Me.mskDtRefPeriodo)
        Me.Controls.Add(Me.chkOutrosEmpregos)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskDtRefPeriodo As SUControls.SUMask
    Public WithEvents chkOutrosEmpregos As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
