' Turns a rule-engine field code and its stored value into readable description text, returned
' through parRetorno. It picks a branch by field name, then either returns fixed text or reads a
' description column from the integration database. The function returns True when the Select
' finishes and False after an error or a failed recordset creation. An unrecognised field name
' leaves parRetorno untouched and still returns True. Each query is built in the shared glbSQL,
' which is overwritten on every call.
Imports VBLibrary
Imports SULibrary

Module modPP_ConsultaMotorRegras

    Public Function fugPP_MotorRegrasDescricao(ByVal parCampo As String, ByVal parValor As String, ByRef parRetorno As String) As Boolean

        Dim rst As DAORecordset

        On Error GoTo EH
        ' Defaults to False so that every Exit Function before the end reports failure.
        fugPP_MotorRegrasDescricao = False

        ' Uppercasing the field name makes the first name in each Case match regardless of case.
        Select Case UCase(parCampo)

            Case UCase("PP_CDSUBOPERACAOBAIXA")

                ' Val reads leading digits and yields 0 for non-numeric text, so "12abc" queries
                ' code 12.
                glbSQL = "SELECT DsTpBaixa FROM TipoBaixa WHERE cdTpBaixa = " & Val(parValor)
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, TipoRecordset.TIPO_DYNASET, 2, rst) Then Exit Function

                If Not rst.EOF Then

                    parRetorno = rst("DsTpBaixa").Value

                Else

                    ' The first recordset is closed before rst is reused for the fallback query.
                    rst.Close()

                    ' When no write-off type matches, it falls back to the accounting event with
                    ' the same code that is flagged for depreciation write-off.
                    glbSQL = "SELECT DsEventoContabil FROM EventoContabil WHERE CdEventoContabil = " & Val(parValor)
                    glbSQL = glbSQL & " AND InBaixaDepreciacao = " & True
                    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, TipoRecordset.TIPO_DYNASET, 2, rst) Then Exit Function

                    If Not rst.EOF Then

                        parRetorno = rst("DsEventoContabil").Value

                    End If

                End If

                rst.Close()

            Case UCase("PP_CDSUBOPERACAOINGRESSO")

                ' Codes 16, 17 and 18 are answered without the database. The test compares exact
                ' strings, so "016" goes to the query instead.
                If parValor = "16" Then

                    parRetorno = "Valor Complementar - Compra"

                ElseIf parValor = "17" Then

                    parRetorno = "Valor Complementar - Construção"

                ElseIf parValor = "18" Then

                    parRetorno = "Valor Complementar - Outras Incorporações"

                Else

                    glbSQL = "SELECT DsTpIngresso FROM TipoIngresso WHERE cdTpIngresso = " & Val(parValor)
                    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, TipoRecordset.TIPO_DYNASET, 2, rst) Then Exit Function

                    If Not rst.EOF Then parRetorno = rst("DsTpIngresso").Value

                    rst.Close()

                End If

            Case UCase("PP_CDSUBOPERACAOAVALIACAO")

                glbSQL = "SELECT DsEventoContabil FROM EventoContabil WHERE CdEventoContabil = "
                ' The string is compared numerically against the cases: 2 reads event 31, 3 reads
                ' event 32, and anything else reads 99. Non-numeric text fails the conversion and
                ' goes to the error handler.
                Select Case parValor

                    Case 2
                        glbSQL = glbSQL & "31"

                    Case 3
                        glbSQL = glbSQL & "32"

                    Case Else
                        glbSQL = glbSQL & "99"

                End Select

                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, TipoRecordset.TIPO_DYNASET, 2, rst) Then Exit Function

                If Not rst.EOF Then parRetorno = rst("DsEventoContabil").Value

                rst.Close()

            Case UCase("PP_CDCLASSIFICACAO"), "PP_CDCLASSIFICACAOORI", "PP_CDCLASSIFICACAODEST"

                ' The value is trimmed and its single quotes are doubled so it can sit inside a
                ' SQL string literal, so O'X becomes 'O''X'.
                glbSQL = "Select DsClassificacao FROM Classificacao " &
                         "  WHERE cdclassificacao = '" & Replace(Trim(parValor), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseIntegracao, TipoRecordset.TIPO_DYNASET, 2, rst) Then Exit Function

                If Not rst.EOF Then
                    parRetorno = rst("dsClassificacao").Value
                Else
                    ' Unlike the other lookups, this branch clears the result when nothing is
                    ' found.
                    parRetorno = ""
                End If

                rst.Close()

            Case UCase("PP_INMOVTOAJUSTE")

                ' Only 0, 1 and 2 have text. Any other value leaves parRetorno unchanged.
                Select Case parValor

                    Case 0
                        parRetorno = "Não (Movimentação Normal)"

                    Case 1
                        parRetorno = "Estorno com origem em exercício anterior"

                    Case 2
                        parRetorno = "Estorno com origem no mesmo exercício"

                End Select

        End Select

        fugPP_MotorRegrasDescricao = True

        Exit Function
EH:
        ' Shows the translated error with style 16, the critical-icon message box, and returns
        ' False.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function

        Resume

    End Function

End Module
