' Acts as the service entry point. Inicializa reads path, mode and log path from an "@"-delimited
' string, switches on console logging in silent mode, and then creates and initializes a
' FinanceiroAmbiente. CriaComando maps command names to command objects. Finaliza ends and
' releases the environment, so it depends on Inicializa having run first.
Imports SULibrary

<System.Runtime.InteropServices.ProgId("MelroNex.FinanceiroServico")>
<VBLibrary.VB6Object("MelroNex.FinanceiroServico")>
Public Class FinanceiroServico
    Inherits SULibrary.JalbeniaInfra.ObjetoRemoto
    Implements SULibrary.JalbeniaInfra.IServico


    Private glfAmbiente As SULibrary.JalbeniaInfra.IAmbiente

    Private Function fgIServico_CriaComando(
                      ByVal parComando As String
                              ) As SULibrary.JalbeniaInfra.IComando Implements SULibrary.JalbeniaInfra.IServico.CriaComando
        ' A name not listed here falls back to ContabilidadeCM instead of failing.
        Select Case parComando

            Case "ValidacaoTceCM"
                Return New ValidacaoTceCM
            Case "AtualizaInformacoesCM"
                Return New AtualizaInformacoesCM
            Case "IntegracaoGP"
                Return New IntegracaoGP
            Case "IntegracaoContratos"
                Return New IntegracaoContratos
            Case "IntegracaoFornecedores"
                Return New IntegracaoFornecedores
            Case "IntegracaoUnidadeGestora"
                Return New IntegracaoUnidadeGestora
            Case "IntegracaoDadosInstituicao"
                Return New IntegracaoDadosInstituicao
            Case "IntegracaoInformeRendimentos"
                Return New IntegracaoInformeRendimentos
            Case "IntegracaoEmLiquidacao"
                Return New IntegracaoEmLiquidacao
            Case Else
                Return New ContabilidadeCM
        End Select
    End Function

    Private Sub subIServico_Finaliza() Implements SULibrary.JalbeniaInfra.IServico.Finaliza

        ' Finalizing the environment decrements the shared connection counter, which may close the
        ' integration connections.
        glfAmbiente.Finaliza()
        glfAmbiente = Nothing

    End Sub


    Private Sub subIServico_Inicializa(
                      ByVal parCaminho As String,
                      ByRef parTransacao As Object
                        ) Implements SULibrary.JalbeniaInfra.IServico.Inicializa

        Dim caminho As String
        Dim parametro As String
        Dim caminhoLog As String

        caminho = funRetiraParametro(parCaminho, 1)
        parametro = funRetiraParametro(parCaminho, 2)
        caminhoLog = funRetiraParametro(parCaminho, 3)

        ' Silent mode is configured before the environment is created, so console logging is in
        ' place while connections open.
        SubAtivaModoSilencioso(parametro, caminhoLog)


        glfAmbiente = New FinanceiroAmbiente

        glfAmbiente.Inicializa(caminho, parTransacao)

    End Sub

    ''' <summary>
    ''' Piece N is the text between the Nth "@" and the next one. For
    ''' "x@C:\d@MODO_SILENCIOSO@C:\log@", piece 1 is "C:\d" and piece 3 is "C:\log". A piece with no
    ''' closing "@" gives "". A string without "@" is returned whole for piece 1 and gives "" for
    ''' other pieces.
    ''' </summary>
    Private Function funRetiraParametro(parCaminho As String, parNumero As Int16) As String
        Dim i As Integer
        Dim Inicial As Integer
        Dim Numero As Integer

        Inicial = 1
        Numero = parNumero
        For i = 1 To Numero
            If InStr(Inicial, parCaminho, "@") > 0 Then
                Inicial = InStr(Inicial, parCaminho, "@") + 1
                If i = Numero Then
                    Dim teste1 As Integer
                    teste1 = InStr(Inicial, parCaminho, "@")
                    If teste1 > Inicial Then
                        funRetiraParametro = Mid(parCaminho, Inicial, InStr(Inicial, parCaminho, "@") - Inicial)
                    Else
                        funRetiraParametro = ""
                    End If
                    Exit For
                End If
            Else
                If parNumero = 1 Then
                    funRetiraParametro = parCaminho
                Else
                    funRetiraParametro = ""
                End If
                Exit For
            End If
        Next i
    End Function

    ''' INT de montagem modo silencioso
    Private Sub SubAtivaModoSilencioso(parParametro As String, parCaminhoLog As String)

        ' Equals makes an exact comparison. The console type is loaded by name, ignoring case and
        ' raising an error if it is not found, and the log path is passed to its constructor.
        If parParametro.Equals("MODO_SILENCIOSO") Then
            supConfiguraSULIB(
                Activator.CreateInstance(
                    Type.GetType("SULibrary.clsSULIBConsole, SULibrary", True, True),
                    parCaminhoLog)
                    )
        End If

    End Sub
End Class
