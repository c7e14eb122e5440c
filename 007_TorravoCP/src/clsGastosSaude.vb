''' -----------------------------------------------------------------------------
''' Projeto: ContasPublicas
''' Class:	clsGastosSaude
''' -----------------------------------------------------------------------------
Public Class clsGastosSaude
    ''' <summary>
    ''' Full nature-of-revenue code as last assigned. It starts empty, and VB compares Nothing equal
    ''' to an empty string, so funValidaNaturezaReceita treats an object whose NaturezaReceita was
    ''' never set as missing a nature.
    ''' </summary>
    Private locNaturezaReceita As String = ""
    ''' <summary>
    ''' Per-level pieces of the nature code. All eight are refilled together on each NaturezaReceita
    ''' assignment, so they always describe the latest code.
    ''' </summary>
    Private locNivel1 As String = ""
    Private locNivel2 As String = ""
    Private locNivel3 As String = ""
    Private locNivel4 As String = ""
    Private LocNivel5 As String = ""
    Private locNivel6 As String = ""
    Private locNivel7 As String = ""
    Private locNivel8 As String = ""

    ''' <summary>
    ''' Year handed in through Inicializa.
    ''' </summary>
    Private locExercicio As Short

    ''' <summary>
    ''' Full source/destination code. glfOrigem and glfDestinacao are derived from it in the
    ''' FonteDestinacao setter, and from 2022 on glfDestinacao alone decides the SUS and credit
    ''' totals.
    ''' </summary>
    Private glfFonteDestinacao As String
    Private glfOrigem As String
    Private glfDestinacao As String

    ''' <summary>
    ''' Passa exercício para a classe.
    ''' </summary>
    Public Sub Inicializa(ByVal parExercicio As Short)
        locExercicio = parExercicio
    End Sub

    ''' <summary>
    ''' Recebe natureza da receita e separa por nível.
    ''' </summary>
    Public Property NaturezaReceita() As String
        Get
            NaturezaReceita = locNaturezaReceita
        End Get
        Set(ByVal Value As String)
            ' The raw code is kept before splitting, so the getter returns exactly what was
            ' assigned and TotalizarImpostoseTransferencias can pass it on unchanged to
            ' clsGastosEnsino.
            locNaturezaReceita = Value
            'Desmembro o valor em nível
            locNivel1 = fugRetornaValorNivel(Value, 1)
            locNivel2 = fugRetornaValorNivel(Value, 2)
            locNivel3 = fugRetornaValorNivel(Value, 3)
            locNivel4 = fugRetornaValorNivel(Value, 4)
            LocNivel5 = fugRetornaValorNivel(Value, 5)
            locNivel6 = fugRetornaValorNivel(Value, 6)
            locNivel7 = fugRetornaValorNivel(Value, 7)
            locNivel8 = fugRetornaValorNivel(Value, 8)
        End Set
    End Property

    ''' <summary>
    ''' Atribui o valor da fonte e destinação à classe.
    ''' </summary>
    Public Property FonteDestinacao() As String
        Get
            FonteDestinacao = glfFonteDestinacao
        End Get
        Set(ByVal Value As String)
            glfFonteDestinacao = Value
            ' Origin is the first character and destination is characters 3 to 5, so "1.600" gives
            ' origem "1" and destinacao "600". A shorter value gives shorter or empty parts rather
            ' than an error.
            glfOrigem = Left(Value, 1)
            glfDestinacao = Mid(Value, 3, 3)
        End Set
    End Property


    ''' <summary>
    ''' Imposto, taxa e multa com vinculação
    ''' </summary>
    Public Function TotalizarReceita(ByVal parReceitasSaude As Receitas_Saude) As Boolean
        ' Raises error 9999 when no nature was set, before any year-based branch runs. Its Boolean
        ' result is not used.
        funValidaNaturezaReceita()

        ' There is no Case Else, so any other Receitas_Saude value leaves the function returning
        ' its default False.
        Select Case parReceitasSaude
            Case Receitas_Saude.Transferencias_do_SUS_Uniao
                'Se a fonte e destinação for 300 -> Transferencias do SUS da União para Saude
                If glbExercicio >= 2022 Then
                    ' From 2022 on, the nature code is ignored and only the three-digit
                    ' destination from FonteDestinacao counts. Here any of 600 to 603 qualifies.
                    TotalizarReceita = (glfDestinacao = "600") OrElse (glfDestinacao = "601") OrElse (glfDestinacao = "602") OrElse (glfDestinacao = "603")
                Else
                    ' Before 2022 the test uses the nature levels instead, and either prefix
                    ' 1.7.1.8.3.1 or 2.4.1.8.3.1 counts.
                    TotalizarReceita = funComparaNaturezaAteNivel6(1, 7, 1, 8, 3, 1) OrElse funComparaNaturezaAteNivel6(2, 4, 1, 8, 3, 1)
                End If

            Case Receitas_Saude.Transferencias_do_SUS_Estados
                'Se a fonte e destinação for 301 -> Transferencias do SUS dos estados para a saude
                If glbExercicio >= 2022 Then
                    TotalizarReceita = (glfDestinacao = "621")
                Else
                    ' Same pattern as the Uniao case, with level 3 equal to 2 instead of 1.
                    TotalizarReceita = funComparaNaturezaAteNivel6(1, 7, 2, 8, 3, 1) OrElse funComparaNaturezaAteNivel6(2, 4, 2, 8, 3, 1)
                End If

            Case Receitas_Saude.Transferencias_do_SUS_Municipio
                If glbExercicio >= 2022 Then
                    TotalizarReceita = (glfDestinacao = "622")
                Else
                    ' Only the single prefix 1.7.3.8.1.1 is checked for this year range.
                    TotalizarReceita = funComparaNaturezaAteNivel6(1, 7, 3, 8, 1, 1)
                End If

            Case Receitas_Saude.OperacoesCreditodaSaude
                If glbExercicio >= 2022 Then
                    ' From 2022 on, destination 634 alone marks health credit operations.
                    TotalizarReceita = (glfDestinacao = "634")
                Else
                    'Se a fonte e destinação for 501 ou 502 -> Operações de crédito internas  || Operações de crédito externas
                    TotalizarReceita = funComparaNaturezaAteNivel6(2, 1, 1, 8, 1, 2) OrElse funComparaNaturezaAteNivel6(2, 1, 2, 8, 1, 2)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Funcao que verifica se a receita e considerada imposto para calculo de aplicação minima em saude.
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Function TotalizarImpostoseTransferencias() As Boolean
        funValidaNaturezaReceita()
        If glbExercicio >= 2022 Then
            ' Six-level entries require levels 1 to 6 to match. Five-level entries accept any
            ' sixth level, so 1.1.1.2.50 matches whatever follows level 5. OrElse stops at the
            ' first hit.
            TotalizarImpostoseTransferencias =
            (funComparaNaturezaAteNivel6(1, 1, 1, 3, 3, 1) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 3, 3, 4) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 8, 1, 1) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 8, 1, 4) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 8, 2, 3) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 8, 2, 4) OrElse
             funComparaNaturezaAteNivel6(1, 7, 1, 8, 1, 2) OrElse
             funComparaNaturezaAteNivel6(1, 7, 1, 8, 1, 5) OrElse
             funComparaNaturezaAteNivel6(1, 7, 1, 8, 6, 1) OrElse
             funComparaNaturezaAteNivel6(1, 7, 2, 8, 1, 1) OrElse
             funComparaNaturezaAteNivel6(1, 7, 2, 8, 1, 2) OrElse
             funComparaNaturezaAteNivel6(1, 7, 2, 8, 1, 3) OrElse
             funComparaNaturezaAteNivel5(1, 1, 1, 2, 50) OrElse
             funComparaNaturezaAteNivel5(1, 1, 1, 2, 53) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 4, 51, 1) OrElse
             funComparaNaturezaAteNivel6(1, 1, 1, 4, 51, 2) OrElse
             funComparaNaturezaAteNivel6(1, 7, 1, 1, 51, 1) OrElse
             funComparaNaturezaAteNivel5(1, 7, 1, 1, 52) OrElse
             funComparaNaturezaAteNivel5(1, 7, 2, 1, 51) OrElse
             funComparaNaturezaAteNivel5(1, 7, 2, 1, 50) OrElse
             funComparaNaturezaAteNivel5(1, 7, 2, 1, 52) OrElse
             funComparaNaturezaAteNivel5(1, 7, 1, 9, 51))
        Else
            ' Before 2022 the decision is delegated to clsGastosEnsino, which receives this
            ' object's nature code. OrElse skips the transfers check when TotalizaImpostos already
            ' returns True.
            Dim objGastosEnsino As New clsGastosEnsino
            TotalizarImpostoseTransferencias = False
            objGastosEnsino.NaturezaReceita = NaturezaReceita
            If objGastosEnsino.TotalizaImpostos() OrElse objGastosEnsino.TotalizaTransfConstitucionais() Then
                TotalizarImpostoseTransferencias = True
            End If

            objGastosEnsino = Nothing
        End If
    End Function

    ''' <summary>
    ''' verifica se a natureza e comparada a partir do nivel 5.
    ''' </summary>
    Private Function funComparaNaturezaAteNivel5(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short) As Boolean
        ' AndAlso stops at the first level that differs. Each stored level is text compared with a
        ' Short, so VB converts it to a number first, and "01" matches 1.
        funComparaNaturezaAteNivel5 = (locNivel1 = parNivel1) AndAlso
                                (locNivel2 = parNivel2) AndAlso
                                (locNivel3 = parNivel3) AndAlso
                                (locNivel4 = parNivel4) AndAlso
                                (LocNivel5 = parNivel5)
    End Function

    ''' <summary>
    ''' Função que faz a comparação da Natureza de acordo com o nivel passado.
    ''' </summary>
    Private Function funComparaNaturezaAteNivel6(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, ByVal parNivel6 As Short) As Boolean
        ' Same test as funComparaNaturezaAteNivel5 plus level 6, so any code that matches here
        ' also matches the five-level call with the same first five values.
        funComparaNaturezaAteNivel6 = (locNivel1 = parNivel1) AndAlso
                                (locNivel2 = parNivel2) AndAlso
                                (locNivel3 = parNivel3) AndAlso
                                (locNivel4 = parNivel4) AndAlso
                                (LocNivel5 = parNivel5) AndAlso
                                (locNivel6 = parNivel6)
    End Function


    ''' <summary>
    ''' Verifica se foi atribuido valor à classe.
    ''' </summary>
    Private Function funValidaNaturezaReceita() As Boolean
        ' The function never assigns its result, so it returns False when a nature is present.
        ' Otherwise Err.Raise interrupts the caller.
        If locNaturezaReceita = Nothing Then
            Err.Raise(9999, , "Não foi informado a natureza da receita (clsGastosSaude).")

        End If
    End Function
End Class
