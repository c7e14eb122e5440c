<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoDocumento
    Inherits Torravo.GP.frmBase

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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoDocumento))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkEditais = New SUControls.SUCheckBox()
        Me.cmdProximoForma = New SUControls.SUFocusButton()
        Me.cmdFormaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton()
        Me.cmdUltimoForma = New SUControls.SUFocusButton()
        Me.mskcdTipoDocumentoLegal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsTipoDocumentoLegal = New SUControls.SUMask()
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtDsTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEditais
        '
        Me.chkEditais.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkEditais.BackColor = System.Drawing.SystemColors.Control
        Me.chkEditais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEditais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEditais.Location = New System.Drawing.Point(14, 101)
        Me.chkEditais.Name = "chkEditais"
        Me.chkEditais.Size = New System.Drawing.Size(91, 18)
        Me.chkEditais.TabIndex = 2
        Me.chkEditais.Text = "E&ditais/Leis: "
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.Location = New System.Drawing.Point(173, 44)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.TabIndex = 3
        Me.cmdProximoForma.TabStop = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(157, 44)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.TabIndex = 4
        Me.cmdFormaAnterior.TabStop = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(141, 44)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.TabIndex = 5
        Me.cmdPrimeiroForma.TabStop = False
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.Location = New System.Drawing.Point(189, 44)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.TabIndex = 6
        Me.cmdUltimoForma.TabStop = False
        '
        'mskcdTipoDocumentoLegal
        '
        Me.mskcdTipoDocumentoLegal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoDocumentoLegal.Caption = "Código:"
        Me.mskcdTipoDocumentoLegal.ConsiderNullAsZero = False
        Me.mskcdTipoDocumentoLegal.DataType = SUControls.SUMaskDataType.Intero
        Me.mskcdTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDocumentoLegal.HelpButton = True
        Me.mskcdTipoDocumentoLegal.Location = New System.Drawing.Point(38, 44)
        Me.mskcdTipoDocumentoLegal.Mask = "###0"
        Me.mskcdTipoDocumentoLegal.Name = "mskcdTipoDocumentoLegal"
        Me.mskcdTipoDocumentoLegal.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskcdTipoDocumentoLegal.Size = New System.Drawing.Size(104, 19)
        Me.mskcdTipoDocumentoLegal.TabIndex = 0
        Me.mskcdTipoDocumentoLegal.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(487, 39)
        Me.sbbButtonBar.TabIndex = 7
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'txtDsTipoDocumentoLegal
        '
        Me.txtDsTipoDocumentoLegal.Caption = "Descrição:"
        Me.txtDsTipoDocumentoLegal.ConsiderNullAsZero = False
        Me.txtDsTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTipoDocumentoLegal.Location = New System.Drawing.Point(22, 74)
        Me.txtDsTipoDocumentoLegal.MaxLength = 50
        Me.txtDsTipoDocumentoLegal.Name = "txtDsTipoDocumentoLegal"
        Me.txtDsTipoDocumentoLegal.Size = New System.Drawing.Size(429, 19)
        Me.txtDsTipoDocumentoLegal.TabIndex = 1
        Me.txtDsTipoDocumentoLegal.Text = ""
        '
        'frmTipoDocumento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(487, 123)
        Me.HelpContextID = 299000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(185, 177)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipoDocumento"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo do Documento"
        Me.Controls.Add(Me.chkEditais)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.mskcdTipoDocumentoLegal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsTipoDocumentoLegal)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtDsTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkEditais As SUControls.SUCheckBox
    Public WithEvents cmdProximoForma As SUControls.SUFocusButton
    Public WithEvents cmdFormaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUFocusButton
    Public WithEvents cmdUltimoForma As SUControls.SUFocusButton
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsTipoDocumentoLegal As SUControls.SUMask
End Class
