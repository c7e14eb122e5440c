Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaEstruturada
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

    Public WithEvents timPesquisa As SUControls.SUTimer
    Public WithEvents frmBusca As SUControls.SUFrame
    Public WithEvents optCodigo As SUControls.SUOptionButton
    Public WithEvents optDescricao As SUControls.SUOptionButton
    Public WithEvents mskDescricao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trvRegistros As SUControls.SUTreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.timPesquisa = New SUControls.SUTimer(Me.components)
        Me.frmBusca = New SUControls.SUFrame()
        Me.optCodigo = New SUControls.SUOptionButton()
        Me.optDescricao = New SUControls.SUOptionButton()
        Me.mskDescricao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trvRegistros = New SUControls.SUTreeView()
        Me.frmBusca.SuspendLayout()
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'timPesquisa
        '
        Me.timPesquisa.Enabled = False
        Me.timPesquisa.Interval = 500
        Me.timPesquisa.Name6 = "timPesquisa"
        Me.timPesquisa.ParentForm = Me
        '
        'frmBusca
        '
        Me.frmBusca.BackColor = System.Drawing.SystemColors.Control
        Me.frmBusca.Controls.Add(Me.optCodigo)
        Me.frmBusca.Controls.Add(Me.optDescricao)
        Me.frmBusca.Controls.Add(Me.mskDescricao)
        Me.frmBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmBusca.Location = New System.Drawing.Point(4, 45)
        Me.frmBusca.Name = "frmBusca"
        Me.frmBusca.Size = New System.Drawing.Size(609, 70)
        Me.frmBusca.TabIndex = 0
        Me.frmBusca.TabStop = False
        Me.frmBusca.Text = "Busca"
        '
        'optCodigo
        '
        Me.optCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.optCodigo.Checked = True
        Me.optCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCodigo.Location = New System.Drawing.Point(16, 16)
        Me.optCodigo.Name = "optCodigo"
        Me.optCodigo.Size = New System.Drawing.Size(131, 18)
        Me.optCodigo.TabIndex = 0
        Me.optCodigo.TabStop = True
        Me.optCodigo.Text = "Cód&igo"
        Me.optCodigo.UseVisualStyleBackColor = False
        '
        'optDescricao
        '
        Me.optDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.optDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDescricao.Location = New System.Drawing.Point(152, 16)
        Me.optDescricao.Name = "optDescricao"
        Me.optDescricao.Size = New System.Drawing.Size(91, 18)
        Me.optDescricao.TabIndex = 1
        Me.optDescricao.TabStop = True
        Me.optDescricao.Text = "&Descrição"
        Me.optDescricao.UseVisualStyleBackColor = False
        '
        'mskDescricao
        '
        Me.mskDescricao.ConsiderNullAsZero = False
        Me.mskDescricao.ConsiderNumberAsString = True
        Me.mskDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricao.HelpContextID = 1
        Me.mskDescricao.KeyPreview = True
        Me.mskDescricao.Location = New System.Drawing.Point(12, 40)
        Me.mskDescricao.MaxLength = 60
        Me.mskDescricao.Name = "mskDescricao"
        Me.mskDescricao.Scrollbars = 4
        Me.mskDescricao.Size = New System.Drawing.Size(232, 20)
        Me.mskDescricao.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Consulta"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.PositioningBar = False
        Me.sbbButtonBar.Size = New System.Drawing.Size(620, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'trvRegistros
        '
        Me.trvRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvRegistros.HideSelection = False
        Me.trvRegistros.Indent = 20
        Me.trvRegistros.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
        Me.trvRegistros.Location = New System.Drawing.Point(3, 121)
        Me.trvRegistros.Name = "trvRegistros"
        Me.trvRegistros.Size = New System.Drawing.Size(613, 317)
        Me.trvRegistros.TabIndex = 3
        '
        'frmConsultaEstruturada
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(620, 441)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmBusca)
        Me.Controls.Add(Me.trvRegistros)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(176, 193)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConsultaEstruturada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.frmBusca.ResumeLayout(False)
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
