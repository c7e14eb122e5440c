' Handles focus, keyboard and mouse events for the value and interval text boxes, and holds
' helpers that check lines of the shared LocMovimento array and the database. Each box strips its
' mask on entry, passes keys to a shared special-key routine, validates and fills a default on
' exit, and clears the selection on mouse-up in the desktop environment. Leaving the main value
' box or the upper value bound calls ReabreArquivo once the checked fields are valid. The grid
' helpers index LocMovimento by column first and row second. One helper rewrites matrícula text in
' that array in place, and another sets the shared LoccdMatricula field used in its query.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador

    Public Sub txtIntervaloAte_Enter()

        Try

            ' The mask is removed on entry so the raw number is edited. The locRetorno field is
            ' shared by every Enter handler here.
            txtIntervaloAte.Text = supTiraMascara(txtIntervaloAte.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' The box and KeyCode go to the shared routine so it can act on special keys for this
            ' field. The KeyPress handlers in this class are empty and add no filtering.
            supVerificaTeclasEspeciais(txtIntervaloAte, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtIntervaloAte_KeyPress(ByRef KeyAscii As Short)

    End Sub
    Public Sub txtIntervaloAte_Leave()

        Try

            ' An invalid field ends the handler before any default is written, so the box keeps
            ' the rejected text.
            If Not supValidaCampo(txtIntervaloAte) Then Exit Sub

            ' An empty upper bound becomes 999999999,99, which leaves the range with no practical
            ' ceiling. The comma is the decimal separator, matching the 0,00 default of the lower
            ' bounds.
            If txtIntervaloAte.Text = "" Then
                txtIntervaloAte.Text = "999999999,99"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtIntervaloAte_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            ' The inner TextBox is reached through late binding only in the desktop environment.
            ' Its selection length is set to zero, so a click does not leave text highlighted.
            If supAmbienteDesktop Then
                CObj(txtIntervaloAte).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtIntervaloDe_Enter()

        Try

            txtIntervaloDe.Text = supTiraMascara(txtIntervaloDe.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtIntervaloDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtIntervaloDe, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtIntervaloDe_KeyPress(ByRef KeyAscii As Short)

    End Sub
    Public Sub txtIntervaloDe_Leave()

        Try

            If Not supValidaCampo(txtIntervaloDe) Then Exit Sub

            If txtIntervaloDe.Text = "" Then
                ' An empty lower bound becomes 0,00, so the interval starts from zero.
                txtIntervaloDe.Text = "0,00"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtIntervaloDe_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            If supAmbienteDesktop Then
                CObj(txtIntervaloDe).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtValor_Enter()

        Try

            txtValor.Text = supTiraMascara(txtValor.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtValor, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValor_KeyPress(ByRef KeyAscii As Short)

    End Sub
    Public Sub txtValor_Leave()

        Try

            ' When focus is moving to optMatricula, validation, the dates check and the reload are
            ' all skipped.
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Not supValidaCampo(txtValor) Then Exit Sub

            If txtValor.Text = "" Then
                txtValor.Text = "0,00"
            End If

            ' The dates are checked in order: payment, start, end. The first one that is not a
            ' date shows a message and gets focus back, so ReabreArquivo runs only when all three
            ' parse as dates.
            If Not IsDate6(mskdtPagamento.Text) Then
                supSMsgBox("Informe a data de pagamento.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtPagamento)
                Exit Sub
            End If

            If Not IsDate6(Me.mskDtInicio.Text) Then
                supSMsgBox("Informe a data de início.", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.mskDtInicio)
                Exit Sub
            End If

            If Not IsDate6(Me.mskDtFim.Text) Then
                supSMsgBox("Informe a data de fim.", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.mskDtFim)
                Exit Sub
            End If

            ReabreArquivo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValor_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            If supAmbienteDesktop Then
                CObj(txtValor).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtValorAte_Enter()

        Try

            txtValorAte.Text = supTiraMascara(txtValorAte.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtValorAte, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValorAte_Leave()

        Try

            ' No validation or reload happens when focus moves to the payment date, the lower
            ' value bound or optMatricula, so moving between range fields does not reload with a
            ' half-entered range.
            If Form.ActiveControl6 Is mskdtPagamento Then Exit Sub
            If Form.ActiveControl6 Is txtValorDe Then Exit Sub
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Not supValidaCampo(txtValorAte) Then Exit Sub

            If txtValorAte.Text = "" Then
                txtValorAte.Text = "999999999,99"
            End If

            ' Reloads with the validated upper bound; a blank bound has already been replaced by
            ' 999999999,99.
            ReabreArquivo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValorAte_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            If supAmbienteDesktop Then
                CObj(txtValorAte).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtValorDe_Enter()

        Try

            txtValorDe.Text = supTiraMascara(txtValorDe.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtValorDe, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValorDe_KeyPress(ByRef KeyAscii As Short)

    End Sub
    Public Sub txtValorDe_Leave()

        Try

            ' Unlike txtValorAte_Leave, leaving the lower bound never calls ReabreArquivo.
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Not supValidaCampo(txtValorDe) Then Exit Sub

            If txtValorDe.Text = "" Then
                txtValorDe.Text = "0,00"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtValorDe_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            If supAmbienteDesktop Then
                CObj(txtValorDe).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the matrícula and contract have at least one leave overlapping PDtDe to
    ''' PDtAte, and -1 when none is found. If supCreateRecordset does not return 0, neither
    ''' assignment runs and the Short default of 0 is returned, the same as a found leave.
    ''' </summary>
    Private Function VerificaFuncAfastamento(PMatricula As Object, _
                                         PContrato As Object, _
                                         PDtDe As Object, _
                                        PDtAte As Object) As Short

        Dim vLocSnap2 As VBLibrary.DAORecordset

        ' The two tables are joined by cdAfastamento = cdMotivoAfastamento at the end of the WHERE
        ' clause. The contract passes through Val so it enters the SQL as a number, while
        ' PMatricula is concatenated as given.
        glbSQL = "SELECT * FROM HistoricoAfastamento, MotivoAfastamento"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & PMatricula
        glbSQL = glbSQL & " And sqContrato = " & Val(PContrato) & ")"

        ' Dates are written as #mm/dd/yyyy# literals. A leave matches if it starts inside the
        ' range, ends inside it, has no end date whatever its start, or starts before and ends
        ' after it. For a range from the 1st to the 31st, a leave from the 15th of the previous
        ' month to the 10th matches through its end date.
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & Format6(PDtDe, "mm/dd/yyyy") & "#  and #" & Format6(PDtAte, "mm/dd/yyyy") & "#)"

        glbSQL = glbSQL & " or (dtfimafastamento between #" & Format6(PDtDe, "mm/dd/yyyy") & "#  and #" & Format6(PDtAte, "mm/dd/yyyy") & "#"

        glbSQL = glbSQL & " or dtfimafastamento is null) "

        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & Format6(PDtDe, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and dtFimAfastamento > #" & Format6(PDtAte, "mm/dd/yyyy") & "#))"

        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        ' Rows come newest first, but only whether any row exists is used.
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.IS_TABLE, glbPlataforma, vLocSnap2) = 0 Then
            If Not vLocSnap2.EOF Then
                VerificaFuncAfastamento = 0
            Else
                VerificaFuncAfastamento = -1
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns "OK" unless another filled line with the same matrícula has a period overlapping
    ''' that of line pLinha. In that case it returns a message naming the other line's index. Dates
    ''' are compared as yyyy/mm/dd strings, whose text order matches date order.
    ''' </summary>
    Private Function Verifica_Intervalos_Grid(pLinha As Object) As String

        Dim vLocI As Short
        Dim vLoctxtDe As Object
        Dim vLocmskFim As Object
        Dim locDeAux As Object
        Dim locAteAux As Object
        Dim locValorAtePagto As Object

        ' Column 11 is the line's start date. Column 1, its matrícula, is captured before the loop
        ' rewrites any dashes.
        vLoctxtDe = Format6(LocMovimento(11, pLinha), "yyyy/mm/dd")

        locAteAux = Nothing
        locDeAux = Nothing

        vLocmskFim = LocMovimento(1, pLinha)

        Verifica_Intervalos_Grid = "OK"

        ' Without a date in column 12, the end falls back to the start, so the line is checked as
        ' a one-day period.
        If IsDate6(LocMovimento(12, pLinha)) Then
            locValorAtePagto = Format6(LocMovimento(12, pLinha), "yyyy/mm/dd")
        Else
            locValorAtePagto = Format6(LocMovimento(11, pLinha), "yyyy/mm/dd")
        End If

        ' The scan stops at the first line whose column 4 is not a date, which marks the end of
        ' the filled lines.
        For vLocI = 1 To UBound6(LocMovimento, 2)
            If IsDate6(LocMovimento(4, vLocI)) Then
                ' A dash is removed by dropping the character before the last, so 1234-5 becomes
                ' 12345. This rewrites LocMovimento for every scanned line, including pLinha.
                If InStr(LocMovimento(1, vLocI), "-") <> 0 Then
                    LocMovimento(1, vLocI) = Mid(LocMovimento(1, vLocI), 1, Len6(LocMovimento(1, vLocI)) - 2) & Mid(LocMovimento(1, vLocI), Len6(LocMovimento(1, vLocI)), 1)
                End If
                If vLocI <> pLinha Then
                    ' Only other lines that have both dates and the same numeric matrícula are
                    ' compared.
                    If IsDate6(LocMovimento(11, vLocI)) And IsDate6(LocMovimento(12, vLocI)) And CDbl6(LocMovimento(1, vLocI)) = vLocmskFim Then
                        locDeAux = Format6(LocMovimento(11, vLocI), "yyyy/mm/dd")
                        locAteAux = Format6(LocMovimento(12, vLocI), "yyyy/mm/dd")
                        ' A shared boundary counts as overlap: either date of this line equals
                        ' either date of the other line.
                        If vLoctxtDe = locDeAux Or vLoctxtDe = locAteAux Or locValorAtePagto = locDeAux Or locValorAtePagto = locAteAux Then
                            Verifica_Intervalos_Grid = "O período de início e fim deste lançamento está informado na ocorrência " & vLocI & "."
                            Exit For
                        End If
                        ' This line's end falls inside the other period. For days in one month, a
                        ' line from the 10th to the 20th against one from the 15th to the 25th
                        ' stops here, since 20 > 15 and 20 <= 25.
                        If locValorAtePagto > locDeAux And locValorAtePagto <= locAteAux Then
                            Verifica_Intervalos_Grid = "O período de início e fim deste lançamento está informado na ocorrência " & vLocI & "."
                            Exit For
                        End If
                        ' This line ends at or after the other's end and starts before the other
                        ' ends, so it covers the other's tail or all of it.
                        If locValorAtePagto >= locDeAux And locValorAtePagto >= locAteAux And vLoctxtDe < locAteAux Then
                            Verifica_Intervalos_Grid = "O período de início e fim deste lançamento está informado na ocorrência " & vLocI & "."
                            Exit For
                        End If
                        ' This line starts at or before the other's start, and the other starts
                        ' before this line ends.
                        If vLoctxtDe <= locAteAux And vLoctxtDe <= locDeAux And locDeAux < locValorAtePagto Then
                            Verifica_Intervalos_Grid = "O período de início e fim deste lançamento está informado na ocorrência " & vLocI & "."
                            Exit For
                        End If
                    End If
                End If
            Else
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True when TORSATECMovimentoDiaria already has a row for the line's matrícula and
    ''' contract. When the payment date box holds a date, the match is also narrowed to the line's
    ''' payment date.
    ''' </summary>
    Private Function VerificaSeExisteRegistrogravadoNobanco(ByVal pLinha As Object) As Boolean

        VerificaSeExisteRegistrogravadoNobanco = False

        ' LoccdMatricula is set only when column 1 contains a dash, by dropping the character
        ' before the last and converting with CInt. Otherwise the query uses whatever value the
        ' shared field already holds.
        If LocMovimento(1, pLinha) <> "" Then
            If InStr(LocMovimento(1, pLinha), "-") <> 0 Then
                LoccdMatricula = CInt(Mid(LocMovimento(1, pLinha), 1, Len6(LocMovimento(1, pLinha)) - 2) & Mid(LocMovimento(1, pLinha), Len6(LocMovimento(1, pLinha)), 1))
            End If
        End If

        glbSQL = "Select top 1 TORSATECMovimentoDiaria.* from TORSATECMovimentoDiaria "
        glbSQL = glbSQL & " WHERE TORSATECMovimentoDiaria.cdMatricula = " & LoccdMatricula & " and sqContrato = " & LocMovimento(2, pLinha)

        ' The condition tests the payment date box, but the date written into the query comes from
        ' column 4 of the line.
        If IsDate6(Me.mskdtPagamento.Text) Then
            glbSQL = glbSQL & " and TORSATECMovimentoDiaria.dtPagamento = #" & Format6(LocMovimento(4, pLinha), "mm/dd/YYYY") & "#"
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.IS_TABLE, glbPlataforma) = 0 Then

        End If

        ' The result is read from glbSnapShot rather than a local recordset. It is closed on both
        ' branches.
        If Not glbSnapShot.EOF Then
            VerificaSeExisteRegistrogravadoNobanco = True
            glbSnapShot.Close()
        Else
            glbSnapShot.Close()
        End If

    End Function

End Class
