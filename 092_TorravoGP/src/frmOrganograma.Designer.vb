<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrganograma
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrganograma))
        Dim SuGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtPrincipalDe = New SUControls.SUMask()
        Me.chkVincularTodosLocais = New SUControls.SUCheckBox()
        Me.mskcdNivelFilial = New SUControls.SUMask()
        Me.chkPrincipal = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgNivel = New SUControls.SUGrid()
        Me.txtMascara = New SUControls.SUMask()
        Me.cmdProximoOrganograma = New SUControls.SUFocusButton()
        Me.cmdOrganogramaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroOrganograma = New SUControls.SUFocusButton()
        Me.cmdUltimoOrganograma = New SUControls.SUFocusButton()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.txtDsOrganograma = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdIndicadorFuncional = New SUControls.SUMask()
        Me.mskDtPrincipalAte = New SUControls.SUMask()
        CType(Me.mskDtPrincipalDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNivelFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgNivel.SuspendLayout()
        CType(Me.txtMascara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPrincipalAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtPrincipalDe
        '
        Me.mskDtPrincipalDe.Caption = "Organograma principal Desde:"
        Me.mskDtPrincipalDe.ConsiderNullAsZero = False
        Me.mskDtPrincipalDe.DataType = SUControls.SUMaskDataType.sucmMES_ANO
        Me.mskDtPrincipalDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPrincipalDe.Location = New System.Drawing.Point(200, 128)
        Me.mskDtPrincipalDe.Mask = "MM/YYYY"
        Me.mskDtPrincipalDe.Name = "mskDtPrincipalDe"
        Me.mskDtPrincipalDe.Size = New System.Drawing.Size(213, 19)
        Me.mskDtPrincipalDe.TabIndex = 14
        Me.mskDtPrincipalDe.Text = ""
        Me.mskDtPrincipalDe.Version = SUControls.SUMaskButton.sumbData
        '
        'chkVincularTodosLocais
        '
        Me.chkVincularTodosLocais.BackColor = System.Drawing.SystemColors.Control
        Me.chkVincularTodosLocais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVincularTodosLocais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVincularTodosLocais.Location = New System.Drawing.Point(110, 152)
        Me.chkVincularTodosLocais.Name = "chkVincularTodosLocais"
        Me.chkVincularTodosLocais.Size = New System.Drawing.Size(154, 25)
        Me.chkVincularTodosLocais.TabIndex = 5
        Me.chkVincularTodosLocais.Text = "&Vincular todos os locais"
        '
        'mskcdNivelFilial
        '
        Me.mskcdNivelFilial.Alignment = SUControls.SUMaskAlignment.sualRIGHT
        Me.mskcdNivelFilial.Caption = "Nível da Filial:"
        Me.mskcdNivelFilial.ConsiderNullAsZero = False
        Me.mskcdNivelFilial.DataType = SUControls.SUMaskDataType.sucmNUMERICO
        Me.mskcdNivelFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivelFilial.Location = New System.Drawing.Point(36, 180)
        Me.mskcdNivelFilial.Mask = "#0"
        Me.mskcdNivelFilial.Name = "mskcdNivelFilial"
        Me.mskcdNivelFilial.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdNivelFilial.Size = New System.Drawing.Size(108, 19)
        Me.mskcdNivelFilial.TabIndex = 4
        Me.mskcdNivelFilial.Text = ""
        '
        'chkPrincipal
        '
        Me.chkPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrincipal.Location = New System.Drawing.Point(110, 127)
        Me.chkPrincipal.Name = "chkPrincipal"
        Me.chkPrincipal.Size = New System.Drawing.Size(82, 25)
        Me.chkPrincipal.TabIndex = 3
        Me.chkPrincipal.Text = "&Principal"
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 244)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(436, 187)
        Me.Frame3D1.TabIndex = 7
        Me.Frame3D1.Text = "Descrição do Nível"
        '
        'trgNivel
        '
        Me.trgNivel.Editable = True
        Me.trgNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgNivel.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgNivel.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgNivel.Layouts.Add(SuGridLayout5)
        Me.trgNivel.LineInsertType = SUControls.SUGridLineInsertType.sulinInsertsWithoutReorder
        Me.trgNivel.Location = New System.Drawing.Point(11, 20)
        Me.trgNivel.MarqueeStyle = SUControls.SUGridMarqueeStyle.sumsSolidCellBorder
        Me.trgNivel.Name = "trgNivel"
        Me.trgNivel.RemoveEmptyRowOnExit = True
        Me.trgNivel.Size = New System.Drawing.Size(415, 160)
        Me.trgNivel.TabIndex = 7
        SuGridLayout5.Columns.Add(SuGridColumn1)
        SuGridLayout5.Columns.Add(SuGridColumn2)
        SuGridLayout5.Columns.Add(SuGridColumn3)
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.sulnCenter
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.sucyLabel
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sudtString
        SuGridColumn1.Editable = False
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.sufsRegular
        SuGridColumn1.Header = "Nível"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sulnCenter
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.sufsRegular
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = False
        SuGridColumn1.LeaveIfZero = False
        SuGridColumn1.Length = 2
        SuGridColumn1.Mask = ""
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = SUControls.SUGridVListType.vltNone
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 6
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.sulnCenter
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.sucyLabel
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.sudtString
        SuGridColumn2.Editable = False
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.sufsRegular
        SuGridColumn2.Header = "Máscara"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sulnCenter
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.sufsRegular
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 15
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = False
        SuGridColumn2.VListType = SUControls.SUGridVListType.vltNone
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 15
        '
        'SuGridColumn3
        '
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.sulnLeft
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.sucyLabel
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.sudtString
        SuGridColumn3.Editable = True
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle.sufsRegular
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sulnLeft
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.sufsRegular
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = False
        SuGridColumn3.LeaveIfZero = False
        SuGridColumn3.Length = 30
        SuGridColumn3.Mask = ""
        SuGridColumn3.Required = True
        SuGridColumn3.VListType = SUControls.SUGridVListType.vltNone
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 36
        '
        'txtMascara
        '
        Me.txtMascara.Caption = "Máscara:"
        Me.txtMascara.ConsiderNullAsZero = False
        Me.txtMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMascara.Location = New System.Drawing.Point(58, 104)
        Me.txtMascara.MaxLength = 50
        Me.txtMascara.Name = "txtMascara"
        Me.txtMascara.Size = New System.Drawing.Size(393, 19)
        Me.txtMascara.TabIndex = 2
        Me.txtMascara.Text = ""
        '
        'cmdProximoOrganograma
        '
        Me.cmdProximoOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoOrganograma.Location = New System.Drawing.Point(207, 50)
        Me.cmdProximoOrganograma.Name = "cmdProximoOrganograma"
        Me.cmdProximoOrganograma.Picture = CType(resources.GetObject("cmdProximoOrganograma.Picture"), System.Drawing.Image)
        Me.cmdProximoOrganograma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoOrganograma.TabIndex = 9
        Me.cmdProximoOrganograma.TabStop = False
        '
        'cmdOrganogramaAnterior
        '
        Me.cmdOrganogramaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrganogramaAnterior.Location = New System.Drawing.Point(190, 50)
        Me.cmdOrganogramaAnterior.Name = "cmdOrganogramaAnterior"
        Me.cmdOrganogramaAnterior.Picture = CType(resources.GetObject("cmdOrganogramaAnterior.Picture"), System.Drawing.Image)
        Me.cmdOrganogramaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdOrganogramaAnterior.TabIndex = 10
        Me.cmdOrganogramaAnterior.TabStop = False
        '
        'cmdPrimeiroOrganograma
        '
        Me.cmdPrimeiroOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroOrganograma.Location = New System.Drawing.Point(173, 50)
        Me.cmdPrimeiroOrganograma.Name = "cmdPrimeiroOrganograma"
        Me.cmdPrimeiroOrganograma.Picture = CType(resources.GetObject("cmdPrimeiroOrganograma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroOrganograma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroOrganograma.TabIndex = 12
        Me.cmdPrimeiroOrganograma.TabStop = False
        '
        'cmdUltimoOrganograma
        '
        Me.cmdUltimoOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoOrganograma.Location = New System.Drawing.Point(224, 50)
        Me.cmdUltimoOrganograma.Name = "cmdUltimoOrganograma"
        Me.cmdUltimoOrganograma.Picture = CType(resources.GetObject("cmdUltimoOrganograma.Picture"), System.Drawing.Image)
        Me.cmdUltimoOrganograma.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoOrganograma.TabIndex = 11
        Me.cmdUltimoOrganograma.TabStop = False
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.sualRIGHT
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.sucmNUMERICO
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(34, 51)
        Me.mskcdOrganograma.Mask = "###0"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdOrganograma.Size = New System.Drawing.Size(139, 19)
        Me.mskcdOrganograma.TabIndex = 0
        Me.mskcdOrganograma.Text = ""
        '
        'txtDsOrganograma
        '
        Me.txtDsOrganograma.Caption = "Descrição:"
        Me.txtDsOrganograma.ConsiderNullAsZero = False
        Me.txtDsOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsOrganograma.Location = New System.Drawing.Point(50, 77)
        Me.txtDsOrganograma.MaxLength = 30
        Me.txtDsOrganograma.Name = "txtDsOrganograma"
        Me.txtDsOrganograma.Size = New System.Drawing.Size(401, 19)
        Me.txtDsOrganograma.TabIndex = 1
        Me.txtDsOrganograma.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(452, 39)
        Me.sbbButtonBar.TabIndex = 13
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = True
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton3.Visible = True
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = True
        SuButtonBarButton4.Name = "sbbButtonBar_B04"
        SuButtonBarButton4.SeparatorAfter = False
        SuButtonBarButton4.Tag = ""
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton4.Visible = True
        '
        'mskcdIndicadorFuncional
        '
        Me.mskcdIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.sualRIGHT
        Me.mskcdIndicadorFuncional.Caption = "Indicador Funcional:"
        Me.mskcdIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskcdIndicadorFuncional.DataType = SUControls.SUMaskDataType.sucmNUMERICO
        Me.mskcdIndicadorFuncional.DescriptionLength = 25
        Me.mskcdIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicadorFuncional.HelpButton = True
        Me.mskcdIndicadorFuncional.Location = New System.Drawing.Point(8, 208)
        Me.mskcdIndicadorFuncional.Mask = "###0"
        Me.mskcdIndicadorFuncional.Name = "mskcdIndicadorFuncional"
        Me.mskcdIndicadorFuncional.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdIndicadorFuncional.Size = New System.Drawing.Size(441, 19)
        Me.mskcdIndicadorFuncional.TabIndex = 6
        Me.mskcdIndicadorFuncional.Text = ""
        '
        'mskDtPrincipalAte
        '
        Me.mskDtPrincipalAte.Caption = "Até:"
        Me.mskDtPrincipalAte.ConsiderNullAsZero = False
        Me.mskDtPrincipalAte.DataType = SUControls.SUMaskDataType.sucmMES_ANO
        Me.mskDtPrincipalAte.Enabled = False
        Me.mskDtPrincipalAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPrincipalAte.Location = New System.Drawing.Point(324, 148)
        Me.mskDtPrincipalAte.Mask = "MM/YYYY"
        Me.mskDtPrincipalAte.Name = "mskDtPrincipalAte"
        Me.mskDtPrincipalAte.Size = New System.Drawing.Size(89, 19)
        Me.mskDtPrincipalAte.TabIndex = 15
        Me.mskDtPrincipalAte.Text = ""
        Me.mskDtPrincipalAte.Version = SUControls.SUMaskButton.sumbData
        '
        'frmOrganograma
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(452, 439)
        Me.HelpContextID = 99088
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(404, 336)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmOrganograma"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Organograma"
        Me.Controls.Add(Me.mskDtPrincipalDe)
        Me.Controls.Add(Me.chkVincularTodosLocais)
        Me.Controls.Add(Me.mskcdNivelFilial)
        Me.Controls.Add(Me.chkPrincipal)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.trgNivel)
        Me.Controls.Add(Me.txtMascara)
        Me.Controls.Add(Me.cmdProximoOrganograma)
        Me.Controls.Add(Me.cmdOrganogramaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroOrganograma)
        Me.Controls.Add(Me.cmdUltimoOrganograma)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.txtDsOrganograma)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdIndicadorFuncional)
        Me.Controls.Add(Me.mskDtPrincipalAte)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtPrincipalDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNivelFilial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgNivel.ResumeLayout(False)
        CType(Me.txtMascara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPrincipalAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskDtPrincipalDe As SUControls.SUMask
    Public WithEvents chkVincularTodosLocais As SUControls.SUCheckBox
    Public WithEvents mskcdNivelFilial As SUControls.SUMask
    Public WithEvents chkPrincipal As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgNivel As SUControls.SUGrid
    Public WithEvents txtMascara As SUControls.SUMask
    Public WithEvents cmdProximoOrganograma As SUControls.SUFocusButton
    Public WithEvents cmdOrganogramaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroOrganograma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoOrganograma As SUControls.SUFocusButton
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents txtDsOrganograma As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdIndicadorFuncional As SUControls.SUMask
    Public WithEvents mskDtPrincipalAte As SUControls.SUMask
End Class
