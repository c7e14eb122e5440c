<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrganogramaQuebra
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrganogramaQuebra))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdNivelQuebra = New SUControls.SUMask()
        Me.mskcdOrganogramaQuebra = New SUControls.SUMask()
        Me.lstQuebra = New SUControls.SUListBox()
        Me.lstNiveisQuebra = New SUControls.SUListBox()
        Me.cboSort = New SUControls.SUComboBox()
        Me.TxtMascara = New SUControls.SUMask()
        Me.cmdProximoOrganograma = New SUControls.SUFocusButton()
        Me.cmdOrganogramaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroOrganograma = New SUControls.SUFocusButton()
        Me.cmdUltimoOrganograma = New SUControls.SUFocusButton()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsOrganograma = New SUControls.SUMask()
        Me.lblOrganogramaContabil = New SUControls.SULabel()
        Me.lbldsOrganograma = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.mskcdNivelQuebra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganogramaQuebra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtMascara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdNivelQuebra
        '
        Me.mskcdNivelQuebra.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdNivelQuebra.Caption = "Nível de Lotação:"
        Me.mskcdNivelQuebra.ConsiderNullAsZero = False
        Me.mskcdNivelQuebra.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdNivelQuebra.DescriptionLength = 30
        Me.mskcdNivelQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivelQuebra.HelpButton = True
        Me.mskcdNivelQuebra.KeyPreview = True
        Me.mskcdNivelQuebra.Location = New System.Drawing.Point(40, 141)
        Me.mskcdNivelQuebra.Mask = "##0"
        Me.mskcdNivelQuebra.Name = "mskcdNivelQuebra"
        Me.mskcdNivelQuebra.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdNivelQuebra.Size = New System.Drawing.Size(484, 20)
        Me.mskcdNivelQuebra.TabIndex = 4
        '
        'mskcdOrganogramaQuebra
        '
        Me.mskcdOrganogramaQuebra.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdOrganogramaQuebra.Caption = "Organograma:"
        Me.mskcdOrganogramaQuebra.ConsiderNullAsZero = False
        Me.mskcdOrganogramaQuebra.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOrganogramaQuebra.DescriptionLength = 30
        Me.mskcdOrganogramaQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganogramaQuebra.HelpButton = True
        Me.mskcdOrganogramaQuebra.KeyPreview = True
        Me.mskcdOrganogramaQuebra.Location = New System.Drawing.Point(60, 117)
        Me.mskcdOrganogramaQuebra.Mask = "##0"
        Me.mskcdOrganogramaQuebra.Name = "mskcdOrganogramaQuebra"
        Me.mskcdOrganogramaQuebra.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrganogramaQuebra.Size = New System.Drawing.Size(464, 20)
        Me.mskcdOrganogramaQuebra.TabIndex = 3
        '
        'lstQuebra
        '
        Me.lstQuebra.DragIcon = CType(resources.GetObject("lstQuebra.DragIcon"), System.Drawing.Bitmap)
        Me.lstQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQuebra.Location = New System.Drawing.Point(318, 185)
        Me.lstQuebra.Name = "lstQuebra"
        Me.lstQuebra.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstQuebra.Size = New System.Drawing.Size(286, 108)
        Me.lstQuebra.TabIndex = 6
        '
        'lstNiveisQuebra
        '
        Me.lstNiveisQuebra.DragIcon = CType(resources.GetObject("lstNiveisQuebra.DragIcon"), System.Drawing.Bitmap)
        Me.lstNiveisQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstNiveisQuebra.Location = New System.Drawing.Point(6, 185)
        Me.lstNiveisQuebra.Name = "lstNiveisQuebra"
        Me.lstNiveisQuebra.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstNiveisQuebra.Size = New System.Drawing.Size(286, 108)
        Me.lstNiveisQuebra.TabIndex = 5
        '
        'cboSort
        '
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.Location = New System.Drawing.Point(396, 411)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(75, 21)
        Me.cboSort.Sorted = True
        Me.cboSort.TabIndex = 7
        Me.cboSort.Text = "Combo1"
        '
        'TxtMascara
        '
        Me.TxtMascara.ConsiderNullAsZero = False
        Me.TxtMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMascara.KeyPreview = True
        Me.TxtMascara.Location = New System.Drawing.Point(136, 92)
        Me.TxtMascara.MaxLength = 50
        Me.TxtMascara.Name = "TxtMascara"
        Me.TxtMascara.Size = New System.Drawing.Size(357, 20)
        Me.TxtMascara.TabIndex = 2
        '
        'cmdProximoOrganograma
        '
        Me.cmdProximoOrganograma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoOrganograma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoOrganograma.Image = CType(resources.GetObject("cmdProximoOrganograma.Image"), System.Drawing.Image)
        Me.cmdProximoOrganograma.Location = New System.Drawing.Point(218, 42)
        Me.cmdProximoOrganograma.Name = "cmdProximoOrganograma"
        Me.cmdProximoOrganograma.Picture = CType(resources.GetObject("cmdProximoOrganograma.Picture"), System.Drawing.Image)
        Me.cmdProximoOrganograma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoOrganograma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoOrganograma.TabIndex = 15
        Me.cmdProximoOrganograma.TabStop = False
        Me.cmdProximoOrganograma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoOrganograma.UseVisualStyleBackColor = False
        '
        'cmdOrganogramaAnterior
        '
        Me.cmdOrganogramaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdOrganogramaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOrganogramaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrganogramaAnterior.Image = CType(resources.GetObject("cmdOrganogramaAnterior.Image"), System.Drawing.Image)
        Me.cmdOrganogramaAnterior.Location = New System.Drawing.Point(202, 42)
        Me.cmdOrganogramaAnterior.Name = "cmdOrganogramaAnterior"
        Me.cmdOrganogramaAnterior.Picture = CType(resources.GetObject("cmdOrganogramaAnterior.Picture"), System.Drawing.Image)
        Me.cmdOrganogramaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdOrganogramaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdOrganogramaAnterior.TabIndex = 14
        Me.cmdOrganogramaAnterior.TabStop = False
        Me.cmdOrganogramaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOrganogramaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroOrganograma
        '
        Me.cmdPrimeiroOrganograma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroOrganograma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroOrganograma.Image = CType(resources.GetObject("cmdPrimeiroOrganograma.Image"), System.Drawing.Image)
        Me.cmdPrimeiroOrganograma.Location = New System.Drawing.Point(186, 42)
        Me.cmdPrimeiroOrganograma.Name = "cmdPrimeiroOrganograma"
        Me.cmdPrimeiroOrganograma.Picture = CType(resources.GetObject("cmdPrimeiroOrganograma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroOrganograma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroOrganograma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroOrganograma.TabIndex = 13
        Me.cmdPrimeiroOrganograma.TabStop = False
        Me.cmdPrimeiroOrganograma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroOrganograma.UseVisualStyleBackColor = False
        '
        'cmdUltimoOrganograma
        '
        Me.cmdUltimoOrganograma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoOrganograma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoOrganograma.Image = CType(resources.GetObject("cmdUltimoOrganograma.Image"), System.Drawing.Image)
        Me.cmdUltimoOrganograma.Location = New System.Drawing.Point(234, 42)
        Me.cmdUltimoOrganograma.Name = "cmdUltimoOrganograma"
        Me.cmdUltimoOrganograma.Picture = CType(resources.GetObject("cmdUltimoOrganograma.Picture"), System.Drawing.Image)
        Me.cmdUltimoOrganograma.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoOrganograma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoOrganograma.TabIndex = 16
        Me.cmdUltimoOrganograma.TabStop = False
        Me.cmdUltimoOrganograma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoOrganograma.UseVisualStyleBackColor = False
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdOrganograma.Caption = "Organograma de Quebra:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(8, 42)
        Me.mskcdOrganograma.Mask = "##0"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrganograma.Size = New System.Drawing.Size(174, 20)
        Me.mskcdOrganograma.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(612, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'txtDsOrganograma
        '
        Me.txtDsOrganograma.ConsiderNullAsZero = False
        Me.txtDsOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsOrganograma.KeyPreview = True
        Me.txtDsOrganograma.Location = New System.Drawing.Point(136, 67)
        Me.txtDsOrganograma.MaxLength = 30
        Me.txtDsOrganograma.Name = "txtDsOrganograma"
        Me.txtDsOrganograma.Size = New System.Drawing.Size(251, 20)
        Me.txtDsOrganograma.TabIndex = 1
        '
        'lblOrganogramaContabil
        '
        Me.lblOrganogramaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrganogramaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrganogramaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrganogramaContabil.Location = New System.Drawing.Point(252, 43)
        Me.lblOrganogramaContabil.Name = "lblOrganogramaContabil"
        Me.lblOrganogramaContabil.Size = New System.Drawing.Size(339, 19)
        Me.lblOrganogramaContabil.TabIndex = 9
        '
        'lbldsOrganograma
        '
        Me.lbldsOrganograma.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrganograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrganograma.Location = New System.Drawing.Point(192, 117)
        Me.lbldsOrganograma.Name = "lbldsOrganograma"
        Me.lbldsOrganograma.Size = New System.Drawing.Size(303, 21)
        Me.lbldsOrganograma.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(320, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(285, 15)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Sequência dos Níveis de Quebra Selecionados:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(8, 168)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(285, 17)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Níveis de Quebra:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 17)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Máscara:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 17)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Descrição:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOrganogramaQuebra
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(612, 317)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdNivelQuebra)
        Me.Controls.Add(Me.mskcdOrganogramaQuebra)
        Me.Controls.Add(Me.lstQuebra)
        Me.Controls.Add(Me.lstNiveisQuebra)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.TxtMascara)
        Me.Controls.Add(Me.cmdProximoOrganograma)
        Me.Controls.Add(Me.cmdOrganogramaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroOrganograma)
        Me.Controls.Add(Me.cmdUltimoOrganograma)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.txtDsOrganograma)
        Me.Controls.Add(Me.lblOrganogramaContabil)
        Me.Controls.Add(Me.lbldsOrganograma)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 707000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(180, 253)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmOrganogramaQuebra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Organograma de Quebra"
        CType(Me.mskcdNivelQuebra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganogramaQuebra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtMascara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdNivelQuebra As SUControls.SUMask
    Public WithEvents mskcdOrganogramaQuebra As SUControls.SUMask
    Public WithEvents lstQuebra As SUControls.SUListBox
    Public WithEvents lstNiveisQuebra As SUControls.SUListBox
    Public WithEvents cboSort As SUControls.SUComboBox
    Public WithEvents TxtMascara As SUControls.SUMask
    Public WithEvents cmdProximoOrganograma As SUControls.SUFocusButton
    Public WithEvents cmdOrganogramaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroOrganograma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoOrganograma As SUControls.SUFocusButton
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsOrganograma As SUControls.SUMask
    Public WithEvents lblOrganogramaContabil As SUControls.SULabel
    Public WithEvents lbldsOrganograma As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
