<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosComprovanteWEB
    Inherits Torravo.GP.frmBase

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

    Public WithEvents SSTabComprovante As SUControls.SUTab
    Public WithEvents SSTabComprovante_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgParamCCIntranet As SUControls.SUGrid
    Public WithEvents SSTabComprovante_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgExclusao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosComprovanteWEB))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTabComprovante = New SUControls.SUTab()
        Me.SSTabComprovante_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgParamCCIntranet = New SUControls.SUGrid()
        Me.SSTabComprovante_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgExclusao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTabComprovante, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabComprovante.SuspendLayout()
        Me.SSTabComprovante_TabPage0.SuspendLayout()
        CType(Me.trgParamCCIntranet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgParamCCIntranet.SuspendLayout()
        Me.SSTabComprovante_TabPage1.SuspendLayout()
        CType(Me.trgExclusao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgExclusao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSTabComprovante
        '
        Me.SSTabComprovante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabComprovante.Location = New System.Drawing.Point(2, 47)
        Me.SSTabComprovante.Multiline = True
        Me.SSTabComprovante.Name = "SSTabComprovante"
        Me.SSTabComprovante.ShowToolTips = True
        Me.SSTabComprovante.Size = New System.Drawing.Size(438, 175)
        Me.SSTabComprovante.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabComprovante.Tab = CType(1, Short)
        Me.SSTabComprovante.TabIndex = 1
        Me.SSTabComprovante.TabStop = False
        Me.SSTabComprovante.ItemSize = New System.Drawing.Size(62, 22)
        '
        'SSTabComprovante_TabPage0
        '
        Me.SSTabComprovante_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabComprovante_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabComprovante_TabPage0.Name = "SSTabComprovante_TabPage0"
        Me.SSTabComprovante_TabPage0.Text = "Liberar Comprovante na WEB"
        '
        'trgParamCCIntranet
        '
        Me.trgParamCCIntranet.Editable = True
        Me.trgParamCCIntranet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParamCCIntranet.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgParamCCIntranet.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgParamCCIntranet.Layouts.Add(SUGridLayout1)
        Me.trgParamCCIntranet.LineInsertType = SUControls.SUGridLineInsertType.giBefore
        Me.trgParamCCIntranet.Location = New System.Drawing.Point(5, 5)
        Me.trgParamCCIntranet.MarqueeStyle = SUControls.SUGridMarqueeStyle.giBold
        Me.trgParamCCIntranet.Name = "trgParamCCIntranet"
        Me.trgParamCCIntranet.Size = New System.Drawing.Size(425, 142)
        Me.trgParamCCIntranet.TabIndex = 2
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.giCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.giCaption
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.giGrid_Char
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn1.Header = "Ano Base"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.giCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 30
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.giVList_Values
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 30
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.giCenter
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.giCaption
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.giGrid_Char
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn2.Header = "Acesso (S/N)"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.giCenter
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 4
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.giVList_Values_and_Return
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 20
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = "SIM"
        SUGridVListItem2.Data = "N"
        SUGridVListItem2.Text = "NÃO"
        '
        'SSTabComprovante_TabPage1
        '
        Me.SSTabComprovante_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabComprovante_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabComprovante_TabPage1.Name = "SSTabComprovante_TabPage1"
        Me.SSTabComprovante_TabPage1.Text = "Excluir Ano Base"
        '
        'trgExclusao
        '
        Me.trgExclusao.Editable = True
        Me.trgExclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgExclusao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgExclusao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgExclusao.Layouts.Add(SUGridLayout2)
        Me.trgExclusao.LineInsertType = SUControls.SUGridLineInsertType.giBefore
        Me.trgExclusao.Location = New System.Drawing.Point(5, 5)
        Me.trgExclusao.MarqueeStyle = SUControls.SUGridMarqueeStyle.giBold
        Me.trgExclusao.Name = "trgExclusao"
        Me.trgExclusao.Size = New System.Drawing.Size(425, 142)
        Me.trgExclusao.TabIndex = 3
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridColumn4.VList.Add(SUGridVListItem3)
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.giCenter
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.giCaption
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.giGrid_Char
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn3.Header = "Ano Base"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.giCenter
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 30
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.giVList_Values
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 30
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.giCenter
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.giCaption
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.giGrid_Char
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn4.Header = "Excluir (S/N)"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.giCenter
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.giNormal
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 4
        SUGridColumn4.Mask = ""
        SUGridColumn4.Required = False
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.giVList_Values_and_Return
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 20
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "SIM"
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "NÃO"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(442, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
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
        'frmParametrosComprovanteWEB
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(442, 225)
        Me.HelpContextID = 362000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(186, 144)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametrosComprovanteWEB"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização do Comprovante Web"
        Me.Controls.Add(Me.SSTabComprovante)
        Me.SSTabComprovante.Controls.Add(Me.SSTabComprovante_TabPage0)
        Me.SSTabComprovante_TabPage0.Controls.Add(Me.trgParamCCIntranet)
        Me.SSTabComprovante.Controls.Add(Me.SSTabComprovante_TabPage1)
        Me.SSTabComprovante_TabPage1.Controls.Add(Me.trgExclusao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.SSTabComprovante, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabComprovante.ResumeLayout(False)
        Me.SSTabComprovante_TabPage0.ResumeLayout(False)
        CType(Me.trgParamCCIntranet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgParamCCIntranet.ResumeLayout(False)
        Me.SSTabComprovante_TabPage1.ResumeLayout(False)
        CType(Me.trgExclusao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgExclusao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
