' A modal dialog that shows an observation text in one field, capped at a given length, optionally
' read-only and with an optional informative frame. The last accepted text lives in glfObservacao
' and is read back through Observacao. Leaving the field stores the typed text only if
' supValidaCampo and the optional callback both accept it. OK checks the callback again before
' unloading. Limpa, which also runs on the first paint, reloads the last accepted text into the
' field.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms
Public Class frmObservacaoExpandida
    Private glfObservacao As String
    ''' <summary>
    ''' Makes the first Paint run Limpa once so the field is filled from the initial text; later
    ''' repaints leave typed text alone.
    ''' </summary>
    Private glfPrimeiraVez As Boolean = True

    Private CallBack As Func(Of String, Boolean)  'Função criada para possibilitar validar o Campo de Observação.

    Public ReadOnly Property Observacao As String
        Get
            Return glfObservacao
        End Get
    End Property


    ''' <summary>
    ''' Observacao starts as pObservacao, so a caller that never sees the field edited gets the
    ''' original text back. pPermiteEdicao False locks the field.
    ''' </summary>
    Public Sub New(ByVal pObservacao As String, ByVal pMaxLenght As Integer, ByVal pPermiteEdicao As Boolean, ByVal pTitulo As String, Optional ByVal pCallback As Func(Of String, Boolean) = Nothing, Optional ByVal pExibeInformativo As Boolean = False, Optional ByVal pInformativo As String = Nothing)
        InitializeComponent()
        glfObservacao = pObservacao
        mskObservacao.MaxLength = pMaxLenght
        mskObservacao.Locked6 = Not pPermiteEdicao
        Me.Caption = pTitulo
        CallBack = pCallback
        Me.fraInformativo.Visible = pExibeInformativo
        lblInformativo.Text = pInformativo
    End Sub

    Private Sub frmObservacaoExpandida_Paint() Handles Me.Paint
        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            Call sbbButtonBar_Limpa()
        End If
    End Sub

    Private Sub mskObservacao_Leave(sender As Object, e As EventArgs) Handles mskObservacao.Leave
        ' AndAlso runs the callback only after the basic field check passes, so glfObservacao
        ' keeps the last text that passed both.
        If supValidaCampo(mskObservacao) AndAlso ValidaCallback() Then
            glfObservacao = mskObservacao.Text
        End If
    End Sub

    ''' <summary>
    ''' Returns True when no callback was given. On rejection the field reverts to glfObservacao and
    ''' focus returns to it, so rejected text never reaches Observacao.
    ''' </summary>
    Private Function ValidaCallback() As Boolean
        If Not IsNothing(CallBack) Then
            If Not CallBack(mskObservacao.Text) Then
                mskObservacao.Text = glfObservacao
                Call supVoltaCampo(mskObservacao)
                Return False
            End If
        End If
        Return True
    End Function

    Public Sub ChamaFormulario(ByVal parFormPai As SUControls.ISUForm)
        Call ChamaTelaModalMDIChild(parFormPai, Me)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskObservacao.Text = glfObservacao
        ' Focus is sent back only when the field is editable.
        If Not mskObservacao.Locked6 Then
            Call supVoltaCampo(mskObservacao)
        End If
    End Sub

    Private Sub frmObservacaoExpandida_Load() Handles MyBase.Load
        Call subInicializaForm(Me)
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case name
                Case "OK"
                    ' OK validates the field text but does not copy it into glfObservacao; only
                    ' Leave does that.
                    If Not ValidaCallback() Then
                        Exit Sub
                    End If
                    Call VB6Methods.Unload6(Me)
            End Select

        Catch ex As Exception
            Call ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskObservacao_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskObservacao.KeyDown
        Try
            ' Shift must equal exactly the Ctrl mask. Ctrl+C copies the whole text, not the
            ' selection. An empty field makes Clipboard.SetText throw, which is handled by the
            ' Catch.
            If shift = vbCtrlMask Then
                Select Case keyCode
                    Case vbKeyA
                        mskObservacao.SelectAll()
                    Case vbKeyC
                        Clipboard.SetText(mskObservacao.Text)
                End Select
            End If

        Catch ex As Exception
            Call ExibeException(Nothing)
        End Try
    End Sub
End Class
