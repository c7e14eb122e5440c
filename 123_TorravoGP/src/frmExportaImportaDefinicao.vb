''' <summary>
''' Routes the events of this form's file-name box, formatting field, export and import options and
''' button bar to one controller. Each handler only forwards to the controller method of the same
''' name, so behaviour lives in the controller. The controller is built on first access to
''' Controlador and receives this form plus references to its controls.
''' </summary>
Public Class frmExportaImportaDefinicao
    Implements SULibrary.ISUFormControlado(Of clrExportaImportaDefinicao)

    Private glfControlador As clrExportaImportaDefinicao

    Public ReadOnly Property Controlador As clrExportaImportaDefinicao Implements SULibrary.ISUFormControlado(Of clrExportaImportaDefinicao).Controlador
        Get
            ' The first read builds and caches the controller, so every later event reaches the
            ' same instance and whatever state it keeps.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrExportaImportaDefinicao Implements SULibrary.ISUFormControlado(Of clrExportaImportaDefinicao).CriaAssociaControlador
        ' The object initializer runs after the constructor, so the constructor receiving Me
        ' cannot yet use these control properties.
        Return New clrExportaImportaDefinicao(Me) With {
            .txtNmArquivo = txtNmArquivo, .cmdAchaArquivo = cmdAchaArquivo,
            .optImporta = optImporta, .mskCdFormatacao = mskCdFormatacao, .sbbButtonBar = sbbButtonBar, .optExporta = optExporta
        }
    End Function

    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()

    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()

    End Sub

    ''' <summary>
    ''' The string argument passes through unchanged, and the controller interprets it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub

    Private Sub mskCdFormatacao_Enter() Handles mskCdFormatacao.Enter
        Controlador.mskCdFormatacao_Enter()

    End Sub

    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()

    End Sub

    Private Sub optExporta_Click() Handles optExporta.Click
        Controlador.optExporta_Click()

    End Sub

    Private Sub optImporta_Click() Handles optImporta.Click
        Controlador.optImporta_Click()

    End Sub

    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
