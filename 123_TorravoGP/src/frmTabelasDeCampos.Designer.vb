<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTabelasDeCampos
    Inherits Global.Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTabelasDeCampos))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraTabelaCampos = New SUControls.SUFrame()
        Me.tgrCampoDeBoletim = New SUControls.SUGrid()
        Me.msknrCampoBoletim = New SUControls.SUMask()
        Me.mskcdTipoCadastro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsCampo = New SUControls.SULabel()
        Me.lbldsCadastro = New SUControls.SULabel()
        Me.fraTabelaCampos.SuspendLayout()
        CType(Me.tgrCampoDeBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrCampoDeBoletim.SuspendLayout()
        CType(Me.msknrCampoBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraTabelaCampos
        '
        Me.fraTabelaCampos.BackColor = System.Drawing.SystemColors.Control
        Me.fraTabelaCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTabelaCampos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTabelaCampos.Location = New System.Drawing.Point(10, 103)
        Me.fraTabelaCampos.Name = "fraTabelaCampos"
        Me.fraTabelaCampos.Size = New System.Drawing.Size(409, 140)
        Me.fraTabelaCampos.TabIndex = 2
        Me.fraTabelaCampos.Text = "Tabela"
        '
        'tgrCampoDeBoletim
        '
        Me.tgrCampoDeBoletim.Editable = True
        Me.tgrCampoDeBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCampoDeBoletim.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrCampoDeBoletim.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrCampoDeBoletim.Layouts.Add(SUGridLayout1)
        Me.tgrCampoDeBoletim.LineInsertType = SUControls.SUGridLineInsertType.InsertAtEnd
        Me.tgrCampoDeBoletim.Location = New System.Drawing.Point(8, 17)
        Me.tgrCampoDeBoletim.MarqueeStyle = SUControls.SUGridMarqueeStyle.TextSelection
        Me.tgrCampoDeBoletim.Name = "tgrCampoDeBoletim"
        Me.tgrCampoDeBoletim.Size = New System.Drawing.Size(395, 106)
        Me.tgrCampoDeBoletim.TabIndex = 3
        Me.tgrCampoDeBoletim.Tag = "0"
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightAlign
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.TypeString
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.Header = "Conteúdo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightAlign
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 10
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 12
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftAlign
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.TypeString
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 20
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 38
        '
        'msknrCampoBoletim
        '
        Me.msknrCampoBoletim.Alignment = SUControls.SUMaskAlignment.RightAlign
        Me.msknrCampoBoletim.Caption = "Número do Campo:"
        Me.msknrCampoBoletim.ConsiderNullAsZero = False
        Me.msknrCampoBoletim.DataType = SUControls.SUMaskDataType.TypeNumeric
        Me.msknrCampoBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCampoBoletim.HelpButton = True
        Me.msknrCampoBoletim.Location = New System.Drawing.Point(16, 75)
        Me.msknrCampoBoletim.Mask = "####"
        Me.msknrCampoBoletim.Name = "msknrCampoBoletim"
        Me.msknrCampoBoletim.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrCampoBoletim.Size = New System.Drawing.Size(156, 19)
        Me.msknrCampoBoletim.TabIndex = 1
        Me.msknrCampoBoletim.Text = ""
        '
        'mskcdTipoCadastro
        '
        Me.mskcdTipoCadastro.Alignment = SUControls.SUMaskAlignment.RightAlign
        Me.mskcdTipoCadastro.Caption = "Código da Tabela:"
        Me.mskcdTipoCadastro.ConsiderNullAsZero = False
        Me.mskcdTipoCadastro.DataType = SUControls.SUMaskDataType.TypeNumeric
        Me.mskcdTipoCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCadastro.HelpButton = True
        Me.mskcdTipoCadastro.Location = New System.Drawing.Point(20, 46)
        Me.mskcdTipoCadastro.Mask = "####"
        Me.mskcdTipoCadastro.Name = "mskcdTipoCadastro"
        Me.mskcdTipoCadastro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoCadastro.Size = New System.Drawing.Size(152, 19)
        Me.mskcdTipoCadastro.TabIndex = 0
        Me.mskcdTipoCadastro.Text = ""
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(422, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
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
        'lbldsCampo
        '
        Me.lbldsCampo.AutoSize = False
        Me.lbldsCampo.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lbldsCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampo.Location = New System.Drawing.Point(175, 79)
        Me.lbldsCampo.Name = "lbldsCampo"
        Me.lbldsCampo.Size = New System.Drawing.Size(393, 13)
        Me.lbldsCampo.TabIndex = 5
        '
        'lbldsCadastro
        '
        Me.lbldsCadastro.AutoSize = False
        Me.lbldsCadastro.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lbldsCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCadastro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCadastro.Location = New System.Drawing.Point(177, 48)
        Me.lbldsCadastro.Name = "lbldsCadastro"
        Me.lbldsCadastro.Size = New System.Drawing.Size(377, 13)
        Me.lbldsCadastro.TabIndex = 6
        '
        'frmTabelasDeCampos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(422, 251)
        Me.HelpContextID = 488000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(269, 371)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTabelasDeCampos"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Validação"
        Me.Controls.Add(Me.fraTabelaCampos)
        Me.fraTabelaCampos.Controls.Add(Me.tgrCampoDeBoletim)
        Me.Controls.Add(Me.msknrCampoBoletim)
        Me.Controls.Add(Me.mskcdTipoCadastro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lbldsCampo)
        Me.Controls.Add(Me.lbldsCadastro)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraTabelaCampos.ResumeLayout(False)
        CType(Me.tgrCampoDeBoletim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrCampoDeBoletim.ResumeLayout(False)
        CType(Me.msknrCampoBoletim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents fraTabelaCampos As SUControls.SUFrame
    Public WithEvents tgrCampoDeBoletim As SUControls.SUGrid
    Public WithEvents msknrCampoBoletim As SUControls.SUMask
    Public WithEvents mskcdTipoCadastro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsCampo As SUControls.SULabel
    Public WithEvents lbldsCadastro As SUControls.SULabel
End Class
