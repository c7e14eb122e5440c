' Base controller that hooks a form's Load and Paint events. On Load it marks the first paint as
' pending and runs subInicializaForm. On the next Paint it runs supLimpaForm once, but only when
' limpaPrimeiraVez is True. Exceptions raised in the constructor and in both handlers go to
' ExibeException instead of propagating.
Imports SUControls
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.Events

Public Class clsControllerBase(Of T As ISUForm)

    ''' <summary>
    ''' Set by Form_Load and cleared by the first Form_Paint, so the clear runs once per load.
    ''' </summary>
    Protected _primeiraVez As Boolean

    Private _limpaPrimeiraVez As Boolean
    Private _Form As T

    Protected ReadOnly Property Form As T
        Get
            Return _Form
        End Get

    End Property

    Public Sub New(ByVal form As T, Optional limpaPrimeiraVez As Boolean = True)
        Try

            _Form = form
            _limpaPrimeiraVez = limpaPrimeiraVez

            AdicionaEventosForm()

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub AdicionaEventosForm()
        ' Forms that are not an SUForm get no event handlers at all.
        If TypeOf CObj(Form) Is SUForm Then
            AddHandler DirectCast(TryCast(CObj(Form), SUForm), VB6Form).Paint, AddressOf Me.Form_Paint
            AddHandler DirectCast(TryCast(CObj(Form), SUForm), VB6Form).Load, AddressOf Me.Form_Load
        End If
    End Sub

    Protected Overridable Sub Form_Paint()
        Try
            If _limpaPrimeiraVez Then

                If _primeiraVez Then
                    _primeiraVez = False

                    supLimpaForm(Form)

                End If

            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Protected Overridable Sub Form_Load()
        Try

            _primeiraVez = True

            subInicializaForm(Form)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

End Class
