' Validates the lot numbers typed for a procurement process, for a copy of one or for each linked
' requisition. Callers first call Inicializa with the state code, the table-price flag and, as
' needed, requisitions, the process or lots. The public checks then fill the private lot
' container, from the caller or by SQL. NormalizaCampoLote reduces it to one NR_LOTE column,
' grouped and ordered. Each check returns False on a rule break and leaves the reason in Mensagem.
' Zero-lot and ascending-sequence rules apply only when the state code is "SP".
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class clsDigitacaoLotes

    Private glfsgUF As String = ""
    Private glfInMaiorDescTabela As Boolean
    ''' <summary>
    ''' Working lot list. NormalizaCampoLote replaces it with a new container holding only NR_LOTE,
    ''' so after the first check any other columns are gone.
    ''' </summary>
    Private glfLotes As clsContainer
    Private glfRequisicoes As clsContainer
    ''' <summary>
    ''' Set only when a check fails, and cleared only by ValidaDigitacaoLotesRequisicoes. After a
    ''' success it may still hold text from an earlier failure.
    ''' </summary>
    Private glfMensagem As String = ""
    Private glfProcesso As clsProcessoLicitatorio

    Public ReadOnly Property Mensagem() As String
        Get
            Return glfMensagem
        End Get
    End Property


    ''' <summary>
    ''' Always starts with a new lot container, filled from parLotes when one is given. Requisitions
    ''' and process are replaced only when non-Nothing, so passing Nothing keeps values from an
    ''' earlier call.
    ''' </summary>
    Public Sub Inicializa(ByVal parSgUF As String, Optional ByVal parInMaiorDescTabela As Boolean = False, _
                           Optional ByVal parRequisicoes As clsContainer = Nothing, _
                           Optional ByVal parProcesso As clsProcessoLicitatorio = Nothing, _
                           Optional ByVal parLotes As clsContainer = Nothing)

        glfsgUF = parSgUF
        glfInMaiorDescTabela = parInMaiorDescTabela

        glfLotes = New clsContainer
        If parLotes IsNot Nothing Then
            glfLotes.LoadFromContainer(parLotes)
        End If

        If parRequisicoes IsNot Nothing Then
            glfRequisicoes = parRequisicoes
        End If

        If parProcesso IsNot Nothing Then
            glfProcesso = parProcesso
        End If

    End Sub

    ''' <summary>
    ''' Zero checks run first, then the SP sequence rule. The gap is measured from 0, so the first
    ''' lot must be 1. Example: lots 1,2,4 fail at 4 because 4-2=2; lots 2,3 fail at once because
    ''' 2-0=2.
    ''' </summary>
    Public Function ValidaDigitacaoLotes() As Boolean
        ValidaDigitacaoLotes = False

        ' Makes sure NR_LOTE exists and is ordered before the walk below. ValidaDigitacaoLotesZero
        ' normalizes again, which only rebuilds the same single column.
        Call NormalizaCampoLote()

        If ValidaDigitacaoLotesZero() Then

            If glfsgUF = "SP" Then
                Dim lnLoteAnterior As Integer = 0
                glfLotes.MoveFirst()

                ' Processes whose complement points to an origin process (ID above 0) skip the
                ' sequence rule, but still pass through the zero checks above.
                If Not ExisteProcessoOrigem() Then
                    glfLotes.MoveFirst()
                    Do While Not glfLotes.EOF
                        If glfLotes.Fields("NR_LOTE").AsInteger - lnLoteAnterior > 1 Then
                            glfMensagem = "A prestação de contas AUDESP obriga que a digitação de lote inicie em 1 e seja sequencial."
                            Exit Function
                        End If
                        lnLoteAnterior = glfLotes.Fields("NR_LOTE").AsInteger
                        glfLotes.MoveNext()
                    Loop
                End If
            End If

            ValidaDigitacaoLotes = True

        End If

    End Function

    ''' <summary>
    ''' Exceptions show an error box and fall through with the function's default value, False.
    ''' </summary>
    Public Function ValidaDigitacaoLotesZero() As Boolean

        Try
            Call NormalizaCampoLote()
            ValidaDigitacaoLotesZero = False

            ' The list is ordered ascending, so when the first record holds 0 a zero lot is
            ' present. For SP this is rejected before the mixed-zero check.
            If glfsgUF = "SP" Then
                glfLotes.MoveFirst()
                If glfLotes.Fields("NR_LOTE").AsInteger = 0 Then
                    glfMensagem = "Foi identificado lote 0 (zero), situação não permitida pela prestação de contas AUDESP."
                    Exit Function
                End If
            End If

            ' Outside SP, lots that are all zero are accepted; only a mix of zero and non-zero
            ' lots fails.
            If Not ValidaDigitacaoLotesZeroDifZero() Then Exit Function

            ValidaDigitacaoLotesZero = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Checks one lot number as it is typed, without touching the container. Only an SP entry of 0
    ''' fails, and it reuses the sequence message.
    ''' </summary>
    Public Function ValidaDigitacaoLoteZero(ByVal parNrLoteDigitado As Integer) As Boolean

        ValidaDigitacaoLoteZero = False

        If glfsgUF = "SP" And parNrLoteDigitado = 0 Then
            glfMensagem = "A prestação de contas AUDESP obriga que a digitação de lote inicie em 1 e seja sequencial."
        Else
            ValidaDigitacaoLoteZero = True
        End If

    End Function

    ''' <summary>
    ''' Runs the full lot validation and prefixes the reason with a refusal line, so Mensagem reads
    ''' as two lines.
    ''' </summary>
    Public Function ValidaDigitacaoLotesRemanejamento() As Boolean
        ValidaDigitacaoLotesRemanejamento = False

        If Not ValidaDigitacaoLotes() Then
            glfMensagem = "Remanejamento de Lotes não permitido." & vbCrLf & glfMensagem

        Else
            ValidaDigitacaoLotesRemanejamento = True
        End If

    End Function

    ''' <summary>
    ''' Needs glfProcesso to be set. Each query aliases its lot column as NR_LOTE, so normalization
    ''' finds it directly. The source table depends on table-price mode, then on whether the process
    ''' is homologated.
    ''' </summary>
    Public Function ValidaDigitacaoLotesCopiaProcesso()
        Dim lnSQL As String = Nothing
        ValidaDigitacaoLotesCopiaProcesso = False

        If glfInMaiorDescTabela Then
            lnSQL = lnSQL & " SELECT DISTINCT NR_LOTE"
            lnSQL = lnSQL & "   FROM TABELA_PRECO_PROCESSO"
            lnSQL = lnSQL & "  WHERE DT_ANO_PROCESSO = " & glfProcesso.DtAnoProcesso
            lnSQL = lnSQL & "    AND NR_PROCESSO = " & glfProcesso.NrProcesso
            lnSQL = lnSQL & "  ORDER BY NR_LOTE"
        Else
            If glfProcesso.IsProcessoHomologado Then
                lnSQL = lnSQL & " SELECT DISTINCT NUMERO_LOTE as NR_LOTE"
                lnSQL = lnSQL & "   FROM INSCON_ITEM"
                lnSQL = lnSQL & " WHERE ID_PROCESSOLICITATORIO = " & glfProcesso.PKID
                lnSQL = lnSQL & "  ORDER BY NUMERO_LOTE"
            Else
                lnSQL = lnSQL & " SELECT DISTINCT Lote as NR_LOTE"
                lnSQL = lnSQL & "   FROM ITEMOBJETO"
                lnSQL = lnSQL & "  WHERE ID_PROCESSOLICITATORIO = " & glfProcesso.PKID
                lnSQL = lnSQL & "  ORDER BY Lote"
            End If
        End If

        ' When LoadFromSQL returns False, validation is skipped and the method returns True.
        If glfLotes.LoadFromSQL(lnSQL) AndAlso Not ValidaDigitacaoLotes() Then

            glfMensagem = "Cópia do Processo não permitida." & vbCrLf & glfMensagem

        Else
            ValidaDigitacaoLotesCopiaProcesso = True
        End If

    End Function

    ''' <summary>
    ''' Needs glfRequisicoes to be set. Each requisition's lots are loaded into the same container
    ''' and validated. The first failure stops the loop, and Mensagem names that requisition as
    ''' number/year.
    ''' </summary>
    Public Function ValidaDigitacaoLotesRequisicoes() As Boolean
        Dim lnSQL As String = ""
        ValidaDigitacaoLotesRequisicoes = False
        glfMensagem = Nothing

        glfRequisicoes.MoveFirst()
        Do While Not glfRequisicoes.EOF
            lnSQL = Nothing
            ' In table-price mode, the requisition's year and number feed TABELA_PRECO_PESQUISA;
            ' otherwise they feed ITEMPESQUISA.
            If glfInMaiorDescTabela Then
                lnSQL = lnSQL & " SELECT DISTINCT NR_LOTE"
                lnSQL = lnSQL & "   FROM TABELA_PRECO_PESQUISA"
                lnSQL = lnSQL & "  WHERE DT_ANO_PESQUISA = " & glfRequisicoes.Fields("dtAnoExercicio").Value
                lnSQL = lnSQL & "    AND NR_PESQUISA = " & glfRequisicoes.Fields("nrRequisicao").Value
                lnSQL = lnSQL & "  ORDER BY NR_LOTE"
            Else
                lnSQL = lnSQL & " SELECT DISTINCT Lote as NR_LOTE"
                lnSQL = lnSQL & "   FROM ITEMPESQUISA"
                lnSQL = lnSQL & "  WHERE dtAnoPesquisa = " & glfRequisicoes.Fields("dtAnoExercicio").Value
                lnSQL = lnSQL & "    AND nrPesquisa = " & glfRequisicoes.Fields("nrRequisicao").Value
                lnSQL = lnSQL & "  ORDER BY Lote"
            End If

            ' A requisition whose lots fail to load is skipped rather than treated as a failure.
            If glfLotes.LoadFromSQL(lnSQL) Then
                If Not ValidaDigitacaoLotes() Then

                    glfMensagem = "Formalização não permitida para a requisição " & glfRequisicoes.Fields("nrRequisicao").Value & _
                        "/" & glfRequisicoes.Fields("dtAnoExercicio").Value & "." & vbCrLf & glfMensagem
                    Exit Function
                End If
            End If
            glfRequisicoes.MoveNext()
        Loop
        ValidaDigitacaoLotesRequisicoes = True
    End Function

    ''' <summary>
    ''' Copies the given column into NR_LOTE on every row; NR_LOTE must already exist.
    ''' </summary>
    Private Sub CopiaCampoLote(ByVal parnmCampo As String)
        glfLotes.MoveFirst()
        Do While Not glfLotes.EOF
            glfLotes.Fields("NR_LOTE").Value = glfLotes.Fields(parnmCampo).Value
            glfLotes.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Sources may name the lot column NR_LOTE, Lote or nrLote. NR_LOTE is added and filled from
    ''' Lote first, else nrLote, else left empty. All rows are then copied into a new one-column
    ''' container.
    ''' </summary>
    Private Sub NormalizaCampoLote()

        Dim loCursorLote As New clsContainer
        Try
            If Not glfLotes.FieldExists("NR_LOTE") Then
                glfLotes.AddField("NR_LOTE", enuContainerDataType.adVarNumber)
                If glfLotes.FieldExists("Lote") Then
                    Call CopiaCampoLote("Lote")
                ElseIf glfLotes.FieldExists("nrLote") Then
                    Call CopiaCampoLote("nrLote")
                End If
            End If

            loCursorLote.LoadFromContainer(glfLotes)

            glfLotes = New clsContainer
            glfLotes.AddField("NR_LOTE", enuContainerDataType.adVarNumber)
            loCursorLote.MoveFirst()
            Do While Not loCursorLote.EOF
                glfLotes.Insert()
                glfLotes.Fields("NR_LOTE").Value = loCursorLote.Fields("NR_LOTE").Value
                loCursorLote.MoveNext()
            Loop
            loCursorLote = Nothing

            ' The sequence loop in ValidaDigitacaoLotes reads lots in this grouped, ascending
            ' NR_LOTE order.
            glfLotes.GroupBy("NR_LOTE")

            glfLotes.OrderBy("NR_LOTE")
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Function ValidaDigitacaoLotesZeroDifZero() As Boolean
        ValidaDigitacaoLotesZeroDifZero = False
        ' Fails only when both a zero lot and a non-zero lot are present. For example 0,0 passes,
        ' 1,2 passes, and 0,1 fails.
        If glfLotes.Locate("NR_LOTE", 0) Then
            If glfLotes.LocateWhere("NR_LOTE <> 0", True) Then
                glfMensagem = "Existem lotes cadastrados com zeros e diferente de zeros." & vbCrLf & _
                    "Inclusão não poderá ser efetuada."
                Exit Function
            End If
        End If
        ValidaDigitacaoLotesZeroDifZero = True
    End Function

    ''' <summary>
    ''' True only when the process, its complement and a positive complement ID all exist. Any
    ''' missing link gives False.
    ''' </summary>
    Private Function ExisteProcessoOrigem() As Boolean
        Try
            ExisteProcessoOrigem = False
            If glfProcesso Is Nothing Then
                Exit Function
            End If
            If glfProcesso.ProcessoComplemento Is Nothing Then
                Exit Function
            End If
            If glfProcesso.ProcessoComplemento.ID_PROCESSO_LICITATORIO > 0 Then
                ExisteProcessoOrigem = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
