<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExecucaoOrcamentaria
    Inherits SUControls.SUForm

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
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExecucaoOrcamentaria))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.mskDtMesInicial = New SUControls.SUMask()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.lblDsPeriodo = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2.SuspendLayout()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3D2.Controls.Add(Me.mskDtMesFinal)
        Me.Frame3D2.Controls.Add(Me.mskDtMesInicial)
        Me.Frame3D2.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D2.Controls.Add(Me.lblDsPeriodo)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(12, 43)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(381, 81)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Período"
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(97, 48)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 3
        Me.SpndtMesFinal.TabStop = False
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.Caption = "Mês Final:"
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.String
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(20, 48)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtMesFinal.Size = New System.Drawing.Size(77, 20)
        Me.mskDtMesFinal.TabIndex = 1
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.Caption = "Mês Inicial:"
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.String
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(12, 20)
        Me.mskDtMesInicial.Mask = "##"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtMesInicial.Size = New System.Drawing.Size(85, 20)
        Me.mskDtMesInicial.TabIndex = 0
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(96, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 4
        Me.SpndtMesInicial.TabStop = False
        '
        'lblDsPeriodo
        '
        Me.lblDsPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsPeriodo.Location = New System.Drawing.Point(116, 48)
        Me.lblDsPeriodo.Name = "lblDsPeriodo"
        Me.lblDsPeriodo.Size = New System.Drawing.Size(257, 13)
        Me.lblDsPeriodo.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "G"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Gerahtml"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(567, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmExecucaoOrcamentaria
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(567, 135)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(269, 168)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExecucaoOrcamentaria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Resumo da Execução Orçamentária por Função"
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents lblDsPeriodo As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
