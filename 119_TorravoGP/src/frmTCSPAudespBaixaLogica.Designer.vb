<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPAudespBaixaLogica
    Inherits frmBase

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCSPAudespBaixaLogica))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picParametrizacao = New SUControls.SUPictureBox()
        Me.trgGrade = New SUControls.SUGrid()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.cmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picParametrizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picParametrizacao
        '
        CType(Me.picParametrizacao, Global.VBLibrary.VB6PictureBox).AutoSize = True
        CType(Me.picParametrizacao, Global.VBLibrary.VB6PictureBox).BackColor = System.Drawing.SystemColors.Control
        Me.picParametrizacao.BackgroundImage = CType(resources.GetObject("picParametrizacao.BackgroundImage"), System.Drawing.Image)
        CType(Me.picParametrizacao, Global.VBLibrary.VB6PictureBox).BorderStyle = CType(VBLibrary.VB6BorderStyleConstants.None, VBLibrary.VB6BorderStyleConstants)
        CType(Me.picParametrizacao, Global.VBLibrary.VB6PictureBox).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.picParametrizacao, Global.VBLibrary.VB6PictureBox).ForeColor = System.Drawing.SystemColors.Control
        Me.picParametrizacao.Location = New System.Drawing.Point(456, 96)
        Me.picParametrizacao.Name = "picParametrizacao"
        Me.picParametrizacao.Size = New System.Drawing.Size(19, 14)
        Me.picParametrizacao.TabIndex = 4
        Me.picParametrizacao.TabStop = False
        Me.picParametrizacao.Visible = False
        '
        'trgGrade
        '
        CType(Me.trgGrade, Global.VBLibrary.VB6UserControl).AutoRedraw = True
        CType(Me.trgGrade, Global.VBLibrary.VB6UserControl).FillStyle = VBLibrary.VBRUN.FillStyleConstants.Transparent
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.trgGrade, Global.VBLibrary.VB6UserControl).KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollAuto
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgGrade.Layouts.Add(SuGridLayout1)
        Me.trgGrade.Location = New System.Drawing.Point(7, 81)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.suMarqueeHighlightRowNoOutline
        CType(Me.trgGrade, Global.VBLibrary.VB6UserControl).Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(525, 232)
        Me.trgGrade.TabIndex = 2
        Me.trgGrade.UserLayout = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Alignment = SUControls.SUMaskAlignment.suAlignLeft
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        CType(Me.mskdtCompetencia, Global.VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(26, 48)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        CType(Me.mskdtCompetencia, Global.VBLibrary.VB6UserControl).Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskdtCompetencia.Size = New System.Drawing.Size(147, 20)
        Me.mskdtCompetencia.TabIndex = 0
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.suText
        '
        'cmdBotaoConsultaEspecifica
        '
        CType(Me.cmdBotaoConsultaEspecifica, Global.VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(176, 48)
        CType(Me.cmdBotaoConsultaEspecifica, Global.VBLibrary.VB6CommandButton).Name = "cmdBotaoConsultaEspecifica"
        Me.cmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        CType(Me.cmdBotaoConsultaEspecifica, Global.VBLibrary.VB6CommandButton).Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
        Me.cmdBotaoConsultaEspecifica.TabIndex = 3
        Me.cmdBotaoConsultaEspecifica.TabStop = False
        Me.cmdBotaoConsultaEspecifica.Text = "?"
        Me.cmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        CType(Me.sbbButtonBar, Global.VBLibrary.VB6UserControl).Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        CType(Me.sbbButtonBar, Global.VBLibrary.VB6UserControl).BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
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
        CType(Me.sbbButtonBar, Global.VBLibrary.VB6UserControl).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.sbbButtonBar, Global.VBLibrary.VB6UserControl).KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        CType(Me.sbbButtonBar, Global.VBLibrary.VB6UserControl).Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(540, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmTCSPAudespBaixaLogica
        '
        CType(Me, Global.VBLibrary.VB6Form).BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(540, 318)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picParametrizacao)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.cmdBotaoConsultaEspecifica)
        Me.HelpContextID = 915000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(404, 143)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPAudespBaixaLogica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me, Global.VBLibrary.VB6Form).Text = "Controle de Envio para AUDESP"
        CType(Me.picParametrizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Public WithEvents picParametrizacao As SUControls.SUPictureBox
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents cmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
