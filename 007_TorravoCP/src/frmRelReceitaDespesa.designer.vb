<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelReceitaDespesa
    Inherits SUControls.SUForm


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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelReceitaDespesa))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdReceita = New SUControls.SUMask()
        Me.mskCdDespesa = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblCatEconomica = New SUControls.SULabel()
        Me.lblProjetoAtividade = New SUControls.SULabel()
        Me.lbldsDespesa = New SUControls.SULabel()
        Me.lbldsCatReceita = New SUControls.SULabel()
        CType(Me.mskcdReceita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdReceita
        '
        Me.mskcdReceita.Caption = "Receita:"
        Me.mskcdReceita.ConsiderNullAsZero = False
        Me.mskcdReceita.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdReceita.HelpButton = True
        Me.mskcdReceita.Location = New System.Drawing.Point(8, 43)
        Me.mskcdReceita.Mask = "#####"
        Me.mskcdReceita.MaxLength = 5
        Me.mskcdReceita.Name = "mskcdReceita"
        Me.mskcdReceita.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdReceita.Size = New System.Drawing.Size(116, 19)
        Me.mskcdReceita.TabIndex = 0
        Me.mskcdReceita.Text = ""
        '
        'mskCdDespesa
        '
        Me.mskCdDespesa.Caption = "Despesa:"
        Me.mskCdDespesa.ConsiderNullAsZero = False
        Me.mskCdDespesa.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDespesa.HelpButton = True
        Me.mskCdDespesa.Location = New System.Drawing.Point(0, 83)
        Me.mskCdDespesa.Mask = "#####"
        Me.mskCdDespesa.MaxLength = 5
        Me.mskCdDespesa.Name = "mskCdDespesa"
        Me.mskCdDespesa.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdDespesa.Size = New System.Drawing.Size(124, 19)
        Me.mskCdDespesa.TabIndex = 2
        Me.mskCdDespesa.Tag = "N 6,2"
        Me.mskCdDespesa.Text = ""
        '
        'sbbButtonBar
        '
        Me.AcceptButton = Me.sbbButtonBar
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(488, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = True
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.CausesValidation = True
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Consulta"
        SuButtonBarButton3.Visible = True
        '
        'SuButtonBarButton4
        '
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Enabled = True
        SuButtonBarButton4.Name = "sbbButtonBar_B04"
        SuButtonBarButton4.SeparatorAfter = False
        SuButtonBarButton4.Tag = ""
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton4.Visible = True
        '
        'lblCatEconomica
        '
        Me.lblCatEconomica.AutoSize = False
        Me.lblCatEconomica.BackColor = System.Drawing.SystemColors.Control
        Me.lblCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatEconomica.Location = New System.Drawing.Point(128, 63)
        Me.lblCatEconomica.Name = "lblCatEconomica"
        Me.lblCatEconomica.Size = New System.Drawing.Size(349, 13)
        Me.lblCatEconomica.TabIndex = 3
        '
        'lblProjetoAtividade
        '
        Me.lblProjetoAtividade.AutoSize = False
        Me.lblProjetoAtividade.BackColor = System.Drawing.SystemColors.Control
        Me.lblProjetoAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjetoAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProjetoAtividade.Location = New System.Drawing.Point(128, 103)
        Me.lblProjetoAtividade.Name = "lblProjetoAtividade"
        Me.lblProjetoAtividade.Size = New System.Drawing.Size(349, 13)
        Me.lblProjetoAtividade.TabIndex = 4
        '
        'lbldsDespesa
        '
        Me.lbldsDespesa.AutoSize = False
        Me.lbldsDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDespesa.Location = New System.Drawing.Point(128, 83)
        Me.lbldsDespesa.Name = "lbldsDespesa"
        Me.lbldsDespesa.Size = New System.Drawing.Size(349, 13)
        Me.lbldsDespesa.TabIndex = 5
        '
        'lbldsCatReceita
        '
        Me.lbldsCatReceita.AutoSize = False
        Me.lbldsCatReceita.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsCatReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCatReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCatReceita.Location = New System.Drawing.Point(128, 43)
        Me.lbldsCatReceita.Name = "lbldsCatReceita"
        Me.lbldsCatReceita.Size = New System.Drawing.Size(349, 13)
        Me.lbldsCatReceita.TabIndex = 6
        '
        'frmRelReceitaDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(488, 129)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(44, 294)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmRelReceitaDespesa"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tabela Demonstrativo das Receitas e Despesas"
        Me.Controls.Add(Me.mskcdReceita)
        Me.Controls.Add(Me.mskCdDespesa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblCatEconomica)
        Me.Controls.Add(Me.lblProjetoAtividade)
        Me.Controls.Add(Me.lbldsDespesa)
        Me.Controls.Add(Me.lbldsCatReceita)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdReceita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskcdReceita As SUControls.SUMask
    Public WithEvents mskCdDespesa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblCatEconomica As SUControls.SULabel
    Public WithEvents lblProjetoAtividade As SUControls.SULabel
    Public WithEvents lbldsDespesa As SUControls.SULabel
    Public WithEvents lbldsCatReceita As SUControls.SULabel
End Class
