<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPEntidade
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
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraCargo = New SUControls.SUFrame
        Me.trgGrade = New SUControls.SUGrid
        Me.Frame1 = New SUControls.SUFrame
        Me.chkTipoPrefeitura = New SUControls.SUCheckBox
        Me.chkTipoCamara = New SUControls.SUCheckBox
        Me.chkTipoPevidencia = New SUControls.SUCheckBox
        Me.chkOutros = New SUControls.SUCheckBox
        Me.mskcd = New SUControls.SUMask
        Me.txtDs = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraCargo.SuspendLayout()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraCargo
        '
        Me.fraCargo.BackColor = System.Drawing.SystemColors.Control
        Me.fraCargo.Controls.Add(Me.trgGrade)
        Me.fraCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCargo.Location = New System.Drawing.Point(10, 143)
        Me.fraCargo.Name = "fraCargo"
        Me.fraCargo.Size = New System.Drawing.Size(581, 158)
        Me.fraCargo.TabIndex = 8
        Me.fraCargo.TabStop = False
        Me.fraCargo.Text = "Cargo responsável pela entidade:"
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HelpContextID = 705000
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.CenterCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.CenterCenter
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 16
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.Previous
        Me.trgGrade.Location = New System.Drawing.Point(6, 19)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.KeepEnd
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(567, 124)
        Me.trgGrade.TabIndex = 9
        Me.trgGrade.Tag = "0"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkTipoPrefeitura)
        Me.Frame1.Controls.Add(Me.chkTipoCamara)
        Me.Frame1.Controls.Add(Me.chkTipoPevidencia)
        Me.Frame1.Controls.Add(Me.chkOutros)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(430, 45)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(158, 97)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Tipo da Entidade"
        '
        'chkTipoPrefeitura
        '
        Me.chkTipoPrefeitura.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoPrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoPrefeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoPrefeitura.Location = New System.Drawing.Point(10, 18)
        Me.chkTipoPrefeitura.Name = "chkTipoPrefeitura"
        Me.chkTipoPrefeitura.Size = New System.Drawing.Size(89, 18)
        Me.chkTipoPrefeitura.TabIndex = 4
        Me.chkTipoPrefeitura.Text = "&Prefeitura"
        Me.chkTipoPrefeitura.UseVisualStyleBackColor = False
        '
        'chkTipoCamara
        '
        Me.chkTipoCamara.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoCamara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoCamara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoCamara.Location = New System.Drawing.Point(10, 36)
        Me.chkTipoCamara.Name = "chkTipoCamara"
        Me.chkTipoCamara.Size = New System.Drawing.Size(89, 18)
        Me.chkTipoCamara.TabIndex = 5
        Me.chkTipoCamara.Text = "&Câmara"
        Me.chkTipoCamara.UseVisualStyleBackColor = False
        '
        'chkTipoPevidencia
        '
        Me.chkTipoPevidencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoPevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoPevidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoPevidencia.Location = New System.Drawing.Point(10, 54)
        Me.chkTipoPevidencia.Name = "chkTipoPevidencia"
        Me.chkTipoPevidencia.Size = New System.Drawing.Size(141, 18)
        Me.chkTipoPevidencia.TabIndex = 6
        Me.chkTipoPevidencia.Text = "Instituto &de Previdência"
        Me.chkTipoPevidencia.UseVisualStyleBackColor = False
        '
        'chkOutros
        '
        Me.chkOutros.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutros.Location = New System.Drawing.Point(10, 72)
        Me.chkOutros.Name = "chkOutros"
        Me.chkOutros.Size = New System.Drawing.Size(141, 18)
        Me.chkOutros.TabIndex = 7
        Me.chkOutros.Text = "&Outros"
        Me.chkOutros.UseVisualStyleBackColor = False
        '
        'mskcd
        '
        Me.mskcd.Alignment = SUControls.SUMaskAlignment.CenterCenter
        Me.mskcd.Caption = "Código:"
        Me.mskcd.ConsiderNullAsZero = False
        Me.mskcd.DataType = SUControls.SUMaskDataType.INT
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcd.HelpButton = True
        Me.mskcd.HelpContextID = 531010
        Me.mskcd.KeyPreview = True
        Me.mskcd.Location = New System.Drawing.Point(33, 59)
        Me.mskcd.Mask = "#####"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.Lines
        Me.mskcd.Size = New System.Drawing.Size(108, 20)
        Me.mskcd.TabIndex = 0
        '
        'txtDs
        '
        Me.txtDs.Caption = "Descrição:"
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.HelpContextID = 531020
        Me.txtDs.KeyPreview = True
        Me.txtDs.Location = New System.Drawing.Point(17, 85)
        Me.txtDs.MaxLength = 65
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(407, 20)
        Me.txtDs.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(597, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmTCSPEntidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.ClientSize = New System.Drawing.Size(597, 313)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraCargo)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskcd)
        Me.Controls.Add(Me.txtDs)
        Me.HelpContextID = 531000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(386, 262)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPEntidade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Entidade"
        Me.fraCargo.ResumeLayout(False)
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraCargo As SUControls.SUFrame
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkTipoPrefeitura As SUControls.SUCheckBox
    Public WithEvents chkTipoCamara As SUControls.SUCheckBox
    Public WithEvents chkTipoPevidencia As SUControls.SUCheckBox
    Public WithEvents chkOutros As SUControls.SUCheckBox
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
