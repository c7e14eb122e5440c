' Collects a justification text in a dialog. The Grava button handler stores the typed text in
' JustificativaComponente and closes the form with DialogResult.OK. Callers then read the text
' through Justificativa or JustificativaComponente. The Limpa handler empties the text box.
Imports SULibrary.modSULIB
Imports [AS].Comum.modTrataErrosCompat

Public Class frmEsfingeJustificativa

    Private _IdRegistroOcorre As Integer
    Public ReadOnly Property IdRegistroOcorre() As Integer
        Get
            Return _IdRegistroOcorre
        End Get
    End Property

    Private _JustificativaComponente As String
    Public Property JustificativaComponente() As String
        Get
            Return _JustificativaComponente
        End Get
        Set(value As String)
            _JustificativaComponente = value
        End Set
    End Property

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            txtJustificativa.Text = ""
            supVoltaCampo(txtJustificativa)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        'filtra se o campo esta preenchido antes de chamar o controle para validar.
        If Not supCampoPreenchido(txtJustificativa) Then
            Exit Sub
        End If

        ' The text is stored before DialogResult is set, because setting DialogResult on a modal
        ' form ends ShowDialog and the caller reads the value right after.
        JustificativaComponente = txtJustificativa.Text
        sbbButtonBar.ClosingMessage = False
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_Load()
        supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' Read-only alias for JustificativaComponente; both return the same field.
    ''' </summary>
    Public ReadOnly Property Justificativa() As String
        Get
            Return JustificativaComponente
        End Get
    End Property
End Class
