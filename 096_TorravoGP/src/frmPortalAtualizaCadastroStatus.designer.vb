<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPortalAtualizaCadastroStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalAtualizaCadastroStatus))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmPessoa = New SUControls.SUMask()
        Me.lblSituacao = New SUControls.SULabel()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgGrade.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSituacao
        '
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(69, 52)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(210, 21)
        Me.cboSituacao.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSituacao.TabIndex = 0
        '
        'trgGrade
        '
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrade.HelpContextID = 705000
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.pgiEofOrCurrent
        Me.trgGrade.Location = New System.Drawing.Point(12, 93)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.pgMarqueeHighlightRowMoveCurrentCell
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgGrade.Size = New System.Drawing.Size(865, 430)
        Me.trgGrade.TabIndex = 3
        Me.trgGrade.Tag = "0"
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.pgAlignLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.pgColumnText
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.pgDataString
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.pgFontNormal
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.pgAlignLeft
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.pgFontNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.pgVListNone
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 40
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(894, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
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
        'txtnmPessoa
        '
        Me.txtnmPessoa.Caption = "Pesquisa:"
        Me.txtnmPessoa.ConsiderNullAsZero = False
        Me.txtnmPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoa.Location = New System.Drawing.Point(324, 52)
        Me.txtnmPessoa.MaxLength = 50
        Me.txtnmPessoa.Name = "txtnmPessoa"
        Me.txtnmPessoa.Size = New System.Drawing.Size(553, 19)
        Me.txtnmPessoa.TabIndex = 1
        Me.txtnmPessoa.Text = ""
        '
        'lblSituacao
        '
        Me.lblSituacao.AutoSize = False
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(12, 56)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(52, 15)
        Me.lblSituacao.TabIndex = 4
        Me.lblSituacao.Text = "Situação:"
        '
        'frmPortalAtualizaCadastroStatus
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(894, 530)
        Me.HelpContextID = 705000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(197, 228)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPortalAtualizaCadastroStatus"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Atualizar Cadastro"
        Me.Controls.Add(Me.cboSituacao)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnmPessoa)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgGrade.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmPessoa As SUControls.SUMask
    Public WithEvents lblSituacao As SUControls.SULabel
End Class
