<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBac0031H
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Initializes the components on the form
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Performs once at dispose time
    ''' </summary>
    ''' <remarks>Form overrides dispose to clean up the component list.</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                CType(components, System.IDisposable).Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBac0031H))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtCompetenciaDe = New SUControls.SUMask()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(436, 80)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 2
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(CType(8454143, Integer))
        Me.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.vbRaised
        Me.pnlAviso.Caption = "Aguarde... Atualizando"
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(4, 80)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(432, 21)
        Me.pnlAviso.TabIndex = 0
        Me.pnlAviso.Visible = False
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(502, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = ""
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Executa"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = ""
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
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
        'mskdtCompetenciaDe
        '
        Me.mskdtCompetenciaDe.Caption = "Data Referência De:"
        Me.mskdtCompetenciaDe.ConsiderNullAsZero = False
        Me.mskdtCompetenciaDe.DataType = SUControls.SUMaskDataType.sumskDDMMYY
        Me.mskdtCompetenciaDe.Enabled = False
        Me.mskdtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaDe.Location = New System.Drawing.Point(20, 46)
        Me.mskdtCompetenciaDe.Mask = "MM/YYYY"
        Me.mskdtCompetenciaDe.Name = "mskdtCompetenciaDe"
        Me.mskdtCompetenciaDe.Scrollbars = SUControls.SUMaskScrollbars.sumskHorizontalandVertical
        Me.mskdtCompetenciaDe.Size = New System.Drawing.Size(171, 19)
        Me.mskdtCompetenciaDe.TabIndex = 3
        Me.mskdtCompetenciaDe.Text = ""
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.Caption = "Até:"
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.sumskDDMMYY
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(198, 46)
        Me.mskdtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.sumskHorizontalandVertical
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(87, 19)
        Me.mskdtCompetenciaAte.TabIndex = 4
        Me.mskdtCompetenciaAte.Text = ""
        '
        'frmBac0031H
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(502, 122)
        Me.DrawStyle = VBLibrary.VBRUN.DrawStyleConstants.vbInvisible
        Me.HelpContextID = 947000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(400, 319)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBac0031H"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Gera Verba 1450 (Dedução IRRF Moléstia Grave (DIRF))"
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdtCompetenciaDe)
        Me.Controls.Add(Me.mskdtCompetenciaAte)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtCompetenciaDe As SUControls.SUMask
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask


End Class
