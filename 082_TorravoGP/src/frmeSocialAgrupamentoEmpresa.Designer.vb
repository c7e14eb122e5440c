<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialAgrupamentoEmpresa
    Inherits frmBase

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

    Public WithEvents mskEmpresaAgrupadora As SUControls.SUMask

    Public WithEvents trgGrade As SUControls.SUGrid

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskEmpresaAgrupadora = New SUControls.SUMask()
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskEmpresaAgrupadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskEmpresaAgrupadora
        '
        Me.mskEmpresaAgrupadora.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskEmpresaAgrupadora.Caption = "Empresa Agrupadora:"
        Me.mskEmpresaAgrupadora.ConsiderNullAsZero = False
        Me.mskEmpresaAgrupadora.DataType = SUControls.SUMaskDataType.Integer
        Me.mskEmpresaAgrupadora.DescriptionLength = 45
        Me.mskEmpresaAgrupadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmpresaAgrupadora.HelpButton = True
        Me.mskEmpresaAgrupadora.KeyPreview = True
        Me.mskEmpresaAgrupadora.Location = New System.Drawing.Point(17, 45)
        Me.mskEmpresaAgrupadora.Mask = "####"
        Me.mskEmpresaAgrupadora.Name = "mskEmpresaAgrupadora"
        Me.mskEmpresaAgrupadora.Size = New System.Drawing.Size(671, 20)
        Me.mskEmpresaAgrupadora.TabIndex = 0
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HelpContextID = 705000
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Empresa Agrupada"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn1.Width = 16
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.General
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.General
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn2.Width = 40
        SUGridColumn2.ZeroIsValid = False
        Layout1.Columns.Add(SUGridColumn1)
        Layout1.Columns.Add(SUGridColumn2)
        Me.trgGrade.Layouts.Add(Layout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.GridLine
        Me.trgGrade.Location = New System.Drawing.Point(10, 72)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCellBar
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(679, 214)
        Me.trgGrade.TabIndex = 2
        Me.trgGrade.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(699, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmeSocialAgrupamentoEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(699, 297)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskEmpresaAgrupadora)
        Me.Controls.Add(Me.trgGrade)
        Me.HelpContextID = 832000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(259, 223)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmeSocialAgrupamentoEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Agrupamento de Empresa"
        CType(Me.mskEmpresaAgrupadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
