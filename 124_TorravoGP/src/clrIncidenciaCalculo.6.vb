' Supports the incidence-calculation controller. It looks up and numbers IncidenciaCalculo
' records, and reorders the in-memory arrayVerbaSequencia entries so that an entry's SqCalculo
' comes after every entry its formula references. Formulas are read as fixed-width text: a header,
' then 8-character event tokens with 3- or 5-character gaps, ending at "#".
' arrayVerbaApontador(code).Apontador turns a verba code into an index into arrayVerbaSequencia.
' Moves are flagged through inMovimentou and locAtualiza. Tira_Formula removes a verba's formula
' from the database.
Imports System.Math
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Partial Public Class clrIncidenciaCalculo
    Inherits SUControlador

    ''' <summary>
    ''' Returns -1 (True) when any IncidenciaCalculo row has this cdVerba, otherwise 0. It also
    ''' returns 0 if the query cannot be opened.
    ''' </summary>
    Private Function procuraVerbaIncidencia(ByVal PVerba) As Short
        procuraVerbaIncidencia = False
        glbSQL = "SELECT cdVerba from IncidenciaCalculo where cdVerba = " & PVerba
        Dim sndVerbaIncidencia As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma, sndVerbaIncidencia) = True Then
            If sndVerbaIncidencia.EOF = False Then
                procuraVerbaIncidencia = True
            End If
            ' Closed only inside the success branch, because the recordset exists only when
            ' supCreateRecordset returned True.
            sndVerbaIncidencia.Close()
        End If
    End Function
    Private Sub ReabreArquivo()
        ' Rows from 4000 to 5999 are loaded whatever locLimite is. Ordering by cdIncidencia puts
        ' the highest loaded code last, which sequencia relies on.
        glbSQL = "Select * from IncidenciaCalculo where cdIncidencia < " & locLimite & " or cdIncidencia between 4000 and 5999 order by cdIncidencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma, snpIncidenciaCalculo) Then Exit Sub
    End Sub
    ''' <summary>
    ''' Proposes the next code as the highest loaded cdIncidencia plus one. Example: codes 1, 2 and
    ''' 3 with locLimite 10 give "4", but if code 4500 also exists the result is "4501", because
    ''' rows in that range sort last.
    ''' </summary>
    Private Sub sequencia()
        ReabreArquivo()
        snpIncidenciaCalculo.MoveLast(0)
        If snpIncidenciaCalculo.EOF = False Then
            mskcdIncidenciaCalculo.Text = snpIncidenciaCalculo("cdIncidencia").Value + 1
        Else
            mskcdIncidenciaCalculo.Text = "1"
        End If
    End Sub

    ''' <summary>
    ''' Computes the calculation position for the verba in mskcdVerba. It keeps the current
    ''' SqCalculo if that already exceeds every referenced verba's SqCalculo. Otherwise it returns
    ''' max+1 and shifts the entries above max up by one, marking them as moved. Example: references
    ''' at 3 and 7 with the current verba at 5 give 8, and entries at 8 and 9 become 9 and 10. With
    ''' the current verba at 9 the result is 9 and nothing shifts.
    ''' </summary>
    Private Function Sequencia_Calculo_Work() As Short
        Dim Apoio_Formula As String
        Dim Apoio_Evento As String
        Dim codigo_evento As Short
        Dim valor_sequencia As Short
        Dim incidencia_seq As Short

        Apoio_Formula = arrayVerbaSequencia(arrayVerbaApontador(CInt(mskcdVerba.Text)).Apontador).dsFormula
        Apoio_Evento = ""
        ' "& #" is an empty formula. Any other formula has its first four characters skipped to
        ' reach the first token.
        If Apoio_Formula <> "& #" Then
            Apoio_Formula = Mid$(Apoio_Formula, 5)
        Else
            Apoio_Formula = ""
        End If
        valor_sequencia = 0
        Do While Apoio_Formula <> ""
            Apoio_Evento = Mid$(LTrim(Apoio_Formula), 1, 8)
            codigo_evento = 0
            ' A token counts only if characters 7-8 are "00" and its two-letter prefix is listed.
            ' Characters 3-6 are then implicitly converted to the referenced verba code, and a
            ' zero code is ignored.
            If Mid$(Apoio_Evento, 7, 2) = "00" Then
                Select Case Mid$(Apoio_Evento, 1, 2) : Case "VM", "ZP", "ZN", "VB", "VI", "VL", "QI", "QM", "HI", "HM", "CP", "CN"
                    codigo_evento = Mid$(Apoio_Evento, 3, 4)
                End Select
                incidencia_seq = codigo_evento
                If incidencia_seq > 0 Then
                    If valor_sequencia < arrayVerbaSequencia(arrayVerbaApontador(incidencia_seq).Apontador).SqCalculo Then
                        valor_sequencia = arrayVerbaSequencia(arrayVerbaApontador(incidencia_seq).Apontador).SqCalculo
                    End If
                End If
            End If
            ' After the 8-character token, a gap whose first two characters trim to "&" takes 5
            ' characters, and any other gap takes 3. A remainder of just "#", or empty text, ends
            ' the loop.
            Apoio_Formula = Mid$(LTrim(Apoio_Formula), 9)
            If Trim(Apoio_Formula) = "#" Then
                Apoio_Formula = ""
            Else
                If Trim$(Mid(Apoio_Formula, 1, 2)) = "&" Then
                    Apoio_Formula = Mid$(Apoio_Formula, 6)
                Else
                    Apoio_Formula = Mid$(Apoio_Formula, 4)
                End If
            End If
        Loop
        If arrayVerbaSequencia(arrayVerbaApontador(CInt(mskcdVerba.Text)).Apontador).SqCalculo > valor_sequencia Then
            Sequencia_Calculo_Work = arrayVerbaSequencia(arrayVerbaApontador(CInt(mskcdVerba.Text)).Apontador).SqCalculo
        Else
            Sequencia_Calculo_Work = valor_sequencia + 1
            ' The verba's own entry is not changed here, because its SqCalculo is at most max and
            ' the shift only touches entries above max.
            For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(x).SqCalculo > valor_sequencia Then
                    arrayVerbaSequencia(x).SqCalculo = arrayVerbaSequencia(x).SqCalculo + 1
                    arrayVerbaSequencia(x).inMovimentou = -1
                    locAtualiza = -1
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Same scan as Sequencia_Calculo_Work, but for the verba passed in, and it moves that verba
    ''' itself. Returns 0 when the verba is already after all its references. Returns -1 when it had
    ''' been moved before. Otherwise it returns its new position.
    ''' </summary>
    Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Short) As Short
        Dim Apoio_Formula As String
        Dim Apoio_Evento As String
        Dim codigo_evento As Short
        Dim incidencia_seq As Short
        Dim valor_sequencia As Short
        Sequencia_Verba_Pendente_Work = 0

        Apoio_Formula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        Apoio_Evento = ""
        If Apoio_Formula <> "& #" Then
            Apoio_Formula = Mid$(Apoio_Formula, 5)
        Else
            Apoio_Formula = ""
        End If
        valor_sequencia = 0
        Do While Apoio_Formula <> ""
            ' Unlike Sequencia_Calculo_Work, the text is not left-trimmed first. Nine characters
            ' are taken, though only characters 1-8 are tested.
            Apoio_Evento = Mid$(Apoio_Formula, 1, 9)
            codigo_evento = 0
            If Mid$(Apoio_Evento, 7, 2) = "00" Then
                Select Case Mid$(Apoio_Evento, 1, 2) : Case "VM", "ZP", "ZN", "VB", "VI", "VL", "QI", "QM", "HI", "HM", "CP", "CN"
                    codigo_evento = Mid$(Apoio_Evento, 3, 4)
                End Select
                incidencia_seq = codigo_evento
                If incidencia_seq > 0 Then
                    If valor_sequencia < arrayVerbaSequencia(arrayVerbaApontador(incidencia_seq).Apontador).SqCalculo Then
                        valor_sequencia = arrayVerbaSequencia(arrayVerbaApontador(incidencia_seq).Apontador).SqCalculo
                    End If
                End If
            End If
            Apoio_Formula = Mid$(Apoio_Formula, 9)
            If Trim(Apoio_Formula) = "#" Then
                Apoio_Formula = ""
            Else
                If Trim$(Mid(Apoio_Formula, 1, 2)) = "&" Then
                    Apoio_Formula = Mid$(Apoio_Formula, 6)
                Else
                    Apoio_Formula = Mid$(Apoio_Formula, 4)
                End If
            End If
        Loop
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > valor_sequencia Then
            Sequencia_Verba_Pendente_Work = False
        Else
            Sequencia_Verba_Pendente_Work = valor_sequencia + 1
            ' Shifted entries are not flagged as moved here, unlike in Sequencia_Calculo_Work.
            For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(x).SqCalculo > valor_sequencia Then
                    arrayVerbaSequencia(x).SqCalculo = arrayVerbaSequencia(x).SqCalculo + 1
                End If
            Next
            ' Checked before the flag is set below, so -1 means an earlier call had already moved
            ' this verba.
            If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = True Then
                Sequencia_Verba_Pendente_Work = True
            End If
            ' Puts the verba directly after its latest reference and flags it and the whole set
            ' for saving.
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = valor_sequencia + 1
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = True
            locAtualiza = True
        End If
    End Function
    ''' <summary>
    ''' Rewrites, in place, every formula that contains a unit ending in 81, 91, 82, 92, 93, 94 or
    ''' 95. Each such unit keeps its first four characters and gets a fixed seven-character tail.
    ''' </summary>
    Private Sub SubstituiVerbaMediaFormula()
        Dim indice As Short
        Dim Apoio_Formula As String
        Apoio_Formula = ""
        For indice = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(indice).dsFormula <> "& #" Then
                ' A quick substring test; units that do not match are still copied unchanged by
                ' the loop below.
                If InStr(arrayVerbaSequencia(indice).dsFormula, "81 ") > 0 Or _
                    InStr(arrayVerbaSequencia(indice).dsFormula, "91 ") > 0 Or _
                    InStr(arrayVerbaSequencia(indice).dsFormula, "82 ") > 0 Or _
                    InStr(arrayVerbaSequencia(indice).dsFormula, "92 ") > 0 Or _
                    InStr(arrayVerbaSequencia(indice).dsFormula, "93 ") > 0 Or _
                    InStr(arrayVerbaSequencia(indice).dsFormula, "94 ") > 0 Or _
                    InStr(arrayVerbaSequencia(indice).dsFormula, "95 ") > 0 Then
                    ' The first two characters are kept as they are before scanning units.
                    Apoio_Formula = Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 2)
                    arrayVerbaSequencia(indice).dsFormula = Mid$(arrayVerbaSequencia(indice).dsFormula, 3)
                    ' The loop ends only when the remaining text begins with "#"; that terminator
                    ' and anything after it are appended unchanged.
                    Do While True
                        If Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 1) = "#" Then
                            Apoio_Formula = Apoio_Formula & arrayVerbaSequencia(indice).dsFormula
                            Exit Do
                        ElseIf Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 1) = "&" Then
                            Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 2)
                            arrayVerbaSequencia(indice).dsFormula = Mid$(arrayVerbaSequencia(indice).dsFormula, 3)
                        Else
                            ' A unit is 11 characters, and characters 9-10 pick the case. Example:
                            ' "VB00120081 " becomes "VB00" & "199100 ", that is "VB00199100 ". 81
                            ' and 91 map alike, as do 82 and 92.
                            Select Case Mid$(arrayVerbaSequencia(indice).dsFormula, 9, 2)
                                Case "81"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199100 "
                                Case "91"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199100 "
                                Case "82"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199200 "
                                Case "92"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199200 "
                                Case "93"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199300 "
                                Case "94"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199400 "
                                Case "95"
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 4) & "199500 "
                                Case Else
                                    Apoio_Formula = Apoio_Formula & Mid$(arrayVerbaSequencia(indice).dsFormula, 1, 11)
                            End Select
                            arrayVerbaSequencia(indice).dsFormula = Mid$(arrayVerbaSequencia(indice).dsFormula, 12)
                        End If
                    Loop
                    ' The old text was consumed while scanning, so the rebuilt string replaces it
                    ' whole.
                    arrayVerbaSequencia(indice).dsFormula = Apoio_Formula
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Detaches and deletes the formula of verba PVerba. Returns True for a blank code or a verba
    ''' with no row. Returns False when the lookup cannot be opened or any update or delete fails.
    ''' </summary>
    Private Function Tira_Formula(ByVal PVerba) As Short
        Dim sndFormula As DAORecordset
        Tira_Formula = True
        If Trim(PVerba) <> "" Then
            glbSQL = "SELECT cdFormula From Verba Where cdVerba = " & PVerba
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma, sndFormula) = True Then
                If sndFormula.EOF = False Then
                    ' locFormula is a class field, so the deleted formula code stays readable
                    ' after this call.
                    locFormula = sndFormula("CdFormula").Value
                    ' The verba's cdFormula is set to 0 before the Formula and BaseFormula rows
                    ' are deleted. A failure at a later step leaves the earlier statements
                    ' applied.
                    glbSQL = "UPDATE VERBA SET "
                    glbSQL = glbSQL & "cdFormula = " & 0
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdVerba = " & PVerba
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sqlExec, glbPlataforma) Then
                        sndFormula.Close()
                        Tira_Formula = False
                        Exit Function
                    End If
                    glbSQL = "Delete From Formula Where cdFormula = " & locFormula
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sqlExec, glbPlataforma) Then
                        sndFormula.Close()
                        Tira_Formula = False
                        Exit Function
                    End If
                    glbSQL = "Delete * From BaseFormula Where cdFormula = " & locFormula
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sqlExec, glbPlataforma) Then
                        sndFormula.Close()
                        Tira_Formula = False
                        Exit Function
                    End If
                End If
                ' Reached on success or when no Verba row matched, and both return True.
                sndFormula.Close()
                Exit Function
            End If
            ' Reached only when the lookup recordset could not be created.
            Tira_Formula = False
        End If
    End Function
End Class
