<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPortalInicializaSenha
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo O procedimento a seguir é necessário para o Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique por meio do editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim UltraGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalInicializaSenha))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboFiltroSituacao = New SUControls.SUComboBox()
        Me.cboAlterarSituacao = New SUControls.SUComboBox()
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblSituacao = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboFiltroSituacao
        '
        Me.cboFiltroSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiltroSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFiltroSituacao.Location = New System.Drawing.Point(94, 57)
        Me.cboFiltroSituacao.Name = "cboFiltroSituacao"
        Me.cboFiltroSituacao.Size = New System.Drawing.Size(210, 21)
        Me.cboFiltroSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFiltroSituacao.TabIndex = 3
        '
        'cboAlterarSituacao
        '
        Me.cboAlterarSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlterarSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAlterarSituacao.Location = New System.Drawing.Point(436, 57)
        Me.cboAlterarSituacao.Name = "cboAlterarSituacao"
        Me.cboAlterarSituacao.Size = New System.Drawing.Size(206, 21)
        Me.cboAlterarSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboAlterarSituacao.TabIndex = 2
        '
        'trgGrade
        '
        Me.trgGrade.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HelpContextID = 705000
        Me.trgGrade.KeyPreview = True
        UltraGridColumn1.Alignment = SUControls.SUGridAlignment.RightJustify
        UltraGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        UltraGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        UltraGridColumn1.VListStyle = 0
        UltraGridColumn1.Width = 40
        UltraGridColumn1.ZeroIsValid = False
        UltraGridLayout1.Columns.Add(UltraGridColumn1)
        Me.trgGrade.Layouts.Add(UltraGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.AddLineAtTopSetChildVariable
        Me.trgGrade.Location = New System.Drawing.Point(9, 92)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(633, 430)
        Me.trgGrade.TabIndex = 1
        Me.trgGrade.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton5.AccessKey = "I"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(650, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(6, 60)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(87, 15)
        Me.lblSituacao.TabIndex = 5
        Me.lblSituacao.Text = "Filtrar a situação:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(318, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Alterar a situação para:"
        '
        'frmPortalInicializaSenha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(650, 533)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboFiltroSituacao)
        Me.Controls.Add(Me.cboAlterarSituacao)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 909000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 192)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPortalInicializaSenha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Inicializar Senha"
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboFiltroSituacao As SUControls.SUComboBox
    Public WithEvents cboAlterarSituacao As SUControls.SUComboBox
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
