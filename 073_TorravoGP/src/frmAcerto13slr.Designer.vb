<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcerto13slr
    Inherits Torravo.GP.frmBase

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAcerto13slr))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkAtualiza = New SUControls.SUCheckBox
        Me.mskCdVerba = New SUControls.SUMask
        Me.trgVinculo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblPeriodo = New SUControls.SULabel
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVinculo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(62, 303)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(141, 23)
        Me.chkAtualiza.TabIndex = 2
        Me.chkAtualiza.Text = "Grava &Ficha Financeira"
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.asLeftJustify
        Me.mskCdVerba.Caption = "Verba de 13º Salário a Converter:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.dtString
        Me.mskCdVerba.DescriptionLength = 30
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.Location = New System.Drawing.Point(10, 59)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.msNone
        Me.mskCdVerba.Size = New System.Drawing.Size(561, 19)
        Me.mskCdVerba.TabIndex = 0
        Me.mskCdVerba.Text = ""
        '
        'trgVinculo
        '
        Me.trgVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVinculo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgVinculo.Layouts.Add(SUGridLayout1)
        Me.trgVinculo.LineInsertType = SUControls.SUGridLineInsertType.eiAfter
        Me.trgVinculo.Location = New System.Drawing.Point(62, 119)
        Me.trgVinculo.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgVinculo.Name = "trgVinculo"
        Me.trgVinculo.RemoveEmptyRowOnExit = True
        Me.trgVinculo.Size = New System.Drawing.Size(519, 178)
        Me.trgVinculo.TabIndex = 1
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        '
        'SUGridColumn1
        '
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.agLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.ctString
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.dtString
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn1.Header = "Vínculo da Empresa"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.agLeft
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.eLetterLetter
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 39
        '
        'SUGridVListItem1
        '
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        '
        'SUGridVListItem2
        '
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        '
        'SUGridVListItem3
        '
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.agLeft
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.ctString
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn2.Header = "Verba de Destino"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.agLeft
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 4
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.eLetterLetter
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 39
        '
        'SUGridVListItem4
        '
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(638, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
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
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = False
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(11, 89)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(351, 18)
        Me.lblPeriodo.TabIndex = 4
        '
        'frmAcerto13slr
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(638, 351)
        Me.HelpContextID = 454000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(271, 428)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAcerto13slr"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuRelatoriosER"
        Me.Text = "Atualização da Verba de 13º Salário "
        Me.Controls.Add(Me.chkAtualiza)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.trgVinculo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblPeriodo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVinculo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents trgVinculo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblPeriodo As SUControls.SULabel
#End Region

End Class
