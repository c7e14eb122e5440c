<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioAvisoNGDInsuficiente
    Inherits Torravo.GP.frmBase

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioAvisoNGDInsuficiente))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkReemitir = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDataEmissao = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskDataEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkReemitir
        '
        Me.chkReemitir.BackColor = System.Drawing.SystemColors.Control
        Me.chkReemitir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReemitir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReemitir.Location = New System.Drawing.Point(104, 72)
        Me.chkReemitir.Name = "chkReemitir"
        Me.chkReemitir.Size = New System.Drawing.Size(131, 25)
        Me.chkReemitir.TabIndex = 2
        Me.chkReemitir.Text = "Imprimir já &Emitidos"
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(323, 39)
        Me.sbbButtonBar.TabIndex = 0
        sbbButtonBar_B01.AccessKey = "I"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Imprime"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "S"
        sbbButtonBar_B02.CausesValidation = True
        sbbButtonBar_B02.Default = False
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Seleciona"
        sbbButtonBar_B02.Visible = True
        sbbButtonBar_B03.AccessKey = "L"
        sbbButtonBar_B03.CausesValidation = False
        sbbButtonBar_B03.Default = True
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Limpa"
        sbbButtonBar_B03.Visible = True
        '
        'mskDataEmissao
        '
        Me.mskDataEmissao.AutomaticDateEntry = True
        Me.mskDataEmissao.Caption = "Data de Emissão Aviso:"
        Me.mskDataEmissao.ConsiderNullAsZero = False
        Me.mskDataEmissao.DataType = SUControls.SUMaskDataType.muData
        Me.mskDataEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataEmissao.Location = New System.Drawing.Point(10, 45)
        Me.mskDataEmissao.Locked6 = True
        Me.mskDataEmissao.Mask = "DD/MM/YYYY"
        Me.mskDataEmissao.Name = "mskDataEmissao"
        Me.mskDataEmissao.Scrollbars = SUControls.SUMaskScrollbars.muNetNone
        Me.mskDataEmissao.Size = New System.Drawing.Size(200, 19)
        Me.mskDataEmissao.TabIndex = 1
        Me.mskDataEmissao.Text = ""
        '
        'frmRelatorioAvisoNGDInsuficiente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(323, 108)
        Me.HelpContextID = 433000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(118, 155)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelatorioAvisoNGDInsuficiente"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Aviso NGD Insuficiente"
        Me.Controls.Add(Me.chkReemitir)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDataEmissao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskDataEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkReemitir As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDataEmissao As SUControls.SUMask
End Class
