Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExcluirEventosProducaoRestrita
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcluirEventosProducaoRestrita))
        Me.frameStatus = New SUControls.SUFrame()
        Me.lblStatus = New SUControls.SULabel()
        Me.timerConsulta = New SUControls.SUTimer(Me.components)
        Me.cmdRemoverEventosProducaoRestrita = New SUControls.SUCommandButton()
        Me.lblTempoProximaAtualizacao = New SUControls.SULabel()
        Me.lblExplicacao = New SUControls.SULabel()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.frameStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameStatus
        '
        Me.frameStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frameStatus.BackColor = System.Drawing.SystemColors.Control
        Me.frameStatus.Controls.Add(Me.lblStatus)
        Me.frameStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameStatus.Location = New System.Drawing.Point(12, 7)
        Me.frameStatus.Name = "frameStatus"
        Me.frameStatus.Size = New System.Drawing.Size(575, 69)
        Me.frameStatus.TabIndex = 2
        Me.frameStatus.TabStop = False
        Me.frameStatus.Text = "Status do Evento de Exclusão:"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(8, 16)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(561, 46)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Aguardando próxima consulta..."
        '
        'timerConsulta
        '
        Me.timerConsulta.Interval = 1000
        Me.timerConsulta.Name6 = "timerConsulta"
        Me.timerConsulta.ParentForm = Me
        '
        'cmdRemoverEventosProducaoRestrita
        '
        Me.cmdRemoverEventosProducaoRestrita.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoverEventosProducaoRestrita.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoverEventosProducaoRestrita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoverEventosProducaoRestrita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoverEventosProducaoRestrita.Location = New System.Drawing.Point(172, 176)
        Me.cmdRemoverEventosProducaoRestrita.Name = "cmdRemoverEventosProducaoRestrita"
        Me.cmdRemoverEventosProducaoRestrita.Size = New System.Drawing.Size(238, 24)
        Me.cmdRemoverEventosProducaoRestrita.TabIndex = 0
        Me.cmdRemoverEventosProducaoRestrita.Text = "Remover Eventos da Producao Restrita"
        Me.cmdRemoverEventosProducaoRestrita.UseVisualStyleBackColor = False
        '
        'lblTempoProximaAtualizacao
        '
        Me.lblTempoProximaAtualizacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTempoProximaAtualizacao.AutoSize = True
        Me.lblTempoProximaAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTempoProximaAtualizacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTempoProximaAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempoProximaAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTempoProximaAtualizacao.Location = New System.Drawing.Point(577, 80)
        Me.lblTempoProximaAtualizacao.Name = "lblTempoProximaAtualizacao"
        Me.lblTempoProximaAtualizacao.Size = New System.Drawing.Size(10, 13)
        Me.lblTempoProximaAtualizacao.TabIndex = 4
        Me.lblTempoProximaAtualizacao.Text = "."
        Me.lblTempoProximaAtualizacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExplicacao
        '
        Me.lblExplicacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblExplicacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblExplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExplicacao.Location = New System.Drawing.Point(9, 112)
        Me.lblExplicacao.Name = "lblExplicacao"
        Me.lblExplicacao.Size = New System.Drawing.Size(575, 63)
        Me.lblExplicacao.TabIndex = 1
        Me.lblExplicacao.Text = resources.GetString("lblExplicacao.Text")
        '
        'SuLabel1
        '
        Me.SuLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SuLabel1.ForeColor = System.Drawing.Color.Silver
        Me.SuLabel1.Location = New System.Drawing.Point(12, 89)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(577, 23)
        Me.SuLabel1.TabIndex = 5
        Me.SuLabel1.Text = "________________________________________________________________________________________________"
        '
        'frmExcluirEventosProducaoRestrita
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(594, 213)
        Me.Controls.Add(Me.frameStatus)
        Me.Controls.Add(Me.cmdRemoverEventosProducaoRestrita)
        Me.Controls.Add(Me.lblTempoProximaAtualizacao)
        Me.Controls.Add(Me.lblExplicacao)
        Me.Controls.Add(Me.SuLabel1)
        Me.HelpContextID = 834000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(271, 378)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExcluirEventosProducaoRestrita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Excluir Eventos da Produção Restrita"
        Me.frameStatus.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents frameStatus As SUControls.SUFrame
    Public WithEvents lblStatus As SUControls.SULabel
    Public WithEvents timerConsulta As SUControls.SUTimer
    Public WithEvents cmdRemoverEventosProducaoRestrita As SUControls.SUCommandButton
    Public WithEvents lblTempoProximaAtualizacao As SUControls.SULabel
    Public WithEvents lblExplicacao As SUControls.SULabel
    Friend WithEvents SuLabel1 As SUControls.SULabel
End Class
