' Edits a work-schedule grid whose rows live in the LocEscala array. Each row holds a day, a
' situation, a timetable code and four hour values. The grid reads rows through trgEscala_Fetch
' and writes them through trgEscala_CellValidate, which looks timetable codes up in the Horario
' table, zeroes hours for rest and not-worked days, and then refreshes the grid and calls
' ValorMensalSemanal. Row changes drive the calendar marking, and PoeNum draws day numbers into a
' seven-column layout. sequencia and ProcuraCodigoLivre propose a new schedule code between 1 and
' 999, sharing the x field and the global glbSnapShot recordset.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Partial Public Class clrEscala
    Inherits SUControlador

    ''' <summary>
    ''' Each option field's Leave handler passes its control to supValidaCampo and sends any
    ''' exception to supTrataErro, with the VB Err object rather than the caught exception.
    ''' </summary>
    Public Sub optHorario0_Leave()

        Try

            Call supValidaCampo(optHorario0)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optHorario1_Leave()

        Try

            Call supValidaCampo(optHorario1)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optHorario2_Leave()

        Try

            Call supValidaCampo(optHorario2)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optInJornadaCiclo_Leave()

        Try

            Call supValidaCampo(optInJornadaCiclo)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optInJornadaMovtoEscala_Leave()

        Try

            Call supValidaCampo(optInJornadaMovtoEscala)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a Short that is set from True or False, so success is -1 and failure is 0. On
    ''' success it also writes the timetable's four hour values into LocEscala(pLinha).
    ''' </summary>
    Private Function PesquisaHorario(ByVal PHorario As Object, ByVal pLinha As Object) As Short

        Dim RS As DAORecordset

        Try

            ' Code "0" is accepted without a database query and gives the row four zero hour
            ' values.
            If PHorario = "0" Then 'horario 0 nao existe
                PesquisaHorario = True
                LocEscala(pLinha).nrHorasDiurnas = "0,0000"
                LocEscala(pLinha).nrHorasNoturnas = "0,0000"
                LocEscala(pLinha).nrHorasDiurnasExcede = "0,0000"
                LocEscala(pLinha).nrhorasNoturnasExcede = "0,0000"
                Exit Function
            Else
                PesquisaHorario = False
            End If

            ' Any character that is not a digit stops the lookup with False before the code is
            ' placed in the SQL text. For example, "12a" or "1.5" fail here.
            If Trim(CStr(PHorario)) Like "*[!0-9]*" Then
                Exit Function
            End If

            ' If the query cannot be opened, the mouse pointer goes back to default and the result
            ' stays False.
            If Not supCreateRecordset("SELECT * FROM Horario where cdHorario = " & PHorario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpOpenForwardOnly, glbPlataforma, RS) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Function
            End If

            ' An empty result leaves the result False, which the caller reports as an unregistered
            ' timetable. A found row copies each hour column with the "0.0000" mask and turns a
            ' null column into "0.0000".
            If RS.EOF = False Then
                PesquisaHorario = True
                LocEscala(pLinha).nrHorasDiurnas = If(IsNull(RS("nrHorasDiurnas").Value), "0.0000", Format6(RS("nrHorasDiurnas").Value, "0.0000", 0, 0))
                LocEscala(pLinha).nrHorasNoturnas = If(IsNull(RS("nrHorasNoturnas").Value), "0.0000", Format6(RS("nrHorasNoturnas").Value, "0.0000", 0, 0))
                LocEscala(pLinha).nrHorasDiurnasExcede = If(IsNull(RS("nrHorasDiurnasExcede").Value), "0.0000", Format6(RS("nrHorasDiurnasExcede").Value, "0.0000", 0, 0))
                LocEscala(pLinha).nrhorasNoturnasExcede = If(IsNull(RS("nrhorasNoturnasExcede").Value), "0.0000", Format6(RS("nrhorasNoturnasExcede").Value, "0.0000", 0, 0))
            End If
            RS.Close()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Quadrado is a 1-based cell number in a grid seven cells wide. For example, Quadrado 10 gives
    ''' x = 9 Mod 7 + 1 = 3 and Y = 9 \ 7 + 1 = 2, which is column 3 of the second row.
    ''' </summary>
    Private Sub PoeNum(ByVal Quadrado As Short, ByVal Num As Short)

        Dim NumStr As String

        NumStr = LTrim(Str6(Num))

        ' x and Y are fields rather than locals, and ProcuraCodigoLivre also uses x as its loop
        ' counter.
        x = (Quadrado - 1) Mod 7 + 1
        Y = (Quadrado - 1) \ 7 + 1

        If supAmbienteDesktop() Then
            ' The cell centre is at (x - 0.5, Y - 0.5), so each cell is one unit wide. Subtracting
            ' half the text width and height centres the number on that point.
            Fig0.CurrentX = (x - 0.5) - (Fig0.TextWidth(NumStr) / 2)
            Fig0.CurrentY = (Y - 0.5) - (Fig0.TextHeight(NumStr) / 2)

            Fig0.PrintLine(NumStr)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when at least one Funcionario row uses the code as its work schedule or its
    ''' rest schedule. Returns False when no row does or when the query cannot be opened.
    ''' </summary>
    Private Function procuraEscalaFuncionarioEscala(ByVal mskCdEscala As Object) As Boolean

        Dim RS As DAORecordset

        If Not supCreateRecordset("SELECT CdEscalaTrabalho,CdEscalaRepouso from Funcionario where CdEscalaTrabalho = " & mskCdEscala & " or CdEscalaRepouso = " & mskCdEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpOpenForwardOnly, glbPlataforma, RS) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            procuraEscalaFuncionarioEscala = False
            Exit Function
        End If

        If RS.EOF = False Then
            procuraEscalaFuncionarioEscala = True
        Else
            procuraEscalaFuncionarioEscala = False
        End If

    End Function

    ''' <summary>
    ''' Tries codes 1, 2, … 999 and writes the first code with no Escala row into mskCdEscala. If
    ''' every code is taken, the loop ends with x at 1000 and the text box keeps its value.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()

        x = 1

        Do

            ' This call passes no recordset argument, and its count is read from glbSnapShot right
            ' after. A failed query ends the scan with the text box unchanged.
            If Not supCreateRecordset("SELECT Count(cdEscala) as Contador FROM Escala where CdEscala = " & Val(x), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpOpenForwardOnly, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not IsNull(glbSnapShot("Contador").Value) Then

                If glbSnapShot("Contador").Value = 0 Then
                    Me.mskCdEscala.Text = x
                    Exit Do
                ElseIf x = 999 AndAlso glbSnapShot("Contador").Value = 0 Then
                    Me.mskCdEscala.Text = x
                End If

            End If

            x = x + 1

        Loop While (x <= 999)

    End Sub

    ''' <summary>
    ''' Proposes the next schedule code as MAX(CdEscala) + 1. For example, a maximum of 57 gives
    ''' "58", and an empty table, where MAX is null, gives "1".
    ''' </summary>
    Private Sub sequencia()

        If Not supCreateRecordset("SELECT MAX(CdEscala) as UltimaEscala FROM Escala ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpOpenForwardOnly, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("UltimaEscala").Value) Then

            ' A maximum of 999 would give 1000, which is beyond the range. In that case the code
            ' instead searches for a gap below 999.
            If (glbSnapShot("UltimaEscala").Value + 1 > 999) Then
                ProcuraCodigoLivre()
            Else
                mskCdEscala.Text = glbSnapShot("UltimaEscala").Value + 1
            End If
        Else
            mskCdEscala.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' The grid's CellChange, Enter and KeyPress events are passed straight to the matching supTG
    ''' routines, with the same error handling as the other handlers.
    ''' </summary>
    Public Sub trgEscala_CellChange()

        Try

            supTGCellChange(trgEscala)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only column 3, the timetable column, has a lookup. A non-empty selection from ConsultaTabela
    ''' is put into the cell and stored in the row. The grid's RowIndex is 1-based, so the array
    ''' index is RowIndex - 1. TAB is then sent out of the cell.
    ''' </summary>
    Public Sub trgEscala_ButtonClick()

        Dim Col As Integer

        Try

            Col = trgEscala.ColumnIndex

            Select Case Col
                Case 3
                    Call ConsultaTabela("Horário", "")
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(trgEscala)
                        LocEscala(trgEscala.RowIndex - 1).cdHorario = glbItemSelect
                        modRotinas.SendKeys("{TAB}", False)
                        ' glbItemSelect is cleared so that a later lookup with no selection does
                        ' not reuse this value.
                        glbItemSelect = Null6
                    End If
                Case Else
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid pulls its display text from LocEscala. Row is 1-based, so the array element is Row
    ''' - 1. Columns 1 to 7 map to day, situation, timetable and the four hour fields, and any other
    ''' column leaves Value unchanged.
    ''' </summary>
    Public Sub trgEscala_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEscala.Fetch

        Try

            Select Case col
                Case 1
                    Value = Trim(LocEscala(Row - 1).cdDia)
                Case 2
                    Value = Trim(LocEscala(Row - 1).cdSituacao)
                Case 3
                    Value = Trim(LocEscala(Row - 1).cdHorario)
                Case 4
                    Value = Trim(LocEscala(Row - 1).nrHorasDiurnas)
                Case 5
                    Value = Trim(LocEscala(Row - 1).nrHorasNoturnas)
                Case 6
                    Value = Trim(LocEscala(Row - 1).nrHorasDiurnasExcede)
                Case 7
                    Value = Trim(LocEscala(Row - 1).nrhorasNoturnasExcede)
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEscala_Enter()

        Try

            supTGGotFocus(trgEscala)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEscala_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Dim a As Short

        Try

            ' supTGKeyDown turns the key into an action code. Codes 800 and 900 return focus to
            ' the button bar, and 1200 runs the column lookup as if its button were clicked. Codes
            ' 1000, 1100 and all others do nothing here.
            a = supTGKeyDown(trgEscala, KeyCode, Shift)

            Select Case a
                Case 800
                    Call supVoltaCampo(sbbButtonBar)
                Case 900
                    Call supVoltaCampo(sbbButtonBar)
                Case 1200
                    trgEscala_ButtonClick()
                Case 1000
                Case 1100
                Case Else
            End Select

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEscala_KeyPress(ByRef KeyAscii As Short)

        Try

            supTGKeyPress(trgEscala, KeyAscii)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEscala_Leave()

        Try

            'Quando perde o foco, vericifa se precisa validar a tela
            If supTGLostFocus(trgEscala) = 1 Then
                ' A result of 1 from supTGLostFocus sends focus back into the grid.
                Call supVoltaCampo(trgEscala)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEscala_RowChange() Handles trgEscala.RowChange

        Try

            supTGRowChange(trgEscala)

            ' While one of the four record-navigation buttons has focus, the row change is not
            ' mirrored on the calendar.
            If Form.ActiveControl6 Is Me.cmdProximoEscala Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdEscalaAnterior Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdPrimeiroEscala Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdUltimoEscala Then Exit Sub

            ' Row 0 has no LocEscala element behind it, so nothing is marked.
            If trgEscala.RowIndex = 0 Then Exit Sub

            ' A day containing "/" is handled by CalendarioOutroMes. Only a plain day number
            ' reaches MarcaDia.
            If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                CalendarioOutroMes()
                Exit Sub
            End If

            NumDia = LocEscala(trgEscala.RowIndex - 1).cdDia
            ' The extra parentheses make VB pass a copy of NumDia, so MarcaDia cannot change the
            ' field.
            MarcaDia((NumDia))

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEscala_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEscala.CellValidate

        Try

            ' If field validation fails, the method returns without setting Cancel or touching the
            ' row.
            If Not supValidaCampo(trgEscala) Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    ' A row whose day-hours field is still blank gets all four hour fields set to
                    ' zero before its situation is stored.
                    If (Trim(LocEscala(Row - 1).nrHorasDiurnas) = "") Then
                        LocEscala(Row - 1).nrHorasDiurnas = (Format6(0, "0.0000", 0, 0))
                        LocEscala(Row - 1).nrHorasNoturnas = (Format6(0, "0.0000", 0, 0))
                        LocEscala(Row - 1).nrHorasDiurnasExcede = (Format6(0, "0.0000", 0, 0))
                        LocEscala(Row - 1).nrhorasNoturnasExcede = (Format6(0, "0.0000", 0, 0))
                    End If
                    ' Four situation texts are accepted: Repouso, Trabalhado, Compensado and Não
                    ' Trabalhado. Anything else, including blank, is rejected with Cancel set.
                    If (Value = "Repouso") Then
                        LocEscala(Row - 1).cdSituacao = Value
                    ElseIf (Value = "Trabalhado") Then
                        LocEscala(Row - 1).cdSituacao = Value
                    ElseIf (Value = "Compensado") Then
                        LocEscala(Row - 1).cdSituacao = Value
                    ElseIf (Value = "Não Trabalhado") Then
                        LocEscala(Row - 1).cdSituacao = Value
                    Else
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' When Row equals the upper bound of LocEscala, Atualiza_Calendario is called.
                    If UBound6(LocEscala, 1) = Row Then
                        Call Atualiza_Calendario()
                    End If
                    trgEscala.Refresh(0)

                Case 3
                    If Trim(Value) <> "" Then
                        ' For Repouso and Não Trabalhado days, a typed timetable is ignored: the
                        ' code becomes 0 and all hours become zero.
                        If (LocEscala(Row - 1).cdSituacao = "Repouso") Then
                            LocEscala(Row - 1).cdHorario = (Format6(0, "0", 0, 0))
                            LocEscala(Row - 1).nrHorasDiurnas = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrHorasNoturnas = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrHorasDiurnasExcede = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrhorasNoturnasExcede = (Format6(0, "0.0000", 0, 0))
                            Call trgEscala.Refresh(trgEscala.RowIndex)
                        ElseIf (LocEscala(Row - 1).cdSituacao = "Não Trabalhado") Then
                            LocEscala(Row - 1).cdHorario = (Format6(0, "0", 0, 0))
                            LocEscala(Row - 1).nrHorasDiurnas = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrHorasNoturnas = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrHorasDiurnasExcede = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrhorasNoturnasExcede = (Format6(0, "0.0000", 0, 0))
                            Call trgEscala.Refresh(trgEscala.RowIndex)

                        Else

                            ' For other situations, the code must pass PesquisaHorario, which has
                            ' already filled the hours. The code is then stored with mask "0". An
                            ' unknown code cancels the edit.
                            If PesquisaHorario(Value, (Row - 1)) Then
                                LocEscala(Row - 1).cdHorario = (Format6(Value, "0", 0, 0))
                                Call trgEscala.Refresh(trgEscala.RowIndex)
                            Else
                                Call supSMsgBox("Horário não cadastrado.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        End If
                    Else
                        ' A blank timetable resets the code and hours to zero, except on Repouso
                        ' days, whose stored values are left as they are.
                        If (LocEscala(Row - 1).cdSituacao <> "Repouso") Then
                            LocEscala(Row - 1).cdHorario = (Format6(0, "0", 0, 0))
                            LocEscala(Row - 1).nrHorasDiurnas = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrHorasNoturnas = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrHorasDiurnasExcede = (Format6(0, "0.0000", 0, 0))
                            LocEscala(Row - 1).nrhorasNoturnasExcede = (Format6(0, "0.0000", 0, 0))
                            Call trgEscala.Refresh(trgEscala.RowIndex)
                        End If
                    End If

                    ' The four hour columns get style 8208 when a timetable is set or the day is
                    ' Repouso, and style 16 otherwise. CShort raises an error, which goes to
                    ' supTrataErro, if cdHorario is not numeric.
                    If (CShort(LocEscala(Row - 1).cdHorario) > 0 Or LocEscala(Row - 1).cdSituacao = "Repouso") Then
                        trgEscala.ColumnStyle(4) = 8208
                        trgEscala.ColumnStyle(5) = 8208
                        trgEscala.ColumnStyle(6) = 8208
                        trgEscala.ColumnStyle(7) = 8208
                    Else
                        trgEscala.ColumnStyle(4) = 16
                        trgEscala.ColumnStyle(5) = 16
                        trgEscala.ColumnStyle(6) = 16
                        trgEscala.ColumnStyle(7) = 16
                    End If

                    ' The value -1 is VB's True and records that the schedule was edited.
                    locAlterou = -1
                    If UBound6(LocEscala, 1) = Row Then
                        Call Atualiza_Calendario()
                    End If

                Case 4

                    ' Columns 4 to 7 use the same checks. A non-numeric entry or a value above 24
                    ' shows a message, moves the caret to the start with HOME and cancels. For
                    ' example, "24" is stored as formatted with "0.0000", and "25" is rejected.
                    If Not IsNumeric6(Value) Then
                        Call supSMsgBox("Conteúdo não numérico.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    If CDbl(Value) > 24 Then
                        Call supSMsgBox("Horas não podem ser maiores que 24.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocEscala(Row - 1).nrHorasDiurnas = Format6(Value, "0.0000", 0, 0)

                Case 5
                    If Not IsNumeric6(Value) Then
                        Call supSMsgBox("Conteúdo não numérico.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    If CDbl(Value) > 24 Then
                        Call supSMsgBox("Horas não podem ser maiores que 24.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocEscala(Row - 1).nrHorasNoturnas = Format6(Value, "0.0000", 0, 0)

                Case 6
                    If Not IsNumeric6(Value) Then
                        Call supSMsgBox("Conteúdo não numérico.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    If CDbl(Value) > 24 Then
                        Call supSMsgBox("Horas não podem ser maiores que 24.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocEscala(Row - 1).nrHorasDiurnasExcede = Format6(Value, "0.0000", 0, 0)

                Case 7
                    If Not IsNumeric6(Value) Then
                        Call supSMsgBox("Conteúdo não numérico.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    If CDbl(Value) > 24 Then
                        Call supSMsgBox("Horas não podem ser maiores que 24.", MsgBoxStyle.Exclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    LocEscala(Row - 1).nrhorasNoturnasExcede = Format6(Value, "0.0000", 0, 0)

            End Select

            ' This runs only for edits that were not cancelled, since every rejection exits early.
            ' It redraws the whole grid and then calls ValorMensalSemanal.
            trgEscala.Refresh(0)
            Call ValorMensalSemanal()

        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
