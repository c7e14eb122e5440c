''' <summary>
''' Shows an alert window with a message, a data grid and a details box, and leaves setup and detail
''' updates to clsAlertaGridController. The constructor builds the designer controls before it
''' creates the controller and hands it this form. Selecting a grid row passes that row to the
''' controller, and the details box supports Ctrl+A and Ctrl+C.
''' </summary>
Public Class frmAlertaGrid

    Dim _controller As clsAlertaGridController

    Public Sub New(tipoAlerta As enuTipoAlertaGrid,
                   mensagem As String,
                   lista As IList,
                   tituloJanela As String,
                   tituloGrid As String,
                   colunaAjustavel As String,
                   listaInfoColunas As List(Of Torravo.AS.clsASInfoColuna),
                   larguraJanela As Int32,
                   botaoFoco As enuBotaoFocoAlertaGrid,
                   campoDetalhes As String)

        InitializeComponent()

        ' InitializeComponent must run first so the controls already exist when the controller
        ' receives this form.
        _controller = New clsAlertaGridController(Me,
                                                  tipoAlerta,
                                                  mensagem,
                                                  lista,
                                                  tituloJanela,
                                                  tituloGrid,
                                                  colunaAjustavel,
                                                  listaInfoColunas,
                                                  larguraJanela,
                                                  botaoFoco,
                                                  campoDetalhes)
    End Sub

    Private Sub mskDetalhes_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDetalhes.KeyDown

        Try

            ' Shift must equal 2, the Ctrl flag, exactly. Combinations that also hold Shift or Alt
            ' give another value and fall through, so only plain Ctrl+A and Ctrl+C act.
            If Shift = 2 Then

                Select Case KeyCode

                    Case 65 'Ctrl+A
                        mskDetalhes.SelectAll()

                    Case 67 'Ctrl+C
                        Clipboard.SetText(mskDetalhes.Text)

                End Select

            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub agpDados_SelecionaRegistro(parRegistro As Object) Handles agpDados.SelecionaRegistro

        Try

            _controller.AtualizaDetalhes(parRegistro)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

End Class
