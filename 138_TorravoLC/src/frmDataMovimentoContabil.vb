' Lets the user confirm or change a movement date and hands the result back through two
' properties. The caller seeds DataMovimento, usually through AtualizaDataMovimento, and then
' opens the form with ChamaFormulario. The Limpa button handler copies the stored date into the
' masked field. The field is validated on Leave, and validated again when a button-bar event
' confirms. On confirmation the parsed date is saved, DadosConfirmados becomes True and the form
' unloads. Any exception in a handler goes to ExibeException.
Imports System.Data.SqlClient
Imports VBLibrary
Imports VBLibrary.VB6Functions
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports [AS].Comum.modTrataErrosCompat


Public Class frmDataMovimentoContabil

    Dim _primeiraVez As Boolean
    Dim _DataMovimento As Date
    ''' <summary>
    ''' Stays False unless the confirm handler gets past validation, so False means the user left
    ''' without confirming.
    ''' </summary>
    Dim _DadosConfirmados As Boolean

    Public Property DataMovimento() As Date
        Get
            Return _DataMovimento
        End Get
        Set(ByVal Value As Date)
            _DataMovimento = Value
        End Set
    End Property

    Public Property DadosConfirmados() As Boolean
        Get
            Return _DadosConfirmados
        End Get
        Set(ByVal Value As Boolean)
            _DadosConfirmados = Value
        End Set
    End Property

#Region " Inicialização "

    Private Sub frmDataMovimentoContabilizacao_Load()

        Try

            subInicializaForm(Me)

            _primeiraVez = True

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub frmDataMovimentoContabilizacao_Paint()

        Try

            ' The flag is set in the Load routine and cleared here, so the field is filled once
            ' and later runs do not overwrite what the user typed.
            If _primeiraVez Then

                _primeiraVez = False

                sbbButtonBar_Limpa()

            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

#End Region

#Region " sbbButtonBar "

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' If the caller never set DataMovimento, this shows Date's default value.
            mskDataMovimento.Text = DataMovimento.ToString

            supVoltaCampo(mskDataMovimento)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

#End Region

#Region " mskDataMovimento "

    Private Sub mskDataMovimento_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskDataMovimento.Leave

        Try

            dataEhValido()

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The checks run in order: filled, then format, then not in the future. Each failure passes
    ''' the field to a helper.
    ''' </summary>
    Private Sub dataEhValido()

        ' CAMPO TEM QUE ESTAR PREENCHIDO
        If Not (supCampoPreenchido(mskDataMovimento)) Then
            LancaSilentAbort(mskDataMovimento)
        End If

        ' VALIDA A DATA QUANTO AO SEU FORMATO
        If Not supValidaData(mskDataMovimento, "") Then
            LancaSilentAbort(mskDataMovimento)
        End If

        ' DateDiff counts days from the entered date to today. For example, tomorrow gives -1 and
        ' is rejected, while today gives 0 and is accepted.
        If VB6VariantMethods.DateDiff6("d", mskDataMovimento.Text, Today, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            LancaMsgInterrupcao("Data de movimento não pode ser maior que a data atual.", mskDataMovimento)
        End If

    End Sub
#End Region

#Region " OutrosEventos "

    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos

        Try

            dataEhValido()

            ' Validation runs first so the text has already passed the date-format check before
            ' CDate parses it.
            DataMovimento = CDate(mskDataMovimento.Text)

            DadosConfirmados = True

            ' Both properties are set before unloading, so the caller can read them once the form
            ' closes.
            Unload6(Me)

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub

#End Region

#Region " Operações "

    ''' <summary>
    ''' Call this before ChamaFormulario so the Limpa handler shows the intended date.
    ''' </summary>
    Public Sub AtualizaDataMovimento(ByVal dataReferencia As Date)

        DataMovimento = dataReferencia

    End Sub

    Public Sub ChamaFormulario(ByVal parFormPai As Object)

        ' MDIChild is set before ExibeFormulario, so the form is shown as a child of parFormPai.
        MDIChild = True

        Dim formModalMdi As New clsFormModalMdi

        formModalMdi.ExibeFormulario(parFormPai, Me, Nothing, Nothing, Nothing)

    End Sub

#End Region

End Class
