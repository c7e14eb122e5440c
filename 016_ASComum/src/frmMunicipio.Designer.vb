<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMunicipio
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
        Dim Button5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdPais = New SUControls.SUMask()
        Me.txtsgMunicipio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdMunicipio = New SUControls.SUMask()
        Me.txtnmMunicipio = New SUControls.SUMask()
        Me.mskcdUF = New SUControls.SUMask()
        Me.mskcdIBGE = New SUControls.SUMask()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtsgMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIBGE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdPais
        '
        Me.mskcdPais.Alignment = SUControls.SUMaskAlignment.sutRight
        Me.mskcdPais.Caption = "País:"
        Me.mskcdPais.ConsiderNullAsZero = False
        Me.mskcdPais.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdPais.DescriptionLength = 23
        Me.mskcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPais.HelpButton = True
        Me.mskcdPais.KeyPreview = True
        Me.mskcdPais.Location = New System.Drawing.Point(40, 43)
        Me.mskcdPais.Mask = "####"
        Me.mskcdPais.Name = "mskcdPais"
        Me.mskcdPais.Scrollbars = SUControls.SUMaskScrollbars.sutNone
        Me.mskcdPais.Size = New System.Drawing.Size(353, 20)
        Me.mskcdPais.TabIndex = 0
        '
        'txtsgMunicipio
        '
        Me.txtsgMunicipio.Caption = "Sigla:"
        Me.txtsgMunicipio.ConsiderNullAsZero = False
        Me.txtsgMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsgMunicipio.KeyPreview = True
        Me.txtsgMunicipio.Location = New System.Drawing.Point(40, 139)
        Me.txtsgMunicipio.MaxLength = 4
        Me.txtsgMunicipio.Name = "txtsgMunicipio"
        Me.txtsgMunicipio.Size = New System.Drawing.Size(81, 20)
        Me.txtsgMunicipio.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button5.AccessKey = "G"
        Button5.Default = True
        Button5.Enabled = False
        Button5.Text = "Grava"
        Button6.AccessKey = "E"
        Button6.Default = True
        Button6.Enabled = False
        Button6.Text = "Exclui"
        Button7.AccessKey = "L"
        Button7.CausesValidation = False
        Button7.Default = True
        Button7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button5)
        Me.sbbButtonBar.Buttons.Add(Button6)
        Me.sbbButtonBar.Buttons.Add(Button7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(427, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.Alignment = SUControls.SUMaskAlignment.sutRight
        Me.mskcdMunicipio.Caption = "Código:"
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpButton = True
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(32, 91)
        Me.mskcdMunicipio.Mask = "######"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.sutNone
        Me.mskcdMunicipio.Size = New System.Drawing.Size(113, 20)
        Me.mskcdMunicipio.TabIndex = 3
        '
        'txtnmMunicipio
        '
        Me.txtnmMunicipio.Caption = "Nome:"
        Me.txtnmMunicipio.ConsiderNullAsZero = False
        Me.txtnmMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmMunicipio.KeyPreview = True
        Me.txtnmMunicipio.Location = New System.Drawing.Point(36, 115)
        Me.txtnmMunicipio.MaxLength = 40
        Me.txtnmMunicipio.Name = "txtnmMunicipio"
        Me.txtnmMunicipio.Size = New System.Drawing.Size(389, 20)
        Me.txtnmMunicipio.TabIndex = 4
        '
        'mskcdUF
        '
        Me.mskcdUF.Alignment = SUControls.SUMaskAlignment.sutRight
        Me.mskcdUF.Caption = "UF:"
        Me.mskcdUF.ConsiderNullAsZero = False
        Me.mskcdUF.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdUF.DescriptionLength = 24
        Me.mskcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUF.HelpButton = True
        Me.mskcdUF.KeyPreview = True
        Me.mskcdUF.Location = New System.Drawing.Point(48, 67)
        Me.mskcdUF.Mask = "##"
        Me.mskcdUF.Name = "mskcdUF"
        Me.mskcdUF.Scrollbars = SUControls.SUMaskScrollbars.sutNone
        Me.mskcdUF.Size = New System.Drawing.Size(345, 20)
        Me.mskcdUF.TabIndex = 2
        '
        'mskcdIBGE
        '
        Me.mskcdIBGE.Caption = "Código IBGE:"
        Me.mskcdIBGE.ConsiderNullAsZero = False
        Me.mskcdIBGE.DataType = SUControls.SUMaskDataType.sutInteger
        Me.mskcdIBGE.DescriptionLength = 24
        Me.mskcdIBGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIBGE.HelpButton = True
        Me.mskcdIBGE.KeyPreview = True
        Me.mskcdIBGE.Location = New System.Drawing.Point(4, 168)
        Me.mskcdIBGE.Mask = "#######"
        Me.mskcdIBGE.Name = "mskcdIBGE"
        Me.mskcdIBGE.Size = New System.Drawing.Size(419, 20)
        Me.mskcdIBGE.TabIndex = 6
        '
        'frmMunicipio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(427, 195)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdPais)
        Me.Controls.Add(Me.txtsgMunicipio)
        Me.Controls.Add(Me.mskcdMunicipio)
        Me.Controls.Add(Me.txtnmMunicipio)
        Me.Controls.Add(Me.mskcdUF)
        Me.Controls.Add(Me.mskcdIBGE)
        Me.HelpContextID = 110030000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(379, 150)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMunicipio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Município"
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtsgMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIBGE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdPais As SUControls.SUMask
    Public WithEvents txtsgMunicipio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdMunicipio As SUControls.SUMask
    Public WithEvents txtnmMunicipio As SUControls.SUMask
    Public WithEvents mskcdUF As SUControls.SUMask
    Public WithEvents mskcdIBGE As SUControls.SUMask
End Class
