<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIXSituacaoFuncional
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.grdSituacaoFuncional = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.SSFrame1 = New VBLibrary.VB6SSFrame()
        Me.cmbSituacaoFuncional = New SUControls.SUComboBox()
        Me.SSFrame2 = New VBLibrary.VB6SSFrame()
        Me.cmbOpcao = New SUControls.SUComboBox()
        CType(Me.grdSituacaoFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSFrame1.SuspendLayout()
        Me.SSFrame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdSituacaoFuncional
        '
        Me.grdSituacaoFuncional.AutoRedraw = True
        Me.grdSituacaoFuncional.Editable = True
        Me.grdSituacaoFuncional.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSituacaoFuncional.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.RightJustified
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Opção"
        SUGridColumn5.HelpButton = True
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 10
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.LeftJustified
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.LeftJustified
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridLayout3.Columns.Add(SUGridColumn6)
        Me.grdSituacaoFuncional.Layouts.Add(SUGridLayout3)
        Me.grdSituacaoFuncional.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.grdSituacaoFuncional.Location = New System.Drawing.Point(16, 176)
        Me.grdSituacaoFuncional.Name = "grdSituacaoFuncional"
        Me.grdSituacaoFuncional.RemoveEmptyRowOnExit = True
        Me.grdSituacaoFuncional.Size = New System.Drawing.Size(417, 286)
        Me.grdSituacaoFuncional.TabIndex = 2
        Me.grdSituacaoFuncional.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(449, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'SSFrame1
        '
        Me.SSFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SSFrame1.Controls.Add(Me.cmbSituacaoFuncional)
        Me.SSFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSFrame1.Location = New System.Drawing.Point(16, 48)
        Me.SSFrame1.Name = "SSFrame1"
        Me.SSFrame1.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3DPictureBackgroundRaised
        Me.SSFrame1.Size = New System.Drawing.Size(417, 49)
        Me.SSFrame1.TabIndex = 0
        Me.SSFrame1.TabStop = False
        Me.SSFrame1.Text = "Situação Funcional TCE-RJ"
        '
        'cmbSituacaoFuncional
        '
        Me.cmbSituacaoFuncional.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSituacaoFuncional.Location = New System.Drawing.Point(16, 16)
        Me.cmbSituacaoFuncional.Name = "cmbSituacaoFuncional"
        Me.cmbSituacaoFuncional.Size = New System.Drawing.Size(385, 21)
        Me.cmbSituacaoFuncional.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbSituacaoFuncional.TabIndex = 0
        '
        'SSFrame2
        '
        Me.SSFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.SSFrame2.Controls.Add(Me.cmbOpcao)
        Me.SSFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSFrame2.Location = New System.Drawing.Point(16, 112)
        Me.SSFrame2.Name = "SSFrame2"
        Me.SSFrame2.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3DPictureBackgroundRaised
        Me.SSFrame2.Size = New System.Drawing.Size(417, 49)
        Me.SSFrame2.TabIndex = 1
        Me.SSFrame2.TabStop = False
        Me.SSFrame2.Text = "Opção"
        '
        'cmbOpcao
        '
        Me.cmbOpcao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOpcao.Location = New System.Drawing.Point(16, 16)
        Me.cmbOpcao.Name = "cmbOpcao"
        Me.cmbOpcao.Size = New System.Drawing.Size(385, 21)
        Me.cmbOpcao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbOpcao.TabIndex = 1
        '
        'frmLANVILIXSituacaoFuncional
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(449, 470)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.grdSituacaoFuncional)
        Me.Controls.Add(Me.SSFrame1)
        Me.Controls.Add(Me.SSFrame2)
        Me.HelpContextID = 818000
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIXSituacaoFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Situação Funcional"
        CType(Me.grdSituacaoFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSFrame1.ResumeLayout(False)
        Me.SSFrame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents grdSituacaoFuncional As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents SSFrame1 As VBLibrary.VB6SSFrame
    Public WithEvents cmbSituacaoFuncional As SUControls.SUComboBox
    Public WithEvents SSFrame2 As VBLibrary.VB6SSFrame
    Public WithEvents cmbOpcao As SUControls.SUComboBox
End Class
