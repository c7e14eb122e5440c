' Imports a fixed-width vale-transporte file, Tab2.fpg, plus one setting read from param2.fpg,
' both taken from the folder selected in dirArquivo, and rebuilds the company's transport tables
' from it. ConversaoValeTransporte first empties eight tables, then reads Tab2.fpg line by line
' and acts on the two-character record type. Type "62" lines become FuncionarioLinha rows per
' employee and company, "63" lines become PeriodoTransporte rows, and "65" lines become
' EmpresaTransporte, TipoTransporte, LinhaTransporte and LinhaPeriodo rows for each installation
' lotação. All SQL is built in the shared glbSQL string and run through supCreateRecordset;
' lookups made without a recordset argument are read back from glbSnapShot. Bad dates and
' duplicate periods are written to ErrValeTr.Rel, which is shown to the user at the end when it is
' not empty.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

#Region "Funções Privadas"

    ''' <summary>
    ''' Runs the whole conversion in one pass and returns nothing. It needs a folder selected in
    ''' dirArquivo and at least one row in InstalacaoValeTransporte. LocPathDataBase is joined to
    ''' the report name with no separator added. The order of records in Tab2.fpg matters: a "65"
    ''' line copies fares only into the PeriodoTransporte rows that exist when it is read. Because
    ''' that table is emptied at the start, those rows can only come from "63" lines that appear
    ''' earlier in the same file. Any supCreateRecordset call that returns False ends the method at
    ''' once, and the work already done stays in the database.
    ''' </summary>
    Private Sub ConversaoValeTransporte()

        ' Holds the lotação key for the current "62" record. Every FuncionarioLinha lookup, insert
        ' and update for that record uses it. It is set again for each record that reaches the
        ' lotação step, either to a single space or to the masked code.
        Dim lLocSql1 As String = ""

        ' param2.fpg sits in the same selected folder as Tab2.fpg. Only its first line is ever
        ' read.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) + "\param2.fpg"

        ' File number 1 is used here and again for Tab2.fpg, so it must be closed before Tab2.fpg
        ' is opened under the same number.
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' When param2.fpg is empty, no line is read and LocNivelGRPS keeps whatever value it
        ' already had.
        If FileLen(locArquivotxt) > 0 Then

            locLinha = VB6FileMethods.FileLineInput6(1)

            ' The single character at position 413 of the first line becomes LocNivelGRPS,
            ' formatted with "0". For example, "3" gives "3". It is later passed to
            ' supRetornaNNiveisMascara when building the lotação key of "62" records.
            LocNivelGRPS = VB6Methods.Format6(Mid(locLinha, 413, 1), "0", 0, 0)

        End If

        ' Releases file number 1 so it can be reopened for Tab2.fpg.
        VB6FileMethods.FileClose6(1)

        ' Tab2.fpg holds all the "62", "63" and "65" records. Lines of any other type are counted
        ' but otherwise ignored.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) + "\Tab2.fpg"

        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The report is opened in Output mode, so a report left by an earlier run is replaced. Its
        ' size at the end decides whether the user is told to check it.
        VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrValeTr.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' LocX counts every line read, whatever its type. Because of this, the "seq. = n" in
        ' report messages and the number shown in txtSequencia both point to the nth line of
        ' Tab2.fpg.
        LocX = 0

        ' When Tab2.fpg is empty, nothing is deleted, no line is processed, and the tables keep
        ' their previous contents.
        If FileLen(locArquivotxt) > 0 Then

            ' All eight tables are emptied before any line is read. As a result, the later lookups
            ' on TipoTransporte, PeriodoTransporte and FuncionarioLinha can only find rows that
            ' this run inserted. A failed delete ends the method and leaves the tables deleted so
            ' far empty.
            glbSQL = "DELETE FROM TipoTransporte "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            glbSQL = "DELETE FROM EmpresaTransporte "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            glbSQL = "DELETE FROM EnderecoEmpresaTransporte "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            glbSQL = "DELETE FROM LinhaTransporte "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            ' Emptying PeriodoTransporte means the periods used by "65" lines come only from "63"
            ' lines of this file.
            glbSQL = "DELETE FROM PeriodoTransporte "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            glbSQL = "DELETE FROM LinhaPeriodo "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            ' FuncionarioLinha must start empty so that the first occurrence of a key inserts a
            ' row and every later occurrence only increments its counters.
            glbSQL = "DELETE FROM FuncionarioLinha "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            glbSQL = "DELETE FROM MovimentoTransporte "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            '-- Abertura da tabela de Instalações Gerais --

            glbSQL = "InstalacaoValeTransporte"
            ' The installation rows serve two purposes. Each "65" line is repeated once for every
            ' row, using that row's cdLotacao. The cdLotacao of the row the recordset currently
            ' stands on also decides how "62" records build their lotação key.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpInstalacaoValeTransporte) Then Exit Sub

            ' With no installation rows, no transport data can be written. The method shows the
            ' message and closes both files itself, because the normal close at the end is
            ' skipped. The tables stay empty.
            If snpInstalacaoValeTransporte.EOF Then
                supSMsgBox("Falta converter a instalação de Vale Transporte(Parametros/Lotação).", 48)
                VB6FileMethods.FileClose6(1)
                VB6FileMethods.FileClose6(2)
                Exit Sub
            End If

            ' Reads Tab2.fpg to its end. Each line can match at most one of the three record-type
            ' tests below, since they compare the same first two characters.
            Do While Not VB6FileMethods.EOF6(1)

                locLinha = VB6FileMethods.FileLineInput6(1)

                LocX += 1

                ' Yields to the message loop so the form can repaint during a long file.
                ' txtSequencia shows the running line count; for example, LocX 42 is shown as
                ' "42".
                VB6Methods.DoEvents6()
                txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)

                ' A "62" line carries the following fields. The matrícula is in characters 3-8 and
                ' the contract in 9-10. Eight 3-character company codes sit at 16, 19, 22, 25, 28,
                ' 31, 34 and 37. Eight 3-character monthly quantities sit at 40, 43, 46, 49, 52,
                ' 55, 58 and 61, each paired with the company code 24 positions before it.
                ' Character 64 selects the line for the last four companies.
                If Mid(locLinha, 1, 2) = "62" Then
                    ' The record is skipped only when all eight company codes are literally "000".
                    ' This is a text comparison, so a blank field such as "   " passes the test,
                    ' and its block then runs with Val giving company code 0.
                    If Mid(locLinha, 16, 3) <> "000" Or
                        Mid(locLinha, 19, 3) <> "000" Or
                        Mid(locLinha, 22, 3) <> "000" Or
                        Mid(locLinha, 25, 3) <> "000" Or
                        Mid(locLinha, 28, 3) <> "000" Or
                        Mid(locLinha, 31, 3) <> "000" Or
                        Mid(locLinha, 34, 3) <> "000" Or
                        Mid(locLinha, 37, 3) <> "000" Then

                        ' LocCalcDig picks the check-digit rule: the value 10 uses
                        ' CalculaDigitoModulo10, and any other value uses CalculaDigitoModulo11.
                        ' Both receive the 6-digit matrícula together with locPesos and
                        ' locInDVResto.
                        If LocCalcDig = 10 Then
                            locDigito = CalculaDigitoModulo10(Val(Mid(locLinha, 3, 6)), locPesos, locInDVResto, 0)
                        Else
                            locDigito = CalculaDigitoModulo11(Val(Mid(locLinha, 3, 6)), locPesos, locInDVResto, 0)
                        End If

                        ' The matrícula is padded to six digits and the computed digit is
                        ' appended. For example, characters 3-8 "001234" with a computed digit of
                        ' 7 give "0012347". The result is placed unquoted in the SQL below, so it
                        ' acts as a number.
                        LoccdMatricula = VB6Methods.Format6(Val(Mid(locLinha, 3, 6)), "000000", 0, 0) & locDigito
                        ' Characters 9-10 become a 2-digit contract number. For example, "01"
                        ' stays "01", which the SQL reads as 1.
                        locSqcontrato = VB6Methods.Format6(Val(Mid(locLinha, 9, 2)), "00", 0, 0)

                        '-- Verifica tabela de Funcionário --
                        glbSQL = "Select * from Funcionario,Organograma,Lotacao "
                        ' Finds the employee by matrícula and contract, restricted to Lotacao rows
                        ' of glbcdOrganogramaPrincipal whose cdLocal matches the employee's. The
                        ' row also supplies cdLotacao and dsMascara for the key built below.
                        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                        glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                        glbSQL = glbSQL & " and Lotacao.cdOrganograma =" & glbcdOrganogramaPrincipal
                        glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.cdLocal"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                        ' An employee not found in the database produces no FuncionarioLinha rows
                        ' and no report entry. snpWork is closed before jumping so that the next
                        ' record can reuse it.
                        If snpWork.EOF Then
                            snpWork.Close()
                            GoTo ProximoValeTransporte
                        Else
                            ' Both dates are formatted as fixed-width "yyyy/mm" text, so a plain
                            ' string comparison orders them by month. For example, a termination
                            ' in "2003/11" against a reference of "2004/02" skips the record. A
                            ' termination in the reference month itself is kept.
                            If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
                                If VB6Methods.Format6(snpWork("dtRescisao").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    snpWork.Close()
                                    GoTo ProximoValeTransporte
                                End If
                            End If
                        End If

                        ' When the current installation row has a blank cdLotacao, the key is a
                        ' single space. In that case all FuncionarioLinha rows of the file share
                        ' that one key value rather than the employee's own lotação.
                        If Trim(snpInstalacaoValeTransporte("cdLotacao").Value) = "" Then
                            lLocSql1 = " "
                        Else
                            ' Formats the employee's cdLotacao with its dsMascara and keeps
                            ' LocNivelGRPS levels. The result then goes through supTiraMascara
                            ' together with locDigito. The same key is used in all eight company
                            ' blocks of this record.
                            lLocSql1 = supRetornaNNiveisMascara(supEditaMascara(snpWork("cdLotacao").Value, snpWork("dsMascara").Value), LocNivelGRPS)
                            lLocSql1 = supTiraMascara(lLocSql1, locDigito)
                        End If
                        ' snpWork is no longer needed. The company blocks below do their lookups
                        ' through glbSnapShot instead.
                        snpWork.Close()

                        If Mid(locLinha, 16, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 16, 3))
                            glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            ' No recordset argument is passed, so the result is read from
                            ' glbSnapShot. EOF means no row exists yet for this key.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                ' A new row counts one trip in QtResEmp and none in QtEmpRes. Its
                                ' validity runs from glbDtRef to 99 years later, with NrOcorrencia
                                ' 999, InSuspenso 'N', and QtVales and QtExtra set to 0.
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 16, 3))
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & 0
                                ' Dates are written as #mm/dd/yyyy# literals. For example, a
                                ' glbDtRef of 15 March 2004 gives #03/15/2004# for the start and
                                ' #03/15/2103# for the end.
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                ' Numeric quantity text is inserted as it stands; for example,
                                ' "022" is read by SQL as 22. Any non-numeric text, such as
                                ' blanks, stores 0.
                                If VB6Methods.IsNumeric6(Mid(locLinha, 40, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 40, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                ' An existing row gets its QtResEmp raised by one. For example, a
                                ' count of 1 becomes 2 when the same employee, contract and
                                ' company key occurs again in this file.
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtResEmp = " & glbSnapShot("QtResEmp").Value + 1

                                ' On update, any numeric quantity replaces QtMensal, including
                                ' "000", which sets it to 0. Non-numeric text leaves the stored
                                ' value unchanged. The last four company blocks handle zero
                                ' differently.
                                If VB6Methods.IsNumeric6(Mid(locLinha, 40, 3)) Then
                                    glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 40, 3)
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 16, 3))
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            ' Runs either the INSERT or the UPDATE built above. glbSnapShot is
                            ' then closed so that the next block's lookup starts fresh.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If

                        If Mid(locLinha, 19, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 19, 3))
                            glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 19, 3))
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 43, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 43, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtResEmp = " & glbSnapShot("QtResEmp").Value + 1

                                If VB6Methods.IsNumeric6(Mid(locLinha, 43, 3)) Then
                                    glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 43, 3)
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 19, 3))
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If

                        If Mid(locLinha, 22, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 22, 3))
                            glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 22, 3))
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 46, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 46, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtResEmp = " & glbSnapShot("QtResEmp").Value + 1

                                If VB6Methods.IsNumeric6(Mid(locLinha, 46, 3)) Then
                                    glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 46, 3)
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 22, 3))
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If


                        If Mid(locLinha, 25, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 25, 3))
                            glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 25, 3))
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 49, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 49, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtResEmp = " & glbSnapShot("QtResEmp").Value + 1

                                If VB6Methods.IsNumeric6(Mid(locLinha, 49, 3)) Then
                                    glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 49, 3)
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 25, 3))
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If


                        If Mid(locLinha, 28, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao = '" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 28, 3))
                            ' Character 64 must give the same line number in the lookup, the
                            ' insert and the update. If they differed, the update would miss the
                            ' row that was found.
                            If Mid(locLinha, 64, 1) = "S" Then
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            Else
                                glbSQL = glbSQL & " and CdLinhaTransp = 2"
                            End If
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 28, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & ", " & 1
                                Else
                                    glbSQL = glbSQL & ", " & 2
                                End If
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                ' This is the mirror of the first four blocks: QtResEmp 0 and
                                ' QtEmpRes 1 for a new row.
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 52, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 52, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtEmpRes = " & glbSnapShot("QtEmpRes").Value + 1

                                ' Here QtMensal is overwritten only by a numeric quantity greater
                                ' than zero. For example, "000" passes IsNumeric6 but fails the >
                                ' 0 test, so the value already stored is kept.
                                If VB6Methods.IsNumeric6(Mid(locLinha, 52, 3)) Then
                                    If Val(Mid(locLinha, 52, 3)) > 0 Then
                                        glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 52, 3)
                                    End If
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 28, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                Else
                                    glbSQL = glbSQL & " and CdLinhaTransp = 2"
                                End If
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If


                        If Mid(locLinha, 31, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 31, 3))
                            If Mid(locLinha, 64, 1) = "S" Then
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            Else
                                glbSQL = glbSQL & " and CdLinhaTransp = 2"
                            End If
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 31, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & ", " & 1
                                Else
                                    glbSQL = glbSQL & ", " & 2
                                End If
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 55, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 55, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtEmpRes = " & glbSnapShot("QtEmpRes").Value + 1

                                If VB6Methods.IsNumeric6(Mid(locLinha, 55, 3)) Then
                                    If Val(Mid(locLinha, 55, 3)) > 0 Then
                                        glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 55, 3)
                                    End If
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 31, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                Else
                                    glbSQL = glbSQL & " and CdLinhaTransp = 2"
                                End If
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If


                        ' Seventh company field, characters 34-36, with its quantity in characters
                        ' 58-60. The line choice and QtEmpRes rules are those of the fifth field.
                        If Mid(locLinha, 34, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 34, 3))
                            If Mid(locLinha, 64, 1) = "S" Then
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            Else
                                glbSQL = glbSQL & " and CdLinhaTransp = 2"
                            End If
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 34, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & ", " & 1
                                Else
                                    glbSQL = glbSQL & ", " & 2
                                End If
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 58, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 58, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtEmpRes = " & glbSnapShot("QtEmpRes").Value + 1

                                If VB6Methods.IsNumeric6(Mid(locLinha, 58, 3)) Then
                                    If Val(Mid(locLinha, 58, 3)) > 0 Then
                                        glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 58, 3)
                                    End If
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 34, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                Else
                                    glbSQL = glbSQL & " and CdLinhaTransp = 2"
                                End If
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If


                        ' Eighth company field, characters 37-39, with its quantity in characters
                        ' 61-63. The line choice and QtEmpRes rules are those of the fifth field.
                        If Mid(locLinha, 37, 3) <> "000" Then
                            glbSQL = "Select * from FuncionarioLinha"
                            glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                            glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 37, 3))
                            If Mid(locLinha, 64, 1) = "S" Then
                                glbSQL = glbSQL & " and CdLinhaTransp = 1"
                            Else
                                glbSQL = glbSQL & " and CdLinhaTransp = 2"
                            End If
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                glbSQL = "INSERT INTO FuncionarioLinha ("
                                glbSQL = glbSQL & "CdLotacao, "
                                glbSQL = glbSQL & "CdEmpresaTransp, "
                                glbSQL = glbSQL & "CdLinhaTransp, "
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "QtResEmp, "
                                glbSQL = glbSQL & "QtEmpRes, "
                                glbSQL = glbSQL & "DtInicioValidade,"
                                glbSQL = glbSQL & "DtFinalValidade,"
                                glbSQL = glbSQL & "NrOcorrencia,"
                                glbSQL = glbSQL & "InSuspenso, "
                                glbSQL = glbSQL & "QtVales,"
                                glbSQL = glbSQL & "QtExtra,"
                                glbSQL = glbSQL & "QtMensal)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & """" & supDuplicaAspas(lLocSql1) & """"
                                glbSQL = glbSQL & ", " & Val(Mid(locLinha, 37, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & ", " & 1
                                Else
                                    glbSQL = glbSQL & ", " & 2
                                End If
                                glbSQL = glbSQL & ", " & LoccdMatricula
                                glbSQL = glbSQL & ", " & locSqcontrato
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 99, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", 999"
                                glbSQL = glbSQL & ", 'N'"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0

                                If VB6Methods.IsNumeric6(Mid(locLinha, 61, 3)) Then
                                    glbSQL = glbSQL & ", " & Mid(locLinha, 61, 3)
                                Else
                                    glbSQL = glbSQL & ", " & 0
                                End If

                                glbSQL = glbSQL & ")"
                            Else
                                glbSQL = "update FuncionarioLinha "
                                glbSQL = glbSQL & " set QtEmpRes = " & glbSnapShot("QtEmpRes").Value + 1

                                If VB6Methods.IsNumeric6(Mid(locLinha, 61, 3)) Then
                                    If Val(Mid(locLinha, 61, 3)) > 0 Then
                                        glbSQL = glbSQL & ", QtMensal = " & Mid(locLinha, 61, 3)
                                    End If
                                End If

                                glbSQL = glbSQL & " where CdLotacao ='" & lLocSql1 & "'"
                                glbSQL = glbSQL & " and CdEmpresaTransp = " & Val(Mid(locLinha, 37, 3))
                                If Mid(locLinha, 64, 1) = "S" Then
                                    glbSQL = glbSQL & " and CdLinhaTransp = 1"
                                Else
                                    glbSQL = glbSQL & " and CdLinhaTransp = 2"
                                End If
                                glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            glbSnapShot.Close()
                        End If

' Both skip cases land here: an employee not found and an employee terminated before the reference
' month. So does a record whose blocks all finished. Nothing else in the "62" branch follows, so
' control goes straight on to the other record-type tests for this same line.
ProximoValeTransporte:

                    End If
                End If

                ' A "63" line carries a reference month in characters 3-8 as MMYYYY. It then holds
                ' six periods, each as a pair of 8-digit dates (start and end) at 16/24, 33/41,
                ' 50/58, 67/75, 84/92 and 101/109. These pairs become CdPeriodoTransp 1 to 6. The
                ' single characters at 32, 49, 66, 83 and 100 between pairs are never read.
                If Mid(locLinha, 1, 2) = "63" Then
                    ' A non-blank character 9 makes the whole line produce no period and no report
                    ' entry.
                    If Trim(Mid(locLinha, 9, 1)) = "" Then

                        ' A start field whose Val is 0, such as "00000000" or blanks, means the
                        ' period is absent. It is skipped without a report line.
                        If Val(Mid(locLinha, 16, 8)) > 0 Then
                            ' The eight digits are split 2/2/4 by the "00/00/0000" mask and then
                            ' tested as a date. For example, "15032004" becomes "15/03/2004". On
                            ' failure, the raw field and the line number go to the report, and
                            ' only this period is skipped.
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 16, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo01
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 24, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 24, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo01
                            End If
                            ' The reference month is rebuilt as "01/" followed by the six digits
                            ' split 2/4. For example, "032004" becomes "01/03/2004". This check is
                            ' repeated for every period of the line, so a bad month can log up to
                            ' six messages for one line.
                            If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), Nothing, 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 3, 6) & " seq. = " & LocX)
                                GoTo ProximoPeriodo01
                            End If
                            ' A period is keyed by reference month and period code. The same pair
                            ' found twice in the file is kept from its first occurrence only.
                            glbSQL = "Select * from PeriodoTransporte"
                            glbSQL = glbSQL & " where "
                            glbSQL = glbSQL & " DtRefPeriodo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " And CdPeriodoTransp = " & 1
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                            ' A new key inserts the start and end dates re-formatted as
                            ' #mm/dd/yyyy# literals. An existing key writes "Valor já informado"
                            ' and the line number to the report instead.
                            If snpWork.EOF Then
                                glbSQL = "INSERT INTO PeriodoTransporte ("
                                glbSQL = glbSQL & "DtRefPeriodo, "
                                glbSQL = glbSQL & "CdPeriodoTransp, "
                                glbSQL = glbSQL & "DtInicioPeriodo, "
                                glbSQL = glbSQL & "DtFimPeriodo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & 1
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 24, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            Else
                                VB6FileMethods.FilePrintLine6(2, "Valor já informado seq. = " & LocX)
                            End If
                        End If
' Reached after period 1 whether it was inserted, already present, invalid or absent. Each period
' is handled on its own.
ProximoPeriodo01:

                        ' Period 2 uses start characters 33-40 and end characters 41-48 and is
                        ' stored as CdPeriodoTransp 2. The checks are the same as for period 1.
                        If Val(Mid(locLinha, 33, 8)) > 0 Then
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 33, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 33, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo02
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 41, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 41, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo02
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), Nothing, 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 3, 6) & " seq. = " & LocX)
                                GoTo ProximoPeriodo02
                            End If
                            glbSQL = "Select * from PeriodoTransporte"
                            glbSQL = glbSQL & " where "
                            glbSQL = glbSQL & " DtRefPeriodo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " And CdPeriodoTransp = " & 2
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                            If snpWork.EOF Then
                                glbSQL = "INSERT INTO PeriodoTransporte ("
                                glbSQL = glbSQL & "DtRefPeriodo, "
                                glbSQL = glbSQL & "CdPeriodoTransp, "
                                glbSQL = glbSQL & "DtInicioPeriodo, "
                                glbSQL = glbSQL & "DtFimPeriodo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & 2
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 33, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 41, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            Else
                                VB6FileMethods.FilePrintLine6(2, "Valor já informado seq. = " & LocX)
                            End If
                        End If
' Reached after period 2 in every case.
ProximoPeriodo02:

                        ' Period 3 uses start characters 50-57 and end characters 58-65 and is
                        ' stored as CdPeriodoTransp 3.
                        If Val(Mid(locLinha, 50, 8)) > 0 Then
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 50, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 50, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo03
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 58, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 58, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo03
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), Nothing, 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 3, 6) & " seq. = " & LocX)
                                GoTo ProximoPeriodo03
                            End If
                            glbSQL = "Select * from PeriodoTransporte"
                            glbSQL = glbSQL & " where "
                            glbSQL = glbSQL & " DtRefPeriodo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " And CdPeriodoTransp = " & 3
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                            If snpWork.EOF Then
                                glbSQL = "INSERT INTO PeriodoTransporte ("
                                glbSQL = glbSQL & "DtRefPeriodo, "
                                glbSQL = glbSQL & "CdPeriodoTransp, "
                                glbSQL = glbSQL & "DtInicioPeriodo, "
                                glbSQL = glbSQL & "DtFimPeriodo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & 3
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 50, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 58, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            Else
                                VB6FileMethods.FilePrintLine6(2, "Valor já informado seq. = " & LocX)
                            End If
                        End If
ProximoPeriodo03:

                        ' Period 4 uses start characters 67-74 and end characters 75-82 and is
                        ' stored as CdPeriodoTransp 4.
                        If Val(Mid(locLinha, 67, 8)) > 0 Then
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 67, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 67, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo04
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 75, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 75, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo04
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), Nothing, 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 3, 6) & " seq. = " & LocX)
                                GoTo ProximoPeriodo04
                            End If
                            glbSQL = "Select * from PeriodoTransporte"
                            glbSQL = glbSQL & " where "
                            glbSQL = glbSQL & " DtRefPeriodo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " And CdPeriodoTransp = " & 4
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                            If snpWork.EOF Then
                                glbSQL = "INSERT INTO PeriodoTransporte ("
                                glbSQL = glbSQL & "DtRefPeriodo, "
                                glbSQL = glbSQL & "CdPeriodoTransp, "
                                glbSQL = glbSQL & "DtInicioPeriodo, "
                                glbSQL = glbSQL & "DtFimPeriodo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & 4
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 67, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 75, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            Else
                                VB6FileMethods.FilePrintLine6(2, "Valor já informado seq. = " & LocX)
                            End If
                        End If
ProximoPeriodo04:

                        ' Period 5 uses start characters 84-91 and end characters 92-99 and is
                        ' stored as CdPeriodoTransp 5.
                        If Val(Mid(locLinha, 84, 8)) > 0 Then
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 84, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 84, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo05
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 92, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 92, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo05
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), Nothing, 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 3, 6) & " seq. = " & LocX)
                                GoTo ProximoPeriodo05
                            End If
                            glbSQL = "Select * from PeriodoTransporte"
                            glbSQL = glbSQL & " where "
                            glbSQL = glbSQL & " DtRefPeriodo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " And CdPeriodoTransp = " & 5
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                            If snpWork.EOF Then
                                glbSQL = "INSERT INTO PeriodoTransporte ("
                                glbSQL = glbSQL & "DtRefPeriodo, "
                                glbSQL = glbSQL & "CdPeriodoTransp, "
                                glbSQL = glbSQL & "DtInicioPeriodo, "
                                glbSQL = glbSQL & "DtFimPeriodo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & 5
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 84, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 92, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            Else
                                VB6FileMethods.FilePrintLine6(2, "Valor já informado seq. = " & LocX)
                            End If
                        End If
ProximoPeriodo05:

                        ' Period 6 uses start characters 101-108 and end characters 109-116 and is
                        ' stored as CdPeriodoTransp 6. A line shorter than this leaves the field
                        ' empty, so Val gives 0 and the period is skipped.
                        If Val(Mid(locLinha, 101, 8)) > 0 Then
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 101, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 101, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo06
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 109, 8), "00/00/0000", 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 109, 8) & " seq. = " & LocX)
                                GoTo ProximoPeriodo06
                            End If
                            If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), Nothing, 0, 0)) Then
                                VB6FileMethods.FilePrintLine6(2, "Data inválida = " & Mid(locLinha, 3, 6) & " seq. = " & LocX)
                                GoTo ProximoPeriodo06
                            End If
                            glbSQL = "Select * from PeriodoTransporte"
                            glbSQL = glbSQL & " where "
                            glbSQL = glbSQL & " DtRefPeriodo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " And CdPeriodoTransp = " & 6
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
                            If snpWork.EOF Then
                                glbSQL = "INSERT INTO PeriodoTransporte ("
                                glbSQL = glbSQL & "DtRefPeriodo, "
                                glbSQL = glbSQL & "CdPeriodoTransp, "
                                glbSQL = glbSQL & "DtInicioPeriodo, "
                                glbSQL = glbSQL & "DtFimPeriodo) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 3, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & 6
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 101, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 109, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            Else
                                VB6FileMethods.FilePrintLine6(2, "Valor já informado seq. = " & LocX)
                            End If
                        End If
' End of the "63" handling. The label only gives the last period's failure jumps a target.
ProximoPeriodo06:

                    End If
                End If


                ' A "65" line carries the company code in characters 3-5, its name in 16-30 (15
                ' characters) and the transport type text in 31-32. It also holds six 7-digit
                ' fares in hundredths at 33, 40, 47, 54, 61 and 68, one for each period code.
                If Mid(locLinha, 1, 2) = "65" Then

                    ' Rewinds the installation rows so that every "65" line walks all of them from
                    ' the first. The recordset ends at EOF after the loop, and it stays there for
                    ' the records that follow.
                    snpInstalacaoValeTransporte.MoveFirst()

                    Do While Not snpInstalacaoValeTransporte.EOF

                        '-- Linha 01 --
                        glbSQL = "INSERT INTO EmpresaTransporte ("
                        ' One EmpresaTransporte row is written per installation lotação for the
                        ' same company code. TpInscricao is 1, NrInscricao is 0 passed through
                        ' supConverteNumeroFormatoAmericano, and the phone, fax, DDD and
                        ' inUsaCartao fields are all 0.
                        glbSQL = glbSQL & "CdLotacao, "
                        glbSQL = glbSQL & "CdEmpresaTransp, "
                        glbSQL = glbSQL & "DsEmpresaTransp, "
                        glbSQL = glbSQL & "TpInscricao, "
                        glbSQL = glbSQL & "NrInscricao, "
                        glbSQL = glbSQL & "NrFone, "
                        glbSQL = glbSQL & "NrFax, "
                        glbSQL = glbSQL & "NrDDD, "
                        glbSQL = glbSQL & "NrDDDFax, "
                        glbSQL = glbSQL & "inUsaCartao)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & """" & supDuplicaAspas(snpInstalacaoValeTransporte("cdLotacao").Value) & """"
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 3, 3))
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(locLinha, 16, 15)) & """"
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                        '-- Verifica se Tipo já existe --
                        glbSQL = "Select * from TipoTransporte"
                        ' The type is matched on its two-character text. Single quotes are doubled
                        ' by Replace before the text goes inside the quoted WHERE value.
                        glbSQL = glbSQL & " where DsTipoTransporte ='" & Replace(Mid(locLinha, 31, 2), "'", "''") & "'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                        ' An unseen text gets the next value of the class-level counter
                        ' loccdTipoTransporte, which this method increments but never resets. For
                        ' the second installation row of the same line, the type now exists, so no
                        ' new code is taken.
                        If glbSnapShot.EOF Then
                            loccdTipoTransporte += 1
                            glbSQL = "INSERT INTO TipoTransporte ("
                            glbSQL = glbSQL & "TpTransporte,DsTipoTransporte) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & loccdTipoTransporte
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(locLinha, 31, 2)) & """"
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                        End If

                        '-- Linha 02 --
                        glbSQL = "INSERT INTO LinhaTransporte ("
                        glbSQL = glbSQL & "CdLotacao, "
                        glbSQL = glbSQL & "CdEmpresaTransp, "
                        glbSQL = glbSQL & "CdLinhaTransp, "
                        glbSQL = glbSQL & "TpTransporte, "
                        glbSQL = glbSQL & "DsLinhaTransp, "
                        glbSQL = glbSQL & "inUsaCartao)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & """" & supDuplicaAspas(snpInstalacaoValeTransporte("cdLotacao").Value) & """"
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 3, 3))
                        glbSQL = glbSQL & ", " & 1
                        ' glbSnapShot is read after the INSERT calls, so the TipoTransporte lookup
                        ' result must still be held there. EOF means the type was just created
                        ' with loccdTipoTransporte; otherwise the stored TpTransporte is reused.
                        If glbSnapShot.EOF Then
                            glbSQL = glbSQL & ", " & loccdTipoTransporte
                        Else
                            glbSQL = glbSQL & ", " & glbSnapShot("TpTransporte").Value
                        End If

                        glbSQL = glbSQL & ", """ & supDuplicaAspas("Residência/Empresa") & """"
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                        '-- Linha 03 --
                        glbSQL = "INSERT INTO LinhaTransporte ("
                        ' The second route row has the same lotação, company and type as the first
                        ' and differs only in CdLinhaTransp 2.
                        glbSQL = glbSQL & "CdLotacao, "
                        glbSQL = glbSQL & "CdEmpresaTransp, "
                        glbSQL = glbSQL & "CdLinhaTransp, "
                        glbSQL = glbSQL & "TpTransporte, "
                        glbSQL = glbSQL & "DsLinhaTransp, "
                        glbSQL = glbSQL & "inUsaCartao)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & """" & supDuplicaAspas(snpInstalacaoValeTransporte("cdLotacao").Value) & """"
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 3, 3))
                        glbSQL = glbSQL & ", " & 2
                        If glbSnapShot.EOF Then
                            glbSQL = glbSQL & ", " & loccdTipoTransporte
                        Else
                            glbSQL = glbSQL & ", " & glbSnapShot("TpTransporte").Value
                        End If
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("Empresa/Residência") & """"
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                        ' The lookup is closed only after both LinhaTransporte rows have taken
                        ' their type code from it.
                        glbSnapShot.Close()

                        '-- Cabeçalho --
                        glbSQL = "Select * from PeriodoTransporte"
                        ' Reads every PeriodoTransporte row, whatever its reference month. Each
                        ' row receives two LinhaPeriodo entries for this company and lotação. With
                        ' no periods yet loaded, no fares are written for this line.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then Exit Sub
                        Do While Not glbSnapShot.EOF
                            glbSQL = "INSERT INTO LinhaPeriodo ("
                            glbSQL = glbSQL & "DtRefPeriodo, "
                            glbSQL = glbSQL & "CdLotacao, "
                            glbSQL = glbSQL & "CdEmpresaTransp, "
                            glbSQL = glbSQL & "CdLinhaTransp, "
                            glbSQL = glbSQL & "CdPeriodoTransp, "
                            glbSQL = glbSQL & "VlTarifa, "
                            glbSQL = glbSQL & "inTarifaMensal)"
                            glbSQL = glbSQL & "VALUES ("
                            ' The period's reference month is copied so that the fare row keys to
                            ' the same month and period code as its PeriodoTransporte row.
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(glbSnapShot("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(snpInstalacaoValeTransporte("cdLotacao").Value) & """"
                            glbSQL = glbSQL & ", " & Val(Mid(locLinha, 3, 3))
                            glbSQL = glbSQL & ", " & 1
                            glbSQL = glbSQL & ", " & glbSnapShot("CdPeriodoTransp").Value
                            ' The fare field is chosen by period code: 1 uses characters 33-39, 2
                            ' uses 40-46, 3 uses 47-53, 4 uses 54-60, 5 uses 61-67, and any other
                            ' code uses 68-74. The 7 digits are divided by 100; for example,
                            ' "0000250" gives 250 / 100 = 2.5 before
                            ' supConverteNumeroFormatoAmericano.
                            If glbSnapShot("CdPeriodoTransp").Value = 1 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 33, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 2 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 40, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 3 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 47, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 4 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 54, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 5 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 61, 7), "0000000", 0, 0)) / 100)
                            Else
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 68, 7), "0000000", 0, 0)) / 100)
                            End If
                            ' inTarifaMensal is always 0 for converted fares.
                            glbSQL = glbSQL & ",0"

                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                            glbSQL = "INSERT INTO LinhaPeriodo ("
                            glbSQL = glbSQL & "DtRefPeriodo, "
                            glbSQL = glbSQL & "CdLotacao, "
                            glbSQL = glbSQL & "CdEmpresaTransp, "
                            glbSQL = glbSQL & "CdLinhaTransp, "
                            glbSQL = glbSQL & "CdPeriodoTransp, "
                            glbSQL = glbSQL & "VlTarifa, "
                            glbSQL = glbSQL & "inTarifaMensal)"
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(glbSnapShot("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(snpInstalacaoValeTransporte("cdLotacao").Value) & """"
                            glbSQL = glbSQL & ", " & Val(Mid(locLinha, 3, 3))
                            glbSQL = glbSQL & ", " & 2
                            glbSQL = glbSQL & ", " & glbSnapShot("CdPeriodoTransp").Value
                            If glbSnapShot("CdPeriodoTransp").Value = 1 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 33, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 2 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 40, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 3 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 47, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 4 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 54, 7), "0000000", 0, 0)) / 100)
                            ElseIf glbSnapShot("CdPeriodoTransp").Value = 5 Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 61, 7), "0000000", 0, 0)) / 100)
                            Else
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 68, 7), "0000000", 0, 0)) / 100)
                            End If
                            glbSQL = glbSQL & ",0"

                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                            ' Moves to the next period only after both lines have been written for
                            ' the current one.
                            glbSnapShot.MoveNext()
                        Loop
                        ' Closes the period list before moving on to the next installation row,
                        ' which opens it again.
                        glbSnapShot.Close()

                        ' Moves to the next lotação. The whole company, type, route and fare
                        ' sequence then repeats for it.
                        snpInstalacaoValeTransporte.MoveNext()
                    Loop

                End If

            Loop

            ' Closed only on the path that reached the read loop, because the installation rows
            ' were opened only inside this branch.
            snpInstalacaoValeTransporte.Close()
        End If

        ' Both files are closed here on the normal path. Closing the report first makes sure
        ' everything written to it is on disk before its size is checked.
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)

        MostraMensagemTempoExecucao()

        ' A report with any content means at least one invalid date or duplicate period was
        ' logged. The message uses style 16, and supVisualizacaoRelatorio then opens ErrValeTr.Rel
        ' for the user.
        If FileLen(LocPathDataBase & "ErrValeTr.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrValeTr.Rel.", 16)

            supVisualizacaoRelatorio(True, "ErrValeTr.Rel")
        End If

    End Sub

#End Region


End Class
