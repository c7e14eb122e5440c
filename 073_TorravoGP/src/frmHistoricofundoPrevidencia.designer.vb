Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Extensions


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricofundoPrevidencia
    Inherits Torravo.GP.frmBase

    'Descarte as substituições de formulário para limpar a lista de componentes.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistoricofundoPrevidencia))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.optDataRef = New SUControls.SUOptionButton()
        Me.optDataAdm = New SUControls.SUOptionButton()
        Me.mskcdFundoPrevidencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.label1_001 = New SUControls.SULabel()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.optDataRef.BackColor = System.Drawing.SystemColors.Control
        Me.optDataRef.Checked = True
        Me.optDataRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDataRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDataRef.HelpContextID = 112271
        Me.optDataRef.Location = New System.Drawing.Point(176, 71)
        Me.optDataRef.Name = "optDataRef"
        Me.optDataRef.Size = New System.Drawing.Size(93, 18)
        Me.optDataRef.TabIndex = 1
        Me.optDataRef.TabStop = True
        Me.optDataRef.Text = "Data Ref."
        Me.optDataRef.UseVisualStyleBackColor = False
        Me.optDataAdm.BackColor = System.Drawing.SystemColors.Control
        Me.optDataAdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDataAdm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDataAdm.HelpContextID = 112272
        Me.optDataAdm.Location = New System.Drawing.Point(280, 71)
        Me.optDataAdm.Name = "optDataAdm"
        Me.optDataAdm.Size = New System.Drawing.Size(127, 18)
        Me.optDataAdm.TabIndex = 2
        Me.optDataAdm.Text = "Data Admissão"
        Me.optDataAdm.UseVisualStyleBackColor = False
        Me.mskcdFundoPrevidencia.Caption = "Fundo de Previdência:"
        Me.mskcdFundoPrevidencia.ConsiderNullAsZero = False
        Me.mskcdFundoPrevidencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFundoPrevidencia.DescriptionLength = 28
        Me.mskcdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundoPrevidencia.HelpButton = True
        Me.mskcdFundoPrevidencia.HelpContextID = 112263
        Me.mskcdFundoPrevidencia.KeyPreview = True
        Me.mskcdFundoPrevidencia.Location = New System.Drawing.Point(51, 42)
        Me.mskcdFundoPrevidencia.Mask = "###0"
        Me.mskcdFundoPrevidencia.Name = "mskcdFundoPrevidencia"
        Me.mskcdFundoPrevidencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdFundoPrevidencia.Size = New System.Drawing.Size(485, 20)
        Me.mskcdFundoPrevidencia.TabIndex = 0
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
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
        Me.sbbButtonBar.TabIndex = 3
        Me.label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_001.Location = New System.Drawing.Point(38, 72)
        Me.label1_001.Name = "label1_001"
        Me.label1_001.Size = New System.Drawing.Size(127, 15)
        Me.label1_001.TabIndex = 4
        Me.label1_001.Text = "Data de Início no Fundo:"
        Me.label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(567, 99)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.optDataRef)
        Me.Controls.Add(Me.optDataAdm)
        Me.Controls.Add(Me.mskcdFundoPrevidencia)
        Me.Controls.Add(Me.label1_001)
        Me.HelpContextID = 455000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(27, 83)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricofundoPrevidencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosER"
        Me.Text = "Gera Fundo de Previdência"
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents optDataRef As SUControls.SUOptionButton
    Public WithEvents optDataAdm As SUControls.SUOptionButton
    Public WithEvents mskcdFundoPrevidencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents label1_001 As SUControls.SULabel
End Class
