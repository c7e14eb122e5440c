<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIOPEParametro
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
    Friend WithEvents fraVerbasFundeb As SUControls.SUFrame
    Friend WithEvents trgCargo As SUControls.SUGrid
    Friend WithEvents chkIN_UTILIZA_CP As SUControls.SUCheckBox
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents txtNMArquivo As SUControls.SUMask
    Friend WithEvents cmd As SUControls.SUCommonDialog

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraVerbasFundeb = New SUControls.SUFrame()
        Me.trgCargo = New SUControls.SUGrid()
        Me.chkIN_UTILIZA_CP = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.fraVerbasFundeb.SuspendLayout()
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraVerbasFundeb
        '
        Me.fraVerbasFundeb.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerbasFundeb.Controls.Add(Me.trgCargo)
        Me.fraVerbasFundeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerbasFundeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerbasFundeb.Location = New System.Drawing.Point(19, 102)
        Me.fraVerbasFundeb.Name = "fraVerbasFundeb"
        Me.fraVerbasFundeb.Size = New System.Drawing.Size(584, 344)
        Me.fraVerbasFundeb.TabIndex = 3
        Me.fraVerbasFundeb.TabStop = False
        Me.fraVerbasFundeb.Text = "Verbas para o FUNDEB (Sem Integração Contábil)"
        Me.fraVerbasFundeb.Visible = False
        '
        'trgCargo
        '
        Me.trgCargo.AutoRedraw = True
        Me.trgCargo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargo.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suVertical
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgCargo.Layouts.Add(SuGridLayout1)
        Me.trgCargo.Location = New System.Drawing.Point(56, 24)
        Me.trgCargo.MarqueeStyle = SUControls.SUGridMarqueeStyle.suFloatingCells
        Me.trgCargo.Name = "trgCargo"
        Me.trgCargo.Size = New System.Drawing.Size(476, 304)
        Me.trgCargo.TabIndex = 4
        Me.trgCargo.UserLayout = False
        '
        'chkIN_UTILIZA_CP
        '
        Me.chkIN_UTILIZA_CP.BackColor = System.Drawing.SystemColors.Control
        Me.chkIN_UTILIZA_CP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIN_UTILIZA_CP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIN_UTILIZA_CP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIN_UTILIZA_CP.Location = New System.Drawing.Point(22, 43)
        Me.chkIN_UTILIZA_CP.Name = "chkIN_UTILIZA_CP"
        Me.chkIN_UTILIZA_CP.Size = New System.Drawing.Size(152, 19)
        Me.chkIN_UTILIZA_CP.TabIndex = 2
        Me.chkIN_UTILIZA_CP.Text = "Utiliza Integração Contábil:"
        Me.chkIN_UTILIZA_CP.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(623, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Caption = "Localização do CPJalbenia.ini:"
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(24, 67)
        Me.txtNMArquivo.MaxLength = 50
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(581, 20)
        Me.txtNMArquivo.TabIndex = 1
        Me.txtNMArquivo.Visible = False
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'frmSIOPEParametro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(623, 455)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraVerbasFundeb)
        Me.Controls.Add(Me.chkIN_UTILIZA_CP)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.HelpContextID = 940000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(329, 242)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSIOPEParametro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização SIOPE"
        Me.fraVerbasFundeb.ResumeLayout(False)
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
