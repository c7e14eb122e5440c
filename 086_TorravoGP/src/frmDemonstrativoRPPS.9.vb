' Declares the controls and cleanup steps for the RPPS issue screen. The screen has a disabled
' competence date, a fund code field, a calculation type list, and Imprime, Seleciona and Limpa
' buttons. The clear routine returns the inputs and buttons to their starting state. Unloading
' hides the form and releases the shared report collections.
Imports Torravo.GP.frmResumoFolha
Imports GP.Dominio
Imports Torravo.Dominio
Imports Torravo.GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents Label1 As SUControls.SULabel

    Friend Enum SituacaoFuncional
        Ativo = 1
        Inativo = 2
        Pensionista = 3
    End Enum
    Friend Enum TipoRelatorioRPPS
        enutiporelatorioanalitico = 1
        enuTipoRelatorioSintetico = 2
    End Enum

    ''' <summary>
    ''' Hides the form first, then drops the module-level report collections. Any failure goes to
    ''' the shared error handler rather than interrupting the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        'Finaliza
        Call Me.Hide()

        Try
            glfRelacaoContribuintes = Nothing
            glfRelacaoContribuintes_Geral = Nothing
            glfRelacaoSalarioMaternidade = Nothing
            glfRelacaoSalarioMaternidade_Geral = Nothing
            glfParametrosVerbas = Nothing
            glfVerbasIncidentes = Nothing
            glfVerbasNaoIncidentes = Nothing
            glfVerbasDescLegais = Nothing
            glfImpressaoIncidentes = Nothing

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables all three buttons, empties the fund code and resets the calculation type to its
    ''' starting index.
    ''' </summary>
    Private Sub subLimpaForm()

        Call sbbButtonBar.set_ButtonEnabled("Seleciona", True)
        Call sbbButtonBar.set_ButtonEnabled("Imprime", True)
        Call sbbButtonBar.set_ButtonEnabled("Limpa", True)

        Call mskcdFundoPrevidencia.Clear()
        cboTipoCalculo.ListIndex = funVlInicialTipoCalculo()
        ' The saved index and the cleared selection string keep the stored calculation-type state
        ' in step with the reset list.
        glfSalvaTipoCalculo = CShort(cboTipoCalculo.ListIndex)
        glfTiposCalculoSelecionados = ""

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose even when releasing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoRPPS))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdFundoPrevidencia = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(140, 90)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTipoCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 3
        '
        'cmd
        '
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.ParentForm = Me
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(499, 39)
        Me.sbbButtonBar.TabIndex = 0
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = False
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'mskcdFundoPrevidencia
        '
        Me.mskcdFundoPrevidencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdFundoPrevidencia.Caption = "Fundo de Previdência:"
        Me.mskcdFundoPrevidencia.ConsiderNullAsZero = False
        Me.mskcdFundoPrevidencia.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdFundoPrevidencia.DescriptionLength = 25
        Me.mskcdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundoPrevidencia.HelpButton = True
        Me.mskcdFundoPrevidencia.Location = New System.Drawing.Point(24, 66)
        Me.mskcdFundoPrevidencia.Mask = "###0"
        Me.mskcdFundoPrevidencia.Name = "mskcdFundoPrevidencia"
        Me.mskcdFundoPrevidencia.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdFundoPrevidencia.Size = New System.Drawing.Size(452, 19)
        Me.mskcdFundoPrevidencia.TabIndex = 2
        Me.mskcdFundoPrevidencia.Text = ""
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Competência:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.Location = New System.Drawing.Point(64, 42)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskDtDe.Size = New System.Drawing.Size(138, 19)
        Me.mskDtDe.TabIndex = 1
        Me.mskDtDe.Text = ""
        '
        'Label1
        '
        Me.Label1.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Tipo de Cálculo:"
        '
        'frmDemonstrativoRPPS
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(499, 114)
        Me.HelpContextID = 245000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(329, 408)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmDemonstrativoRPPS"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Emissão RPPS"
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdFundoPrevidencia)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
