<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReajusteFaixas

#Region " Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components) Is Nothing Then
                    components.Dispose()
                End If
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
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtInicioValidade = New SUControls.SUMask()
        Me.txtArredondamento = New SUControls.SUMask()
        Me.mskCdMotivoReajuste = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskcdEstrutura = New SUControls.SUMask()
        Me.txtcdFaixaSalarial = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.txtValor = New SUControls.SUMask()
        Me.optReajusteValor = New SUControls.SUOptionButton()
        Me.txtPcReajusteFixo = New SUControls.SUMask()
        Me.optPercentualFixo = New SUControls.SUOptionButton()
        Me.optFaixaSalarial = New SUControls.SUOptionButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.chkHistorico = New SUControls.SUCheckBox()
        Me.chklistafuncionario = New SUControls.SUCheckBox()
        Me.optAtualizar = New SUControls.SUOptionButton()
        Me.optSimular = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArredondamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMotivoReajuste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdEstrutura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdFaixaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPcReajusteFixo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtInicioValidade
        '
        Me.mskDtInicioValidade.Caption = "Início da Validade do Valor:"
        Me.mskDtInicioValidade.ConsiderNullAsZero = False
        Me.mskDtInicioValidade.DataType = SUControls.SUMaskDataType.sbTipoData
        Me.mskDtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidade.KeyPreview = True
        Me.mskDtInicioValidade.Location = New System.Drawing.Point(21, 91)
        Me.mskDtInicioValidade.Mask = "MM/YYYY"
        Me.mskDtInicioValidade.Name = "mskDtInicioValidade"
        Me.mskDtInicioValidade.Scrollbars = SUControls.SUMaskScrollbars.sbFull
        Me.mskDtInicioValidade.Size = New System.Drawing.Size(200, 20)
        Me.mskDtInicioValidade.TabIndex = 2
        '
        'txtArredondamento
        '
        Me.txtArredondamento.Alignment = SUControls.SUMaskAlignment.sbEsquerda
        Me.txtArredondamento.Caption = "Arredondamento:"
        Me.txtArredondamento.ConsiderNullAsZero = False
        Me.txtArredondamento.DataType = SUControls.SUMaskDataType.sbTipoNumeric
        Me.txtArredondamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArredondamento.KeyPreview = True
        Me.txtArredondamento.Location = New System.Drawing.Point(69, 66)
        Me.txtArredondamento.Mask = "###0,00"
        Me.txtArredondamento.Name = "txtArredondamento"
        Me.txtArredondamento.Scrollbars = SUControls.SUMaskScrollbars.sbFull
        Me.txtArredondamento.Size = New System.Drawing.Size(177, 20)
        Me.txtArredondamento.TabIndex = 1
        '
        'mskCdMotivoReajuste
        '
        Me.mskCdMotivoReajuste.Alignment = SUControls.SUMaskAlignment.sbEsquerda
        Me.mskCdMotivoReajuste.Caption = "Motivo da Evolução:"
        Me.mskCdMotivoReajuste.ConsiderNullAsZero = False
        Me.mskCdMotivoReajuste.DataType = SUControls.SUMaskDataType.sbTipoNumeric
        Me.mskCdMotivoReajuste.DescriptionLength = 30
        Me.mskCdMotivoReajuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMotivoReajuste.HelpButton = True
        Me.mskCdMotivoReajuste.KeyPreview = True
        Me.mskCdMotivoReajuste.Location = New System.Drawing.Point(53, 41)
        Me.mskCdMotivoReajuste.Mask = "#0"
        Me.mskCdMotivoReajuste.Name = "mskCdMotivoReajuste"
        Me.mskCdMotivoReajuste.Scrollbars = SUControls.SUMaskScrollbars.sbFull
        Me.mskCdMotivoReajuste.Size = New System.Drawing.Size(488, 20)
        Me.mskCdMotivoReajuste.TabIndex = 0
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskcdEstrutura)
        Me.Frame3D2.Controls.Add(Me.txtcdFaixaSalarial)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 121)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(665, 76)
        Me.Frame3D2.TabIndex = 3
        Me.Frame3D2.TabStop = False
        '
        'mskcdEstrutura
        '
        Me.mskcdEstrutura.Alignment = SUControls.SUMaskAlignment.sbEsquerda
        Me.mskcdEstrutura.Caption = "Estrutura:"
        Me.mskcdEstrutura.ConsiderNullAsZero = False
        Me.mskcdEstrutura.DataType = SUControls.SUMaskDataType.sbTipoNumeric
        Me.mskcdEstrutura.DescriptionLength = 30
        Me.mskcdEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEstrutura.HelpButton = True
        Me.mskcdEstrutura.KeyPreview = True
        Me.mskcdEstrutura.Location = New System.Drawing.Point(77, 17)
        Me.mskcdEstrutura.Mask = "###0"
        Me.mskcdEstrutura.Name = "mskcdEstrutura"
        Me.mskcdEstrutura.Scrollbars = SUControls.SUMaskScrollbars.sbFull
        Me.mskcdEstrutura.Size = New System.Drawing.Size(460, 20)
        Me.mskcdEstrutura.TabIndex = 3
        '
        'txtcdFaixaSalarial
        '
        Me.txtcdFaixaSalarial.Caption = "Faixa:"
        Me.txtcdFaixaSalarial.ConsiderNullAsZero = False
        Me.txtcdFaixaSalarial.DescriptionLength = 30
        Me.txtcdFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdFaixaSalarial.HelpButton = True
        Me.txtcdFaixaSalarial.KeyPreview = True
        Me.txtcdFaixaSalarial.Location = New System.Drawing.Point(97, 42)
        Me.txtcdFaixaSalarial.MaxLength = 47
        Me.txtcdFaixaSalarial.Name = "txtcdFaixaSalarial"
        Me.txtcdFaixaSalarial.Size = New System.Drawing.Size(489, 20)
        Me.txtcdFaixaSalarial.TabIndex = 4
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.txtValor)
        Me.Frame3D3.Controls.Add(Me.optReajusteValor)
        Me.Frame3D3.Controls.Add(Me.txtPcReajusteFixo)
        Me.Frame3D3.Controls.Add(Me.optPercentualFixo)
        Me.Frame3D3.Controls.Add(Me.optFaixaSalarial)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 200)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(421, 91)
        Me.Frame3D3.TabIndex = 5
        Me.Frame3D3.TabStop = False
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.sbEsquerda
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.sbTipoNumeric
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(264, 62)
        Me.txtValor.Mask = "####0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.sbFull
        Me.txtValor.Size = New System.Drawing.Size(121, 20)
        Me.txtValor.TabIndex = 9
        '
        'optReajusteValor
        '
        Me.optReajusteValor.BackColor = System.Drawing.SystemColors.Control
        Me.optReajusteValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReajusteValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReajusteValor.Location = New System.Drawing.Point(20, 66)
        Me.optReajusteValor.Name = "optReajusteValor"
        Me.optReajusteValor.Size = New System.Drawing.Size(164, 18)
        Me.optReajusteValor.TabIndex = 7
        Me.optReajusteValor.TabStop = True
        Me.optReajusteValor.Text = "Reajuste em &Valor"
        Me.optReajusteValor.UseVisualStyleBackColor = False
        '
        'txtPcReajusteFixo
        '
        Me.txtPcReajusteFixo.Alignment = SUControls.SUMaskAlignment.sbEsquerda
        Me.txtPcReajusteFixo.Caption = "Percentual:"
        Me.txtPcReajusteFixo.ConsiderNullAsZero = False
        Me.txtPcReajusteFixo.DataType = SUControls.SUMaskDataType.sbTipoNumeric
        Me.txtPcReajusteFixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcReajusteFixo.KeyPreview = True
        Me.txtPcReajusteFixo.Location = New System.Drawing.Point(236, 16)
        Me.txtPcReajusteFixo.Mask = "###0,000000"
        Me.txtPcReajusteFixo.Name = "txtPcReajusteFixo"
        Me.txtPcReajusteFixo.Scrollbars = SUControls.SUMaskScrollbars.sbFull
        Me.txtPcReajusteFixo.Size = New System.Drawing.Size(149, 20)
        Me.txtPcReajusteFixo.TabIndex = 8
        '
        'optPercentualFixo
        '
        Me.optPercentualFixo.BackColor = System.Drawing.SystemColors.Control
        Me.optPercentualFixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPercentualFixo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPercentualFixo.Location = New System.Drawing.Point(20, 18)
        Me.optPercentualFixo.Name = "optPercentualFixo"
        Me.optPercentualFixo.Size = New System.Drawing.Size(204, 18)
        Me.optPercentualFixo.TabIndex = 5
        Me.optPercentualFixo.TabStop = True
        Me.optPercentualFixo.Text = "Reajuste por Percentual Fi&xo"
        Me.optPercentualFixo.UseVisualStyleBackColor = False
        '
        'optFaixaSalarial
        '
        Me.optFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.optFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFaixaSalarial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFaixaSalarial.Location = New System.Drawing.Point(20, 42)
        Me.optFaixaSalarial.Name = "optFaixaSalarial"
        Me.optFaixaSalarial.Size = New System.Drawing.Size(164, 18)
        Me.optFaixaSalarial.TabIndex = 6
        Me.optFaixaSalarial.TabStop = True
        Me.optFaixaSalarial.Text = "Reajuste por Faixa &Salarial"
        Me.optFaixaSalarial.UseVisualStyleBackColor = False
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.chkHistorico)
        Me.Frame3D4.Controls.Add(Me.chklistafuncionario)
        Me.Frame3D4.Controls.Add(Me.optAtualizar)
        Me.Frame3D4.Controls.Add(Me.optSimular)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(430, 200)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(239, 91)
        Me.Frame3D4.TabIndex = 10
        Me.Frame3D4.TabStop = False
        '
        'chkHistorico
        '
        Me.chkHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistorico.Checked = True
        Me.chkHistorico.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHistorico.Enabled = False
        Me.chkHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistorico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistorico.Location = New System.Drawing.Point(94, 14)
        Me.chkHistorico.Name = "chkHistorico"
        Me.chkHistorico.Size = New System.Drawing.Size(141, 18)
        Me.chkHistorico.TabIndex = 21
        Me.chkHistorico.Text = "Grava &histórico simulado"
        Me.chkHistorico.UseVisualStyleBackColor = False
        '
        'chklistafuncionario
        '
        Me.chklistafuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.chklistafuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chklistafuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chklistafuncionario.Location = New System.Drawing.Point(28, 63)
        Me.chklistafuncionario.Name = "chklistafuncionario"
        Me.chklistafuncionario.Size = New System.Drawing.Size(132, 18)
        Me.chklistafuncionario.TabIndex = 12
        Me.chklistafuncionario.Text = "Lista de F&uncionário"
        Me.chklistafuncionario.UseVisualStyleBackColor = False
        '
        'optAtualizar
        '
        Me.optAtualizar.BackColor = System.Drawing.SystemColors.Control
        Me.optAtualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAtualizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAtualizar.Location = New System.Drawing.Point(28, 40)
        Me.optAtualizar.Name = "optAtualizar"
        Me.optAtualizar.Size = New System.Drawing.Size(125, 18)
        Me.optAtualizar.TabIndex = 11
        Me.optAtualizar.TabStop = True
        Me.optAtualizar.Text = "A&tualizar"
        Me.optAtualizar.UseVisualStyleBackColor = False
        '
        'optSimular
        '
        Me.optSimular.BackColor = System.Drawing.SystemColors.Control
        Me.optSimular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimular.Location = New System.Drawing.Point(27, 15)
        Me.optSimular.Name = "optSimular"
        Me.optSimular.Size = New System.Drawing.Size(124, 18)
        Me.optSimular.TabIndex = 10
        Me.optSimular.TabStop = True
        Me.optSimular.Text = "Si&mular"
        Me.optSimular.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "G"
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Grava"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(677, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'frmReajusteFaixas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(677, 296)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtInicioValidade)
        Me.Controls.Add(Me.txtArredondamento)
        Me.Controls.Add(Me.mskCdMotivoReajuste)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D4)
        Me.HelpContextID = 99135
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 401)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmReajusteFaixas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Reajuste por Faixa"
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArredondamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMotivoReajuste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdEstrutura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdFaixaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPcReajusteFixo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDtInicioValidade As SUControls.SUMask
    Public WithEvents txtArredondamento As SUControls.SUMask
    Public WithEvents mskCdMotivoReajuste As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdEstrutura As SUControls.SUMask
    Public WithEvents txtcdFaixaSalarial As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents optReajusteValor As SUControls.SUOptionButton
    Public WithEvents txtPcReajusteFixo As SUControls.SUMask
    Public WithEvents optPercentualFixo As SUControls.SUOptionButton
    Public WithEvents optFaixaSalarial As SUControls.SUOptionButton
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents chkHistorico As SUControls.SUCheckBox
    Public WithEvents chklistafuncionario As SUControls.SUCheckBox
    Public WithEvents optAtualizar As SUControls.SUOptionButton
    Public WithEvents optSimular As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
