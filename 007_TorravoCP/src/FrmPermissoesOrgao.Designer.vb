<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPermissoesOrgao
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPermissoesOrgao))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.mskcdUsuario = New SUControls.SUMask()
        Me.lstMenu = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lstTagMenu = New SUControls.SUListBox()
        Me.grdPermissoes = New SUControls.SUGrid()
        Me.txtNmUsuario = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.grdPermissoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grdPermissoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdUsuario
        '
        Me.mskcdUsuario.ConsiderNullAsZero = False
        Me.mskcdUsuario.ConsiderNumberAsString = True
        Me.mskcdUsuario.DataType = SUControls.SUMaskDataType.Text
        Me.mskcdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUsuario.HelpButton = True
        Me.mskcdUsuario.Location = New System.Drawing.Point(52, 48)
        Me.mskcdUsuario.Mask = "###"
        Me.mskcdUsuario.MaxLength = 3
        Me.mskcdUsuario.Name = "mskcdUsuario"
        Me.mskcdUsuario.Required = True
        Me.mskcdUsuario.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUsuario.Size = New System.Drawing.Size(49, 21)
        Me.mskcdUsuario.TabIndex = 0
        Me.mskcdUsuario.Text = ""
        '
        'lstMenu
        '
        Me.lstMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMenu.Location = New System.Drawing.Point(328, 51)
        Me.lstMenu.Name = "lstMenu"
        Me.lstMenu.Size = New System.Drawing.Size(53, 17)
        Me.lstMenu.TabIndex = 1
        Me.lstMenu.Visible = False
        '
        'sbbButtonBar
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(469, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "G"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Name = "sbbButtonBar_B01"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Grava"
        SUButtonBarButton3.Visible = True
        '
        'SUButtonBarButton4
        '
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B02"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'lstTagMenu
        '
        Me.lstTagMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTagMenu.Location = New System.Drawing.Point(384, 51)
        Me.lstTagMenu.Name = "lstTagMenu"
        Me.lstTagMenu.Size = New System.Drawing.Size(71, 17)
        Me.lstTagMenu.TabIndex = 3
        Me.lstTagMenu.Visible = False
        '
        'grdPermissoes
        '
        Me.grdPermissoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPermissoes.Layouts.Add(SUGridLayout2)
        Me.grdPermissoes.LineInsertType = SUControls.SUGridLineInsertType.Always
        Me.grdPermissoes.Location = New System.Drawing.Point(8, 76)
        Me.grdPermissoes.MarqueeStyle = SUControls.SUGridMarqueeStyle.Dotted
        Me.grdPermissoes.Name = "grdPermissoes"
        Me.grdPermissoes.RemoveEmptyRowOnExit = True
        Me.grdPermissoes.Size = New System.Drawing.Size(453, 178)
        Me.grdPermissoes.TabIndex = 2
        '
        'SUGridLayout2
        '
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.NumberFormat = SUControls.SUGridNumberFormat.[Default]
        '
        'SUGridColumn3
        '
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn3.Header = "Órgão e Unidade"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 5
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 60
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn4.Header = "Tem Acesso"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 5
        SUGridColumn4.Mask = ""
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 5
        '
        'txtNmUsuario
        '
        Me.txtNmUsuario.AutoSize = False
        Me.txtNmUsuario.BackColor = System.Drawing.Color.White
        Me.txtNmUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNmUsuario.Location = New System.Drawing.Point(108, 52)
        Me.txtNmUsuario.Name = "txtNmUsuario"
        Me.txtNmUsuario.Size = New System.Drawing.Size(153, 17)
        Me.txtNmUsuario.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Usuário:"
        '
        'frmPermissoesOrgao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(469, 261)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(20, 132)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPermissoesOrgao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Permissão de Acesso a Órgão e Unidade"
        Me.Controls.Add(Me.mskcdUsuario)
        Me.Controls.Add(Me.lstMenu)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstTagMenu)
        Me.Controls.Add(Me.grdPermissoes)
        Me.Controls.Add(Me.txtNmUsuario)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.grdPermissoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grdPermissoes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskcdUsuario As SUControls.SUMask
    Public WithEvents lstMenu As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lstTagMenu As SUControls.SUListBox
    Public WithEvents grdPermissoes As SUControls.SUGrid
    Public WithEvents txtNmUsuario As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel

End Class
