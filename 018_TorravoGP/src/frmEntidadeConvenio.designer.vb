<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntidadeConvenio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntidadeConvenio))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtExpira = New SUControls.SUMask()
        Me.txtSenhaConfirma = New SUControls.SUMask()
        Me.chkBloqueado = New SUControls.SUCheckBox()
        Me.txtSenha = New SUControls.SUMask()
        Me.txtLogin = New SUControls.SUMask()
        Me.tgrVerba = New SUControls.SUGrid()
        Me.cmdEntidadeAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimaEntidade = New SUControls.SUFocusButton()
        Me.cmdPrimeiraEntidade = New SUControls.SUFocusButton()
        Me.cmdProximaEntidade = New SUControls.SUFocusButton()
        Me.mskCdEntidade = New SUControls.SUMask()
        Me.txtNmEntidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskDtExpira, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSenhaConfirma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSenha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrVerba.SuspendLayout()
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskDtExpira
        '
        Me.mskDtExpira.Caption = "Senha Expira em:"
        Me.mskDtExpira.ConsiderNullAsZero = False
        Me.mskDtExpira.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtExpira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExpira.HelpContextID = 143011
        Me.mskDtExpira.Location = New System.Drawing.Point(24, 139)
        Me.mskDtExpira.Mask = "DD/MM/YYYY"
        Me.mskDtExpira.MaxLength = 10
        Me.mskDtExpira.Name = "mskDtExpira"
        Me.mskDtExpira.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskDtExpira.Size = New System.Drawing.Size(175, 19)
        Me.mskDtExpira.TabIndex = 5
        Me.mskDtExpira.Text = ""
        '
        'txtSenhaConfirma
        '
        Me.txtSenhaConfirma.Caption = "Confirme Senha:"
        Me.txtSenhaConfirma.ConsiderNullAsZero = False
        Me.txtSenhaConfirma.Enabled = False
        Me.txtSenhaConfirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaConfirma.HelpContextID = 139536
        Me.txtSenhaConfirma.Location = New System.Drawing.Point(28, 115)
        Me.txtSenhaConfirma.MaxLength = 12
        Me.txtSenhaConfirma.Name = "txtSenhaConfirma"
        Me.txtSenhaConfirma.PasswordChar = "*"
        Me.txtSenhaConfirma.Size = New System.Drawing.Size(241, 19)
        Me.txtSenhaConfirma.TabIndex = 4
        Me.txtSenhaConfirma.Text = ""
        '
        'chkBloqueado
        '
        Me.chkBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkBloqueado.Enabled = False
        Me.chkBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBloqueado.Location = New System.Drawing.Point(296, 67)
        Me.chkBloqueado.Name = "chkBloqueado"
        Me.chkBloqueado.Size = New System.Drawing.Size(107, 18)
        Me.chkBloqueado.TabIndex = 2
        Me.chkBloqueado.Text = "Bloqueado"
        '
        'txtSenha
        '
        Me.txtSenha.Caption = "Senha:"
        Me.txtSenha.ConsiderNullAsZero = False
        Me.txtSenha.Enabled = False
        Me.txtSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenha.HelpContextID = 139536
        Me.txtSenha.Location = New System.Drawing.Point(72, 91)
        Me.txtSenha.MaxLength = 12
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.PasswordChar = "*"
        Me.txtSenha.Size = New System.Drawing.Size(197, 19)
        Me.txtSenha.TabIndex = 3
        Me.txtSenha.Text = ""
        '
        'txtLogin
        '
        Me.txtLogin.Caption = "Login:"
        Me.txtLogin.ConsiderNullAsZero = False
        Me.txtLogin.Enabled = False
        Me.txtLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogin.HelpContextID = 139536
        Me.txtLogin.Location = New System.Drawing.Point(76, 67)
        Me.txtLogin.MaxLength = 10
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(165, 19)
        Me.txtLogin.TabIndex = 1
        Me.txtLogin.Text = ""
        '
        'tgrVerba
        '
        Me.tgrVerba.Editable = True
        Me.tgrVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrVerba.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrVerba.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrVerba.HelpContextID = 344020
        Me.tgrVerba.Layouts.Add(SUGridLayout1)
        Me.tgrVerba.LineInsertType = SUControls.SUGridLineInsertType.SUGridNoLine
        Me.tgrVerba.Location = New System.Drawing.Point(4, 163)
        Me.tgrVerba.MarqueeStyle = SUControls.SUGridMarqueeStyle.SUGridHeavyBorder
        Me.tgrVerba.Name = "tgrVerba"
        Me.tgrVerba.Size = New System.Drawing.Size(481, 160)
        Me.tgrVerba.TabIndex = 6
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem6)
        SUGridColumn2.VList.Add(SUGridVListItem7)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.SUGridAlignRight
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.SUGridValueList
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.SUGridNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.SUGridRegular
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.SUGridAlignCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.SUGridRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.SUGridComboList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 12
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem6.Data = "S"
        SUGridVListItem6.Text = "S"
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.SUGridAlignLeft
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.SUGridValueList
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.SUGridString
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.SUGridRegular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.SUGridAlignCenter
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.SUGridRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.SUGridComboList
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 46
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "A"
        '
        'cmdEntidadeAnterior
        '
        Me.cmdEntidadeAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEntidadeAnterior.HelpContextID = 139533
        Me.cmdEntidadeAnterior.Location = New System.Drawing.Point(134, 41)
        Me.cmdEntidadeAnterior.Name = "cmdEntidadeAnterior"
        Me.cmdEntidadeAnterior.Picture = CType(resources.GetObject("cmdEntidadeAnterior.Picture"), System.Drawing.Image)
        Me.cmdEntidadeAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEntidadeAnterior.TabIndex = 8
        Me.cmdEntidadeAnterior.TabStop = False
        '
        'cmdUltimaEntidade
        '
        Me.cmdUltimaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaEntidade.HelpContextID = 139535
        Me.cmdUltimaEntidade.Location = New System.Drawing.Point(166, 41)
        Me.cmdUltimaEntidade.Name = "cmdUltimaEntidade"
        Me.cmdUltimaEntidade.Picture = CType(resources.GetObject("cmdUltimaEntidade.Picture"), System.Drawing.Image)
        Me.cmdUltimaEntidade.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaEntidade.TabIndex = 9
        Me.cmdUltimaEntidade.TabStop = False
        '
        'cmdPrimeiraEntidade
        '
        Me.cmdPrimeiraEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraEntidade.HelpContextID = 139532
        Me.cmdPrimeiraEntidade.Location = New System.Drawing.Point(118, 41)
        Me.cmdPrimeiraEntidade.Name = "cmdPrimeiraEntidade"
        Me.cmdPrimeiraEntidade.Picture = CType(resources.GetObject("cmdPrimeiraEntidade.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraEntidade.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraEntidade.TabIndex = 10
        Me.cmdPrimeiraEntidade.TabStop = False
        '
        'cmdProximaEntidade
        '
        Me.cmdProximaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaEntidade.HelpContextID = 139534
        Me.cmdProximaEntidade.Location = New System.Drawing.Point(150, 41)
        Me.cmdProximaEntidade.Name = "cmdProximaEntidade"
        Me.cmdProximaEntidade.Picture = CType(resources.GetObject("cmdProximaEntidade.Picture"), System.Drawing.Image)
        Me.cmdProximaEntidade.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaEntidade.TabIndex = 11
        Me.cmdProximaEntidade.TabStop = False
        '
        'mskCdEntidade
        '
        Me.mskCdEntidade.Caption = "Código:"
        Me.mskCdEntidade.ConsiderNullAsZero = False
        Me.mskCdEntidade.DataType = SUControls.SUMaskDataType.Caracter
        Me.mskCdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEntidade.HelpButton = True
        Me.mskCdEntidade.HelpContextID = 139530
        Me.mskCdEntidade.Location = New System.Drawing.Point(20, 41)
        Me.mskCdEntidade.Mask = "####"
        Me.mskCdEntidade.MaxLength = 4
        Me.mskCdEntidade.Name = "mskCdEntidade"
        Me.mskCdEntidade.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskCdEntidade.Size = New System.Drawing.Size(102, 19)
        Me.mskCdEntidade.TabIndex = 0
        Me.mskCdEntidade.Text = ""
        '
        'txtNmEntidade
        '
        Me.txtNmEntidade.ConsiderNullAsZero = False
        Me.txtNmEntidade.Enabled = False
        Me.txtNmEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmEntidade.HelpContextID = 139536
        Me.txtNmEntidade.Location = New System.Drawing.Point(186, 41)
        Me.txtNmEntidade.MaxLength = 45
        Me.txtNmEntidade.Name = "txtNmEntidade"
        Me.txtNmEntidade.Size = New System.Drawing.Size(299, 19)
        Me.txtNmEntidade.TabIndex = 7
        Me.txtNmEntidade.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(487, 39)
        Me.sbbButtonBar.TabIndex = 13
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = Global.VBLibrary.VB6BackStyleConstants.VB6BS_Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 12
        '
        'frmEntidadeConvenio
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(487, 339)
        Me.HelpContextID = 139500
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(72, 83)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEntidadeConvenio"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Entidade Externa - Margem Consignável"
        Me.Controls.Add(Me.mskDtExpira)
        Me.Controls.Add(Me.txtSenhaConfirma)
        Me.Controls.Add(Me.chkBloqueado)
        Me.Controls.Add(Me.txtSenha)
        Me.Controls.Add(Me.txtLogin)
        Me.Controls.Add(Me.tgrVerba)
        Me.Controls.Add(Me.cmdEntidadeAnterior)
        Me.Controls.Add(Me.cmdUltimaEntidade)
        Me.Controls.Add(Me.cmdPrimeiraEntidade)
        Me.Controls.Add(Me.cmdProximaEntidade)
        Me.Controls.Add(Me.mskCdEntidade)
        Me.Controls.Add(Me.txtNmEntidade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtExpira, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSenhaConfirma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSenha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLogin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrVerba.ResumeLayout(False)
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskDtExpira As SUControls.SUMask
    Public WithEvents txtSenhaConfirma As SUControls.SUMask
    Public WithEvents chkBloqueado As SUControls.SUCheckBox
    Public WithEvents txtSenha As SUControls.SUMask
    Public WithEvents txtLogin As SUControls.SUMask
    Public WithEvents tgrVerba As SUControls.SUGrid
    Public WithEvents cmdEntidadeAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimaEntidade As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraEntidade As SUControls.SUFocusButton
    Public WithEvents cmdProximaEntidade As SUControls.SUFocusButton
    Public WithEvents mskCdEntidade As SUControls.SUMask
    Public WithEvents txtNmEntidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
End Class
