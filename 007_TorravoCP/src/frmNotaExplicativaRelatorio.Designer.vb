Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmNotaExplicativaRelatorio
    Inherits SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNotaExplicativaRelatorio))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraXML = New SUControls.SUFrame
        Me.mskNomeArquivo = New SUControls.SUMask
        Me.fraNotaExplicativa = New SUControls.SUFrame
        Me.mskDsNotaExplicativa = New SUControls.SUMask
        Me.fraDados = New SUControls.SUFrame
        Me.mskDtInicial = New SUControls.SUMask
        Me.mskCdGrupoUG = New SUControls.SUMask
        Me.mskDtFinal = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraXML.SuspendLayout()
        CType(Me.mskNomeArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNotaExplicativa.SuspendLayout()
        CType(Me.mskDsNotaExplicativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados.SuspendLayout()
        CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdGrupoUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraXML
        '
        Me.fraXML.BackColor = System.Drawing.SystemColors.Control
        Me.fraXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraXML.Location = New System.Drawing.Point(8, 120)
        Me.fraXML.Name = "fraXML"
        Me.fraXML.Size = New System.Drawing.Size(553, 57)
        Me.fraXML.TabIndex = 4
        Me.fraXML.Text = "Somente geração em XML"
        '
        'mskNomeArquivo
        '
        Me.mskNomeArquivo.Caption = "Nome do Arquivo:"
        Me.mskNomeArquivo.ConsiderNullAsZero = False
        Me.mskNomeArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNomeArquivo.Location = New System.Drawing.Point(8, 24)
        Me.mskNomeArquivo.MaxLength = 80
        Me.mskNomeArquivo.Name = "mskNomeArquivo"
        Me.mskNomeArquivo.Size = New System.Drawing.Size(333, 19)
        Me.mskNomeArquivo.TabIndex = 4
        Me.mskNomeArquivo.Text = ""
        '
        'fraNotaExplicativa
        '
        Me.fraNotaExplicativa.BackColor = System.Drawing.SystemColors.Control
        Me.fraNotaExplicativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNotaExplicativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNotaExplicativa.Location = New System.Drawing.Point(8, 184)
        Me.fraNotaExplicativa.Name = "fraNotaExplicativa"
        Me.fraNotaExplicativa.Size = New System.Drawing.Size(553, 289)
        Me.fraNotaExplicativa.TabIndex = 5
        Me.fraNotaExplicativa.Text = "Nota Explicativa"
        '
        'mskDsNotaExplicativa
        '
        Me.mskDsNotaExplicativa.ConsiderNullAsZero = False
        Me.mskDsNotaExplicativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsNotaExplicativa.Location = New System.Drawing.Point(16, 24)
        Me.mskDsNotaExplicativa.MultiLine = True
        Me.mskDsNotaExplicativa.Name = "mskDsNotaExplicativa"
        Me.mskDsNotaExplicativa.Size = New System.Drawing.Size(521, 249)
        Me.mskDsNotaExplicativa.TabIndex = 5
        Me.mskDsNotaExplicativa.Text = ""
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(8, 40)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(553, 73)
        Me.fraDados.TabIndex = 0
        Me.fraDados.Text = "Dados"
        '
        'mskDtInicial
        '
        Me.mskDtInicial.Caption = "Data inicial:"
        Me.mskDtInicial.ConsiderNullAsZero = False
        Me.mskDtInicial.DataType = SUControls.SUMaskDataType.TypeDate
        Me.mskDtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicial.HelpButton = True
        Me.mskDtInicial.Location = New System.Drawing.Point(40, 48)
        Me.mskDtInicial.Mask = "DD/MM/YYYY"
        Me.mskDtInicial.Name = "mskDtInicial"
        Me.mskDtInicial.Size = New System.Drawing.Size(161, 19)
        Me.mskDtInicial.TabIndex = 2
        Me.mskDtInicial.Text = ""
        Me.mskDtInicial.Version = SUControls.SUMaskButton.VersionHelpCtx
        '
        'mskCdGrupoUG
        '
        Me.mskCdGrupoUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdGrupoUG.Caption = "Unidade Gestora:"
        Me.mskCdGrupoUG.ConsiderNullAsZero = False
        Me.mskCdGrupoUG.DataType = SUControls.SUMaskDataType.TypeInteger
        Me.mskCdGrupoUG.DescriptionLength = 32
        Me.mskCdGrupoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrupoUG.HelpButton = True
        Me.mskCdGrupoUG.Location = New System.Drawing.Point(12, 24)
        Me.mskCdGrupoUG.Mask = "0000"
        Me.mskCdGrupoUG.Name = "mskCdGrupoUG"
        Me.mskCdGrupoUG.Size = New System.Drawing.Size(512, 19)
        Me.mskCdGrupoUG.TabIndex = 1
        Me.mskCdGrupoUG.Text = ""
        '
        'mskDtFinal
        '
        Me.mskDtFinal.Caption = "Data final:"
        Me.mskDtFinal.ConsiderNullAsZero = False
        Me.mskDtFinal.DataType = SUControls.SUMaskDataType.TypeDate
        Me.mskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFinal.HelpButton = True
        Me.mskDtFinal.Location = New System.Drawing.Point(216, 48)
        Me.mskDtFinal.Mask = "DD/MM/YYYY"
        Me.mskDtFinal.Name = "mskDtFinal"
        Me.mskDtFinal.Size = New System.Drawing.Size(153, 19)
        Me.mskDtFinal.TabIndex = 3
        Me.mskDtFinal.Text = ""
        Me.mskDtFinal.Version = SUControls.SUMaskButton.VersionHelpCtx
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(569, 39)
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
        'frmNotaExplicativaRelatorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(569, 480)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(294, 242)
        Me.MaxButton = False
        Me.Name = "frmNotaExplicativaRelatorio"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Nota Explicativa de Relatório"
        Me.Controls.Add(Me.fraXML)
        Me.fraXML.Controls.Add(Me.mskNomeArquivo)
        Me.Controls.Add(Me.fraNotaExplicativa)
        Me.fraNotaExplicativa.Controls.Add(Me.mskDsNotaExplicativa)
        Me.Controls.Add(Me.fraDados)
        Me.fraDados.Controls.Add(Me.mskDtInicial)
        Me.fraDados.Controls.Add(Me.mskCdGrupoUG)
        Me.fraDados.Controls.Add(Me.mskDtFinal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraXML.ResumeLayout(False)
        CType(Me.mskNomeArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNotaExplicativa.ResumeLayout(False)
        CType(Me.mskDsNotaExplicativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados.ResumeLayout(False)
        CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdGrupoUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents fraXML As SUFrame
    Public WithEvents mskNomeArquivo As SUMask
    Public WithEvents fraNotaExplicativa As SUFrame
    Public WithEvents mskDsNotaExplicativa As SUMask
    Public WithEvents fraDados As SUFrame
    Public WithEvents mskDtInicial As SUMask
    Public WithEvents mskCdGrupoUG As SUMask
    Public WithEvents mskDtFinal As SUMask
    Public WithEvents sbbButtonBar As SUButtonBar
End Class
