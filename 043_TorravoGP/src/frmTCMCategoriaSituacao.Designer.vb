Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTCMCategoriaSituacao
    Inherits frmBase

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgMensagens As SUControls.SUGrid

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim SuistButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuistButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuistButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuistGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuistGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgMensagens = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMensagens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuistButtonBarButton1.AccessKey = "G"
        SuistButtonBarButton1.Default = True
        SuistButtonBarButton1.Text = "Grava"
        SuistButtonBarButton2.AccessKey = "E"
        SuistButtonBarButton2.CausesValidation = False
        SuistButtonBarButton2.Default = True
        SuistButtonBarButton2.Enabled = False
        SuistButtonBarButton2.Text = "Exclui"
        SuistButtonBarButton3.AccessKey = "L"
        SuistButtonBarButton3.CausesValidation = False
        SuistButtonBarButton3.Default = True
        SuistButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuistButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuistButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuistButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(643, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgMensagens
        '
        Me.trgMensagens.AutoRedraw = True
        Me.trgMensagens.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMensagens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMensagens.KeyPreview = True
        SuistGridColumn1.Editable = True
        SuistGridColumn1.Mask = "&&&&&"
        SuistGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuistGridColumn1.VListStyle = 0
        SuistGridColumn1.ZeroIsValid = False
        SuistGridLayout1.Columns.Add(SuistGridColumn1)
        Me.trgMensagens.Layouts.Add(SuistGridLayout1)
        Me.trgMensagens.Location = New System.Drawing.Point(8, 48)
        Me.trgMensagens.MarqueeStyle = SUControls.SUGridMarqueeStyle.mqNoMarquee
        Me.trgMensagens.Name = "trgMensagens"
        Me.trgMensagens.Size = New System.Drawing.Size(625, 196)
        Me.trgMensagens.TabIndex = 0
        Me.trgMensagens.UserLayout = False
        '
        'frmTCMCategoriaSituacao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(643, 256)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgMensagens)
        Me.HelpContextID = 112223
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(179, 200)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMCategoriaSituacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Categoria da Situação"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMensagens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
