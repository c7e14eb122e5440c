' Builds per-month totals for two DIRF fields, using a stored adjustment for a month in place of
' that month's value from the incoming row whenever one exists. The one public method takes a row,
' PsnpW2, that carries matricula, contract, topic, subtopic, a field code and monthly values.
' Field code 313 feeds glfVlMolestiaGrave for months 1 to 12, and code 314 feeds
' glfVlParcelaIsentos65Anos for months 1 to 13. For each month it queries DirfAcerto through
' supCreateRecordset with the same keys plus glfAnoBase and the month, and it reuses snpAcerto,
' which is declared outside the method. The totals, the base year and the flag
' glfTemAlgumAcertoRend all live outside the method and are only added to or set here, so the base
' year has to be set and the totals cleared before rows are passed in.
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Called once per source row; each call adds that row's twelve or thirteen monthly amounts
    ''' into the running arrays, so several rows with the same field code sum together. For example,
    ''' two rows with vlMes1 of 100 and 50 and no adjustments leave 150 in slot 1. The method
    ''' returns nothing; its results are the changed arrays and the flag.
    ''' </summary>
    Public Sub ApuraValoresContinuacao_2_Ate2009(ByVal PsnpW2 As VBLibrary.DAORecordset)
        ' Any exception from a query, a field lookup or a value conversion jumps to the handler at
        ' the end, so months after the failing one are not added on that call.
        Try

            ' Only codes 313 and 314 do anything here; a row with any other cdCampo passes through
            ' both tests and leaves every total and the flag unchanged. The two blocks are
            ' independent, but one value cannot match both codes, so at most one block runs per
            ' call.
            If PsnpW2("cdCampo").Value = 313 Then

                ' The query looks for an adjustment row that matches this row's matricula,
                ' contract, topic and subtopic for the base year and month 1. Keys are joined into
                ' the SQL text unquoted, so they must render as plain numbers. If
                ' supCreateRecordset returns False, the method leaves at once.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 1" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' Only the current record of a forward-only recordset is read, so if several
                ' adjustment rows match, just the first one returned counts. With no match, EOF is
                ' True and the original monthly value is used instead.
                If snpAcerto.EOF = False Then
                    ' The adjustment takes the place of the month's value rather than being added
                    ' to it: with vlmes1 of 800 and an adjustment of 750, slot 1 grows by 750, not
                    ' by 1550.
                    glfVlMolestiaGrave(1) += snpAcerto("vlDirfAcerto").Value
                    ' The flag is only ever set to True here, never cleared, so once any month of
                    ' any row uses an adjustment it stays True until code outside this method
                    ' resets it.
                    glfTemAlgumAcertoRend = True
                Else
                    ' No adjustment for January, so the row's own first-month value is added
                    ' unchanged.
                    glfVlMolestiaGrave(1) += PsnpW2("vlmes1").Value
                End If
                ' The recordset is closed before snpAcerto is handed to the next query, which
                ' fills the same variable again for the next month.
                snpAcerto.Close()


                ' Same lookup as for month 1 with cdMes set to 2. A False return exits here, so
                ' the January amount already added stays in the array without the later months.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 2" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' An adjustment found for February wins over vlMes2. For example, vlMes2 of 300
                ' with an adjustment of 0 adds 0, because the test is on the row existing, not on
                ' its value being nonzero.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(2) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to the row's second-month value; the array index matches the
                    ' month number, so slot 2 collects February.
                    glfVlMolestiaGrave(2) += PsnpW2("vlMes2").Value
                End If
                ' Closing here keeps each month's query independent of the previous month's
                ' result.
                snpAcerto.Close()


                ' March lookup, same keys and base year, cdMes = 3.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 3" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' A matching March adjustment replaces vlMes3 in the total and marks that an
                ' adjustment was used.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(3) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Without an adjustment, vlMes3 is added as is; a row whose vlMes3 is 0 still
                    ' adds 0 and changes nothing.
                    glfVlMolestiaGrave(3) += PsnpW2("vlMes3").Value
                End If
                snpAcerto.Close()

                ' April lookup. The month is the only part of the WHERE clause that differs from
                ' the other months.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 4" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' First matching April row, if any, supplies the value for slot 4.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(4) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to the row's fourth-month column when DirfAcerto has nothing for
                    ' April.
                    glfVlMolestiaGrave(4) += PsnpW2("vlmes4").Value
                End If
                snpAcerto.Close()

                ' May lookup, cdMes = 5.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 5" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' Adjustment present for May: its vlDirfAcerto goes into slot 5 instead of the
                ' row's May value.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(5) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' No May adjustment, so vlMes5 is used.
                    glfVlMolestiaGrave(5) += PsnpW2("vlMes5").Value
                End If
                snpAcerto.Close()

                ' June lookup with cdMes = 6.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 6" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' A June adjustment replaces vlMes6 and sets the flag.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(6) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Otherwise the row's June value is added to slot 6.
                    glfVlMolestiaGrave(6) += PsnpW2("vlMes6").Value
                End If
                snpAcerto.Close()


                ' July lookup, cdMes = 7.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 7" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' First matching July adjustment feeds slot 7.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(7) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to vlMes7 when no July adjustment exists.
                    glfVlMolestiaGrave(7) += PsnpW2("vlMes7").Value
                End If
                snpAcerto.Close()


                ' August lookup, cdMes = 8; the query text is otherwise identical to the earlier
                ' months.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                    & "FROM DirfAcerto " _
                    & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                    & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                    & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                    & "   and  DirfAcerto.cdMes = 8" _
                    & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                    & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' An August adjustment takes the place of vlMes8 in slot 8.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(8) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' No August adjustment, so the row's own August value is added.
                    glfVlMolestiaGrave(8) += PsnpW2("vlMes8").Value
                End If
                snpAcerto.Close()

                ' September lookup, cdMes = 9.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 9" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' A matching September adjustment replaces vlMes9.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(9) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Otherwise vlMes9 goes into slot 9.
                    glfVlMolestiaGrave(9) += PsnpW2("vlMes9").Value
                End If
                snpAcerto.Close()


                ' October lookup, cdMes = 10. A failure here leaves months 1 to 9 already added
                ' for this row.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                    & "FROM DirfAcerto " _
                   & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                    & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                    & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                    & "   and  DirfAcerto.cdMes = 10" _
                    & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                    & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub


                ' October adjustment, when found, feeds slot 10 and sets the flag.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(10) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to the row's tenth-month value.
                    glfVlMolestiaGrave(10) += PsnpW2("vlmes10").Value
                End If
                snpAcerto.Close()

                ' November lookup, cdMes = 11.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 11" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub


                ' A November adjustment replaces vlMes11 in slot 11.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(11) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' No November adjustment, so vlMes11 is added.
                    glfVlMolestiaGrave(11) += PsnpW2("vlMes11").Value
                End If
                snpAcerto.Close()

                ' December lookup, the last month for code 313, which stops at 12 and never reads
                ' a thirteenth column.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                  & "FROM DirfAcerto " _
                  & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                  & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                  & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                  & "   and  DirfAcerto.cdMes = 12" _
                  & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                  & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub


                ' A December adjustment feeds slot 12; for example, an adjustment of 1200 against
                ' vlMes12 of 1000 adds 1200.
                If snpAcerto.EOF = False Then
                    glfVlMolestiaGrave(12) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Without one, vlMes12 is added to slot 12, completing this row's twelve
                    ' months.
                    glfVlMolestiaGrave(12) += PsnpW2("vlMes12").Value
                End If
                ' Last close for code 313; after this the method reaches the 314 test, which
                ' cannot match the same row.
                snpAcerto.Close()

            End If

            ' Code 314 follows the same month-by-month pattern but writes to
            ' glfVlParcelaIsentos65Anos and goes one month further, to 13.
            If PsnpW2("cdCampo").Value = 314 Then
                ' January lookup for code 314, built from the same keys and glfAnoBase as the 313
                ' queries.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                    & "FROM DirfAcerto " _
                   & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                    & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                    & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                    & "   and  DirfAcerto.cdMes = 1" _
                    & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                    & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' A matching January adjustment replaces vlmes1 in slot 1 of this array and sets
                ' the shared flag, the same flag the 313 block uses.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(1) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to the row's first-month value.
                    glfVlParcelaIsentos65Anos(1) += PsnpW2("vlmes1").Value
                End If
                ' Closed before the February query reuses snpAcerto.
                snpAcerto.Close()
                ' February lookup, cdMes = 2.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                         & "FROM DirfAcerto " _
                         & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                         & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                         & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                         & "   and  DirfAcerto.cdMes = 2" _
                         & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                         & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' February adjustment, if found, feeds slot 2.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(2) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Otherwise vlMes2 is added.
                    glfVlParcelaIsentos65Anos(2) += PsnpW2("vlMes2").Value
                End If
                ' Closing before the next month's query fills the same variable again.
                snpAcerto.Close()

                ' March lookup, cdMes = 3.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 3" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' The first matching March row's value goes into slot 3 instead of vlMes3.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(3) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' No March adjustment, so vlMes3 is used.
                    glfVlParcelaIsentos65Anos(3) += PsnpW2("vlMes3").Value
                End If
                ' Closed before the April query.
                snpAcerto.Close()

                ' April lookup, cdMes = 4.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 4" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' An April adjustment replaces vlmes4 and sets the flag.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(4) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to the row's April value.
                    glfVlParcelaIsentos65Anos(4) += PsnpW2("vlmes4").Value
                End If
                ' Closed before the May query.
                snpAcerto.Close()

                ' May lookup, cdMes = 5.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 5" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' May adjustment, when present, feeds slot 5.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(5) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Otherwise vlMes5 goes into slot 5.
                    glfVlParcelaIsentos65Anos(5) += PsnpW2("vlMes5").Value
                End If
                ' Closed before the June query.
                snpAcerto.Close()

                ' June lookup, cdMes = 6.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 6" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' A June adjustment takes the place of vlMes6.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(6) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to vlMes6.
                    glfVlParcelaIsentos65Anos(6) += PsnpW2("vlMes6").Value
                End If
                ' Closed before the July query.
                snpAcerto.Close()

                ' July lookup, cdMes = 7.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 7" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' The first matching July row supplies slot 7.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(7) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' No July adjustment, so the row's July value is used.
                    glfVlParcelaIsentos65Anos(7) += PsnpW2("vlMes7").Value
                End If
                ' Closed before the August query.
                snpAcerto.Close()

                ' August lookup, cdMes = 8.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                              & "FROM DirfAcerto " _
                              & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                              & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                              & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                              & "   and  DirfAcerto.cdMes = 8" _
                              & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                              & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' An August adjustment replaces vlMes8.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(8) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' The parentheses change nothing; vlMes8 is added just as the other months
                    ' are.
                    glfVlParcelaIsentos65Anos(8) += (PsnpW2("vlMes8").Value)
                End If
                ' Closed before the September query.
                snpAcerto.Close()

                ' September lookup, cdMes = 9.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 9" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' September adjustment, if found, feeds slot 9.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(9) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Otherwise vlMes9 is added.
                    glfVlParcelaIsentos65Anos(9) += PsnpW2("vlMes9").Value
                End If
                ' Closed before the October query.
                snpAcerto.Close()

                ' October lookup, cdMes = 10.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 10" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub

                ' An October adjustment replaces vlmes10 in slot 10.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(10) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to the row's October value.
                    glfVlParcelaIsentos65Anos(10) += PsnpW2("vlmes10").Value
                End If
                ' Closed before the November query.
                snpAcerto.Close()

                ' November lookup, cdMes = 11.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 11" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' November adjustment, when present, goes into slot 11.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(11) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Otherwise vlMes11 is used.
                    glfVlParcelaIsentos65Anos(11) += PsnpW2("vlMes11").Value
                End If
                ' Closed before the December query.
                snpAcerto.Close()

                ' December lookup, cdMes = 12.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 12" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' A December adjustment replaces vlMes12 in slot 12.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(12) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' Falls back to vlMes12.
                    glfVlParcelaIsentos65Anos(12) += PsnpW2("vlMes12").Value
                End If
                ' Closed before the extra thirteenth-month query that only code 314 makes.
                snpAcerto.Close()

                ' Only code 314 looks up month 13, so this array needs a slot 13 and the row must
                ' carry a vlMes13 column; the 313 block never touches either.
                If Not supCreateRecordset("SELECT vlDirfAcerto " _
                                & "FROM DirfAcerto " _
                                & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value _
                                & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")" _
                                & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & "" _
                                & "   and  DirfAcerto.cdMes = 13" _
                                & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value & "" _
                                & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & " ))", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpAcerto) Then Exit Sub
                ' A month-13 adjustment replaces vlMes13 in slot 13; for example, vlMes13 of 400
                ' with an adjustment of 380 adds 380.
                If snpAcerto.EOF = False Then
                    glfVlParcelaIsentos65Anos(13) += snpAcerto("vlDirfAcerto").Value
                    glfTemAlgumAcertoRend = True
                Else
                    ' With no month-13 adjustment, the row's vlMes13 is added, completing this
                    ' row's thirteen months.
                    glfVlParcelaIsentos65Anos(13) += PsnpW2("vlMes13").Value
                End If
                ' Final close on the normal path. The early exits after a False return skip the
                ' remaining closes, and snpAcerto is left as it was.
                snpAcerto.Close()
            End If

        Catch ex As Exception
            ' Every exception ends here and is passed to supTrataErro along with Err. Totals
            ' already added before the failure stay in the arrays, because nothing is rolled back.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
