<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPAtosGeraisAudesp
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCSPAtosGeraisAudesp)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkAtoNormativo = New SUControls.SUCheckBox()
        Me.mskcd = New SUControls.SUMask()
        Me.txtDs = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAtoNormativo
        '
        Me.chkAtoNormativo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtoNormativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtoNormativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtoNormativo.Location = New System.Drawing.Point(92, 109)
        Me.chkAtoNormativo.Name = "chkAtoNormativo"
        Me.chkAtoNormativo.Size = New System.Drawing.Size(211, 27)
        Me.chkAtoNormativo.TabIndex = 3
        Me.chkAtoNormativo.Text = "En&via para prestação de contas"
        Me.chkAtoNormativo.UseVisualStyleBackColor = False
        '
        'mskcd
        '
        Me.mskcd.Caption = "Código:"
        Me.mskcd.ConsiderNullAsZero = False
        Me.mskcd.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcd.HelpButton = True
        Me.mskcd.HelpContextID = 531010
        Me.mskcd.KeyPreview = True
        Me.mskcd.Location = New System.Drawing.Point(48, 56)
        Me.mskcd.Mask = "###"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcd.Size = New System.Drawing.Size(93, 20)
        Me.mskcd.TabIndex = 0
        '
        'txtDs
        '
        Me.txtDs.Caption = "Descrição:"
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.HelpContextID = 531020
        Me.txtDs.KeyPreview = True
        Me.txtDs.Location = New System.Drawing.Point(32, 79)
        Me.txtDs.MaxLength = 50
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(449, 20)
        Me.txtDs.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(501, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmTCSPAtosGeraisAudesp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(501, 142)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkAtoNormativo)
        Me.Controls.Add(Me.mskcd)
        Me.Controls.Add(Me.txtDs)
        Me.HelpContextID = 531000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(259, 348)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPAtosGeraisAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atos Gerais"
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents chkAtoNormativo As SUControls.SUCheckBox
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
