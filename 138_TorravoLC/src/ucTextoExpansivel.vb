' Wraps a masked text box in a captioned frame to make a reusable text field. Inicializa sets the
' caption and the length limit. The field copies on Ctrl+C and selects all on Ctrl+A. The expand
' button edits the text in a larger window and writes the result back. LeaveCampoTexto is raised
' only when the field passes supValidaCampo on leaving.
Imports SULibrary.modSULIB
Imports [AS].Comum
Public Class ucTextoExpansivel

#Region "#### EVENTOS ####"
    Public Event LeaveCampoTexto()
#End Region

#Region "#### PROPRIEDADES ####"

    Public Overrides Property [Text]() As String
        Get
            Return Me.mskTexto.Text
        End Get
        Set(ByVal value As String)
            Me.mskTexto.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Enabled and HabilitaEdicao both forward to the inner box's Enabled, so they read and set the
    ''' same state.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return Me.mskTexto.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.mskTexto.Enabled = value
        End Set
    End Property

    Public Property HabilitaEdicao() As Boolean
        Get
            Return mskTexto.Enabled
        End Get
        Set(ByVal value As Boolean)
            mskTexto.Enabled = value
        End Set
    End Property

#End Region

#Region "#### FUNCOES PUBLICAS ####"

    Public Sub Inicializa(nomeCampo As String, maxLenght As Short)
        Me.fraPrincipal.Text = nomeCampo
        Me.mskTexto.MaxLength = maxLenght
    End Sub

    Private Sub mskTexto_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskTexto.KeyDown
        Try
            ' Only the bare Ctrl mask matches, so Ctrl+Shift+C is ignored. Empty text is never
            ' placed on the clipboard.
            If shift = VBLibrary.VBRUN.ShiftConstants.vbCtrlMask Then
                Select Case keyCode
                    Case Asc("C")
                        If Me.mskTexto.Text <> "" Then Clipboard.SetText(Me.mskTexto.Text)
                    Case Asc("A")
                        Me.mskTexto.SelectAll()
                End Select
            End If
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub cmdExpandir_Click() Handles cmdExpandir.Click
        ' The caption, length limit and enabled state are passed along with the text, and
        ' txtSaida's value after the call is copied back into the field.
        Dim txtSaida As String = mskTexto.Text
        clsObservacaoExpandida.ChamaTelaObservacaoExpandida(txtSaida, mskTexto.MaxLength, mskTexto.Enabled, Me.fraPrincipal.Caption, Nothing)
        mskTexto.Text = txtSaida
    End Sub

    Public Sub Limpa()
        Me.mskTexto.Clear()
    End Sub

    Private Sub mskTexto_Leave(sender As Object, e As EventArgs) Handles mskTexto.Leave
        Try
            ' If the field fails validation, the handler returns without raising LeaveCampoTexto.
            If Not supValidaCampo(Me.mskTexto) Then Exit Sub
            RaiseEvent LeaveCampoTexto()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Public Sub ValidaTextoObrigatorio()
        ' An unfilled field hands control to LancaSilentAbort.
        If Not supCampoPreenchido(Me.mskTexto) Then LancaSilentAbort(Nothing)
    End Sub

#End Region
End Class
