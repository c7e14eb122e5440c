' Converts fixed-width export files from the folder selected in dirArquivo into the company
' database. param2.fpg's first line shapes the salary structure. Tab2.fpg holds lines typed by
' their first two characters, which feed Banco/Agencia, Cargo, Sindicato, Horario, SalarioFaixa
' and employment links. funcao.txt feeds CargoFuncao, and pradmjud.fpg feeds ProcessoAdmJud
' through clsProcessoAdmJudBLL. Each target table is emptied first when its checkbox is set, and
' lines of unchecked types are read but skipped. File number 1 is reused for every input in turn,
' while file number 2 collects problems in ErrTabEs.Rel, which is shown at the end when it isn't
' empty.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SUControlador
    ''' <summary>
    ''' Takes no arguments and returns nothing; it works through form controls (dirArquivo, the chk
    ''' checkboxes, txtSequencia), class fields such as LocX and glbSnapShot, and the global
    ''' connection settings. The steps must run in this order because later ones read what earlier
    ''' ones wrote: the parameter line sets the level numbers stamped on every SalarioFaixa row, and
    ''' Cargo rows must exist before the promotion update pass and before funcao.txt lines are
    ''' matched against them. Most failed database statements end the routine at once.
    ''' </summary>
    Private Sub ConverteTabelasEspecificas()
        ' Salary level numbers written to SalarioEstruturaNivel: locSequenciaF for Empresa,
        ' locSequenciaEi for Filial, locSequenciaEf for Padrão and LocSequenciaES for Faixa. The
        ' same numbers are later stored as nrNivelSalarial on the SalarioFaixa rows of each kind,
        ' and a level that isn't created leaves its number at the Short default of 0.
        Dim locSequenciaF As Short
        Dim locSequenciaEi As Short
        Dim locSequenciaEf As Short
        Dim LocSequenciaES As Short
        ' Running cdGrupoFaixaSalarial for detail ranges; it rises by one each time the range
        ' prefix changes or a group passes 99 sequences, and is never reset inside the loop.
        Dim locSequenciaFaixa As Short
        ' Tally filled by the pre-pass over Tab2 type 30 lines: each entry from index 1 holds the
        ' 8-character key at positions 3-10 followed by a three-digit count, so key "00100203"
        ' seen twice reads "00100203002". Index 0 is never used.
        Dim snpEstruturaSalar() As String
        ' Set only when the user agrees to empty CargoFuncao; it then suppresses the later cleanup
        ' that deletes just the CargoFuncao rows whose position no longer exists.
        Dim snpFuncao As Boolean
        ' One recordset shared by the process-import lookups (existing process, UF, municipality);
        ' each lookup closes it before the next reuses it.
        Dim snpProcessoAdmJud As DAORecordset
        ' Holds the current input line; every field is cut from it with Mid at fixed 1-based
        ' positions.
        Dim LocX4 As Object = Nothing
        Dim locNrBanco As Short
        Dim loccdEstruturaSalarial As String = ""
        Dim locDsEstruturaSalarial As String = ""
        Dim locCdMascara As String = ""
        Dim LocSQL As String = ""
        Dim locFuncao As String = ""
        Dim locFaixaSlrSQL As String = ""
        Dim LocCodCBOCargo As String = ""
        Dim LocSGEstrutura As String = ""
        ' Prefix of the last detail range inserted (Filial or Empresa code plus the two-digit
        ' Padrão part); a different prefix on the next line starts a new range group.
        Dim LoccdFaixaSalarialAnterior As String = ""
        ' nrSequenciaFaixa of the current detail range, taken from positions 11-13 and reset to 1
        ' when a group overflows past 99.
        Dim locSeqFaixa As Short
        Dim locAchouFaixa As Boolean
        ' Result of VerificaTabSal. When True, ImportaFaixaSalarial loads the salary ranges, and
        ' the level inserts, the structure insert and the Cargo promotion pass are skipped. Type
        ' 30 lines are still processed in the main loop either way.
        Dim locVAR As Boolean
        Dim locItemESocial As String = ""

        ' UF and country codes found for the process's UF, kept so the municipality check on the
        ' same line can filter by them.
        Dim locCodUfgrava, locCodPaisGrava As Integer
        ' One business object reused for every pradmjud.fpg line; its fields are assigned as each
        ' check on the line passes, and Grava is called at the end of the line.
        Dim pro As New clsProcessoAdmJudBLL


        Call VB6Methods.DoEvents6()


        ' Class-level values reset at the start of each run; this routine doesn't read either of
        ' them afterwards.
        LocPriVinculo = -1
        loccdTipoTransporte = 0

        ' Decided once, before any table is cleared, so the same answer drives both the level
        ' setup below and the promotion pass after the main loop.
        locVAR = VerificaTabSal()

        ' Every input path is the folder currently selected in dirArquivo plus a fixed file name;
        ' only the first line of param2.fpg is read.
        locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\param2.fpg"

        ' Opened on file number 1 and closed after the parameter block on every path, including an
        ' empty file.
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' An empty parameter file skips the parameter reads and all salary table clearing and
        ' level setup. locFuncao, LocSGEstrutura and the level numbers then keep their initial
        ' values for the type 30 handling later.
        If FileLen(locArquivotxt) > 0 Then
            LocX4 = VB6FileMethods.FileLineInput6(1)
            ' Fixed positions on the parameter line: 413 is a single digit stored in LocNivelGRPS,
            ' 612 is locFuncao ("N" makes the main loop ignore every type 30 line), and 311 is
            ' LocSGEstrutura ("S" adds the Filial level and makes type 30 lines with "000" at 6-8
            ' be skipped).
            LocNivelGRPS = CShort(VB6Methods.Format6(Mid(LocX4, 413, 1), "0", 0, 0))
            locFuncao = Mid(LocX4, 612, 1)
            LocSGEstrutura = Mid(LocX4, 311, 1)
            ' Builds a day-first date for the first of a month, "01/MM/YYYY", from the month at
            ' positions 1-2 and the year at 3-6, each zero padded. It later becomes both
            ' dtInicioValidade and dtInicioSimulado of every detail range.
            locDsEstruturaSalarial = "01/" & VB6Methods.Format6(Mid(LocX4, 1, 2), "00", 0, 0) & "/" & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0)
            ' Position 176; "S" creates the Empresa level with number 1.
            Locin4Nivel.Value = Trim(Mid(LocX4, 176, 1))
            ' The three salary tables are emptied before any row is rebuilt, in the order
            ' SalarioEstrutura, SalarioEstruturaNivel, SalarioFaixa; a failing delete stops the
            ' routine at that point.
            If chkFaixaSlr.Value = 1 Then
                glbSQL = "Delete * from SalarioEstrutura"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub
                glbSQL = "Delete * from SalarioEstruturaNivel"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                    glbPlataforma) Then Exit Sub

                glbSQL = "Delete * from SalarioFaixa"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub


                If locVAR Then

                    ' ImportaFaixaSalarial receives the folder through the shared glbParametro,
                    ' and a False result ends the routine.
                    glbParametro = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex)
                    If Not ImportaFaixaSalarial(glbParametro) Then Exit Sub
                Else
                    ' Empresa is always level 1 when created; otherwise locSequenciaF stays 0, so
                    ' Filial below becomes level 1 instead of 2.
                    If Locin4Nivel.Value = "S" Then
                        locSequenciaF = 1
                        LocSQL = "INSERT INTO SalarioEstruturaNivel "
                        LocSQL = LocSQL & "(cdEstruturaSalarial, cdNivelSalarial, dsNivelSalarial) VALUES ("
                        LocSQL = LocSQL & CStr(1) & ", "
                        LocSQL = LocSQL & CStr(locSequenciaF) & ", "
                        LocSQL = LocSQL & "'Empresa'" & ")"

                        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub
                    End If
                    ' Reads position 311 directly, the same character saved in LocSGEstrutura.
                    If Mid(LocX4, 311, 1) = "S" Then
                        locSequenciaEi = locSequenciaF + 1
                        LocSQL = "INSERT INTO SalarioEstruturaNivel "
                        LocSQL = LocSQL & "(cdEstruturaSalarial, cdNivelSalarial, dsNivelSalarial) VALUES ("
                        LocSQL = LocSQL & CStr(1) & ", "
                        LocSQL = LocSQL & CStr(locSequenciaEi) & ", "
                        LocSQL = LocSQL & "'Filial'" & ")"

                        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub
                    End If

                End If


                If locVAR = False Then

                    ' Padrão is numbered Ei + F + 1 and Faixa one above it. Traces: neither flag
                    ' gives F=0, Ei=0, Ef=1, ES=2; only Empresa gives F=1, Ei=0, Ef=2, ES=3; only
                    ' Filial gives F=0, Ei=1, Ef=2, ES=3; both give F=1, Ei=2, Ef=4, ES=5.
                    locSequenciaEf = CShort(locSequenciaEi + locSequenciaF) + 1
                    LocSQL = "INSERT INTO SalarioEstruturaNivel "
                    LocSQL = LocSQL & "(cdEstruturaSalarial, cdNivelSalarial, dsNivelSalarial) VALUES ("
                    LocSQL = LocSQL & CStr(1) & ", "
                    LocSQL = LocSQL & CStr(locSequenciaEf) & ", "
                    LocSQL = LocSQL & "'Padrão'" & ")"
                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub

                    LocSequenciaES = locSequenciaEf + 1
                    LocSQL = "INSERT INTO SalarioEstruturaNivel "
                    LocSQL = LocSQL & "(cdEstruturaSalarial, cdNivelSalarial, dsNivelSalarial) VALUES ("
                    LocSQL = LocSQL & CStr(1) & ", "
                    LocSQL = LocSQL & CStr(LocSequenciaES) & ", "
                    LocSQL = LocSQL & "'Faixa'" & ")"

                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub
                    ' The mask depends on the Faixa level number: 2 gives "XX.XXX", 3 gives
                    ' "XXX.XX.XXX" and 4 gives "XXX.XXX.XX.XXX". Any other number, such as the 5
                    ' reached when both flags are set, leaves locCdMascara as initialised.
                    Select Case LocSequenciaES
                        Case 2
                            locCdMascara = "XX.XXX"
                        Case 3
                            locCdMascara = "XXX.XX.XXX"
                        Case 4
                            locCdMascara = "XXX.XXX.XX.XXX"
                    End Select
                    ' A single structure is created, always with code 1, and every SalarioFaixa
                    ' lookup and insert below uses cdEstruturaSalarial = 1 to match it.
                    LocSQL = "INSERT INTO SalarioEstrutura "
                    LocSQL = LocSQL & "(cdEstruturaSalarial, dsEstruturaSalarial, dsMascara) VALUES ("
                    LocSQL = LocSQL & CStr(1) & ", "
                    LocSQL = LocSQL & "'Estrutura Salarial', "
                    LocSQL = LocSQL & "'" & locCdMascara & "'"
                    LocSQL = LocSQL & ")"
                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub

                    ' CargoSalarioFaixa is emptied only on this path, where the structure is
                    ' rebuilt locally.
                    glbSQL = "DELETE * FROM CargoSalarioFaixa "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                End If
            End If
        End If
        ' File number 1 must be free before Tab2.fpg is opened on it.
        VB6FileMethods.FileClose6(1)
        ' Opens the Empresa table into snpEmpresa, which stays open through the Tab2 pass and is
        ' closed after the main loop.
        glbSQL = "Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                           glbPlataforma, snpEmpresa) Then Exit Sub
        ' Tab2.fpg goes on file 1, and ErrTabEs.Rel in LocPathDataBase on file 2. Output mode
        ' starts the report empty on each run, and file 2 stays open to the end so that every
        ' later section can log to it.
        locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\Tab2.fpg"
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrTabEs.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' An empty Tab2.fpg skips the pre-pass, the deletes and the main loop entirely.
        If FileLen(locArquivotxt) > 0 Then
            If chkFaixaSlr.Value = 1 Then
                ' The pre-pass counts type 30 lines per key, so the main loop can tell when one
                ' range group would need more than 99 sequences; ReDim to 0 starts the tally
                ' empty.
                ReDim snpEstruturaSalar(0)
                Do While Not VB6FileMethods.EOF6(1)
                    LocX4 = VB6FileMethods.FileLineInput6(1)
                    LocX += 1
                    Call VB6Methods.DoEvents6()
                    CType(txtSequencia, ISUControl).Text = VB6Methods.Format6(LocX, "######", 0, 0)
                    If Mid(LocX4, 1, 2) = "30" Then
                        glbParametro = False
                        For locContador = 1 To VB6ArrayMethods.UBound6(snpEstruturaSalar, 1)
                            ' The stored count is stripped off before comparing keys. A match
                            ' raises the count by one and pads it back to three digits ("...005"
                            ' becomes "...006"); a key not found is appended with count "001".
                            If Mid(LocX4, 3, 8) = Mid(snpEstruturaSalar(locContador), 1, VB6Methods.Len6(snpEstruturaSalar(locContador)) - 3) Then
                                snpEstruturaSalar(locContador) = Mid(snpEstruturaSalar(locContador), 1, 8) & VB6Methods.Format6(Val(Mid(snpEstruturaSalar(locContador), 9, 3) + 1), "000", 0, 0)
                                glbParametro = True
                                Exit For
                            End If
                        Next
                        If glbParametro = False Then
                            ReDim Preserve snpEstruturaSalar(VB6ArrayMethods.UBound6(snpEstruturaSalar, 1) + 1)
                            snpEstruturaSalar(VB6ArrayMethods.UBound6(snpEstruturaSalar, 1)) = Mid(LocX4, 3, 8) & "001"
                        End If
                    End If
                    ' Reading stops at the first line whose type is numerically above 30, so the
                    ' pre-pass assumes Tab2 is ordered by record type.
                    If Val(Mid(LocX4, 1, 2)) > 30 Then
                        Exit Do
                    End If
                Loop
                ' Closing and reopening rewinds Tab2 to its first line for the main loop, and LocX
                ' restarts the progress counter shown in txtSequencia.
                VB6FileMethods.FileClose6(1)
                LocX = 0
                VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            End If
            ' Each checked table is emptied before the main loop refills it; unchecked tables keep
            ' their rows, and their Tab2 lines are skipped.
            If chkSindicato.Value = 1 Then
                glbSQL = "DELETE FROM Sindicato "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub

            End If


            If chkHorario.Value = 1 Then
                glbSQL = "DELETE FROM Horario "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub
            End If


            If chkCargo.Value = 1 Then
                glbSQL = "DELETE FROM Cargo "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub

                ' The user decides whether CargoFuncao is emptied as well; if not, only rows
                ' pointing at vanished positions are removed after the main loop.
                If supFMsgBox("Exclui a tabela Função do Cargo?", vbYesNo + vbQuestion, 0) = vbYes Then
                    glbSQL = "DELETE FROM CargoFuncao "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub
                    snpFuncao = True
                End If


            End If

            If chkBanco.Value = 1 Then

                ' EnderecoAgencia is emptied ahead of Banco and Agencia.
                glbSQL = "DELETE FROM EnderecoAgencia "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub


                glbSQL = "DELETE FROM Banco "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub

                glbSQL = "DELETE FROM Agencia "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub
            End If
            ' Resets the progress counter so the main pass numbers lines from 1, matching the line
            ' numbers written to the report.
            LocX = 0

            ' ArrayBanco is a class-level array restarted here; each type 02 line appends one
            ' entry, and this routine never reads it back.
            ReDim ArrayBanco(0)

            ' Main pass: the first two characters pick the handler. Each GoTo Proximo jumps to the
            ' end of the loop body and moves on to the next line.
            Do While Not VB6FileMethods.EOF6(1)
                LocX4 = VB6FileMethods.FileLineInput6(1)
                LocX += 1
                Call VB6Methods.DoEvents6()
                CType(txtSequencia, ISUControl).Text = VB6Methods.Format6(LocX, "######", 0, 0)
                If Mid(LocX4, 1, 2) = "02" Then
                    If chkBanco.Value = 0 Then
                        GoTo Proximo
                    End If
                    ' The bank number comes from positions 18-20. Positions 3-5, the bank number
                    ' and the agency at 49-52 are saved zero padded in the new ArrayBanco entry.
                    locNrBanco = CShort(VB6Methods.Format6(Mid(LocX4, 18, 3), "000", 0, 0))
                    glbSQL = "Select * from Banco where NrBanco =" & locNrBanco


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                       glbPlataforma) Then Exit Sub


                    ' The entry is appended before the existence checks, so a line is recorded
                    ' even when its bank and agency already exist.
                    ReDim Preserve ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1) + 1)
                    ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1)).campo1 = VB6Methods.Format6(Mid(LocX4, 3, 3), "000", 0, 0)
                    ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1)).campo2 = VB6Methods.Format6(locNrBanco, "000", 0, 0)
                    ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1)).campo3 = VB6Methods.Format6(Mid(LocX4, 49, 4), "0000", 0, 0)

                    ' supCreateRecordset leaves the SELECT result in glbSnapShot. Banco is
                    ' inserted only for a new number, so later lines for the same bank add only
                    ' agencies. The name at 21-48 goes through Converte_TextoC and supDuplicaAspas
                    ' and is wrapped in double quotes, and the three check-digit columns start at
                    ' 0.
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO Banco ("
                        glbSQL = glbSQL & "NrBanco, "
                        glbSQL = glbSQL & "NmBanco,"
                        glbSQL = glbSQL & "InModuloCalculoDigito,"
                        glbSQL = glbSQL & "nrPesosCalculoDigito,"
                        glbSQL = glbSQL & "InDvResto) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locNrBanco
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 21, 28))) & Chr(34)
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"

                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub
                    End If
                    glbSnapShot.Close()

                    ' The agency is looked up by bank and the four-digit number at 49-52; Agencia
                    ' and EnderecoAgencia are written together only when it is new.
                    glbSQL = "Select * from Agencia where NrBanco =" & locNrBanco & "and NrAgencia =" & VB6Methods.Format6(Mid(LocX4, 49, 4), "0000", 0, 0)


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                       glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then


                        glbSQL = "INSERT INTO Agencia ("
                        glbSQL = glbSQL & "NrBanco, "
                        glbSQL = glbSQL & "NrAgencia, "
                        glbSQL = glbSQL & "DgAgencia, "
                        glbSQL = glbSQL & "NmAgencia) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locNrBanco
                        glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 49, 4), "0000", 0, 0)
                        ' The agency check digit comes from position 53 and the agency name from
                        ' 54-81.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid$((LocX4), 53, 1)) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 54, 28))) & Chr(34)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub

                        glbSQL = "INSERT INTO EnderecoAgencia ("
                        glbSQL = glbSQL & "NrBanco, "
                        glbSQL = glbSQL & "NrAgencia, "
                        glbSQL = glbSQL & "DgAgencia, "
                        glbSQL = glbSQL & "DsEndereco, "
                        glbSQL = glbSQL & "DsComplemento, "
                        glbSQL = glbSQL & "cdPais, "
                        glbSQL = glbSQL & "cdUf, "
                        glbSQL = glbSQL & "cdMunicipio, "
                        glbSQL = glbSQL & "cdBairro, "
                        glbSQL = glbSQL & "nrEndereco, "
                        glbSQL = glbSQL & "CdCep, "
                        glbSQL = glbSQL & "CdLogradouro, "
                        glbSQL = glbSQL & "NrSegmento) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locNrBanco
                        glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 49, 4), "0000", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid$((LocX4), 53, 1)) & Chr(34)
                        ' The street comes from positions 82-111, and the complement is a single
                        ' blank.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 82, 30))) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                        ' The municipality name (112-126) and UF (127-128) are matched against
                        ' ArrayMunicipioWork, ignoring case and surrounding blanks. The first hit
                        ' supplies campo3, campo4 and campo5, which by column order fill cdPais,
                        ' cdUf and cdMunicipio.
                        locMunicipio = False
                        For locContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipioWork, 1)
                            If LCase(Trim(ArrayMunicipioWork(locContador).campo1.Value)) = LCase(Trim(Mid$((LocX4), 112, 15))) And _
                                 LCase(Trim(ArrayMunicipioWork(locContador).campo2.Value)) = LCase(Trim(Mid$((LocX4), 127, 2))) Then

                                glbSQL = glbSQL & ", " & ArrayMunicipioWork(locContador).campo3
                                glbSQL = glbSQL & ", " & ArrayMunicipioWork(locContador).campo4
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayMunicipioWork(locContador).campo5)
                                locMunicipio = True
                                Exit For
                            End If
                        Next
                        ' A miss is logged with the bank and agency, and zeros fill the three
                        ' codes so that the row is still inserted.
                        If locMunicipio = False Then
                            VB6FileMethods.FilePrintLine6(2, "Município não encontrado Agencia = " & VB6Methods.Format6(Mid(LocX4, 18, 3), "000", 0, 0) & _
                            " Agencia= " & VB6Methods.Format6(Mid(LocX4, 49, 4), "0000", 0, 0) & _
                            " " & Mid$((LocX4), 112, 15) & _
                            " UF = " & Mid$((LocX4), 127, 2))
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ", " & 0
                        End If
                        ' The remaining columns are cdBairro 0, nrEndereco 0, CdCep, CdLogradouro
                        ' 0 and NrSegmento 0. CdCep is the five digits at 129 joined to the three
                        ' at 163, formatted as an eight-digit number.
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & VB6Methods.Format6(VB6Methods.Format6(Mid(LocX4, 129, 5), "00000", 0, 0) & VB6Methods.Format6(Mid(LocX4, 163, 3), "000", 0, 0), "00000000", 0, 0)
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                    ' Closes the Agencia lookup, reached whether or not the agency was new.
                    glbSnapShot.Close()
                End If


                ' Type 03 fills Cargo. The code is at positions 3-6 and the six-character
                ' Grupo/CBO at 71-76, split into a four-character group and a two-character code.
                If Mid(LocX4, 1, 2) = "03" Then

                    If chkCargo.Value = 0 Then
                        GoTo Proximo
                    End If
                    'Tratamento para o Grupo Cargo = CBO desconhecido
                    LocCodCBOCargo = Trim(Mid(LocX4, 71, 6))
                    ' A position described as "CARGO INEXISTENTE" (16-45) is forced to CBO
                    ' "000000", which fails the Val > 0 test below and is therefore inserted
                    ' without a CBOCargo check.
                    If Trim(Mid(LocX4, 16, 30)) = "CARGO INEXISTENTE" Then

                        LocCodCBOCargo = "000000"
                    End If
                    ' A blank CBO is logged with the position code, and the line is skipped.
                    If LocCodCBOCargo = "" Then
                        VB6FileMethods.FilePrintLine6(2, "Grupo/Cbo do Cargo não Convertido" & " " & "Cargo = " & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0))
                        GoTo Proximo
                    End If
                    ' A nonzero CBO must exist in CBOCargo; if it doesn't, the line is logged and
                    ' skipped, and glbSnapShot is closed on both branches.
                    If Val(LocCodCBOCargo) > 0 Then

                        glbSQL = "Select * from CBOCargo"
                        glbSQL = glbSQL & " where cdGrupoCBOCargo =" & Mid$(LocCodCBOCargo, 1, 4)
                        glbSQL = glbSQL & " and   cdCBOCargo =" & Mid$(LocCodCBOCargo, 5, 2)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                           glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF Then

                            VB6FileMethods.FilePrintLine6(2, "CBO do Cargo não Cadastrado" & " " & "Cargo = " & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0) & _
                            " " & "Grupo/CBO = " & Mid$(LocX4, 71, 6))
                            glbSnapShot.Close()
                            GoTo Proximo
                        End If
                        glbSnapShot.Close()


                    End If
                    ' A code already present in Cargo is logged as duplicate, and the existing row
                    ' is kept unchanged.
                    glbSQL = "Select * from Cargo"
                    glbSQL = glbSQL & " where cdCargo =" & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0)


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                       glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        VB6FileMethods.FilePrintLine6(2, "Código do Cargo Duplo = " & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0))
                        glbSnapShot.Close()
                        GoTo Proximo
                    End If
                    glbSnapShot.Close()




                    ' The INSERT is built in glbSQL in two parts. The group lookup in between uses
                    ' LocSQL, so the half-built statement survives until the values are appended.
                    glbSQL = "INSERT INTO Cargo ("
                    glbSQL = glbSQL & "CdCargoGrupo, "
                    glbSQL = glbSQL & "CdCargo, "
                    glbSQL = glbSQL & "dsCargo, "
                    glbSQL = glbSQL & "sgCargo, "
                    glbSQL = glbSQL & "cdGrupoCboCargo94, "
                    glbSQL = glbSQL & "CdCboCargo94, "
                    glbSQL = glbSQL & "cdGrupoCboCargo, "
                    glbSQL = glbSQL & "CdCboCargo, "
                    glbSQL = glbSQL & "CdCargoPromocao, "
                    glbSQL = glbSQL & "nrSequenciaFaixaPromocao, "
                    glbSQL = glbSQL & "cdEstruturaSalarialPromocao, "
                    glbSQL = glbSQL & "cdGrupoFaixaSalarialPromocao, "
                    glbSQL = glbSQL & "NrLeiCargo, "
                    glbSQL = glbSQL & "cdAtoPessoal,"
                    glbSQL = glbSQL & "cdTipoDocumentoLegal,"
                    glbSQL = glbSQL & "DtAnoDocumentoLegal,"
                    glbSQL = glbSQL & "NrDocumentoLegal,"
                    glbSQL = glbSQL & "cdTribunal,"
                    glbSQL = glbSQL & "tpCargo, "
                    glbSQL = glbSQL & "nmCargo"
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & " VALUES ("
                    ' The group comes from positions 136-134... more exactly from positions
                    ' 134-136 when numerically above 0, otherwise 1. It is held in the shared
                    ' glbParametro, and a group missing from CargoGrupo is created on the fly,
                    ' named "Grupo" plus its number.
                    If Val(Mid(LocX4, 134, 3)) > 0 Then
                        glbParametro = Val(Mid(LocX4, 134, 3))
                    Else
                        glbParametro = "1"
                    End If

                    LocSQL = "Select * from CargoGrupo"
                    LocSQL = LocSQL & " where cdCargoGrupo =" & Val(glbParametro)


                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                       glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        LocSQL = "Insert into CargoGrupo(cdCargoGrupo,dsCargoGrupo) values ("
                        LocSQL = LocSQL & glbParametro & ", 'Grupo " & glbParametro & "')"
                        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub
                    End If
                    glbSnapShot.Close()

                    ' Values in column order: group, code (3-6), description (16-45), blank
                    ' sgCargo, the older CBO group (46-48) and code (49-50), the current CBO group
                    ' and code, and CdCargoPromocao (124-126). Fixed zero or blank defaults
                    ' follow, and the promotion range columns are filled later by the update pass.
                    glbSQL = glbSQL & Val(glbParametro)
                    glbSQL = glbSQL & "," & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 16, 30))) & Chr(34)
                    glbSQL = glbSQL & ", ' '"
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid$((LocX4), 46, 3)) & Chr(34)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid$((LocX4), 49, 2)) & Chr(34)
                    glbSQL = glbSQL & ", " & Mid$(LocCodCBOCargo, 1, 4)
                    glbSQL = glbSQL & ", " & Mid$(LocCodCBOCargo, 5, 2)
                    glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 124, 3), "000", 0, 0)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("0") & Chr(34)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    ' nmCargo takes positions 137-236, or the description at 16-45 when that span
                    ' is blank.
                    If Trim(Mid(LocX4, 137, 100)) = "" Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 16, 30))) & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 137, 100))) & Chr(34)
                    End If
                    glbSQL = glbSQL & ")"


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub
                End If

                '<formatter:off>

                If Mid(LocX4, 1, 2) = "13" Then
                    ' Type 13 fills Sindicato: the code at positions 3-4 is padded to three
                    ' digits, the name comes from 16-45 and the address from 46-75, and
                    ' CdLogradouro, NrSegmento, nrEndereco and cdBairro get 0.
                    If chkSindicato.Value = 0 Then
                        GoTo Proximo
                    End If
                    glbSQL = "INSERT INTO Sindicato ("
                    glbSQL = glbSQL & "CdSindicato, "
                    glbSQL = glbSQL & "DsSindicato, "
                    glbSQL = glbSQL & "CdLogradouro, "
                    glbSQL = glbSQL & "NrSegmento, "
                    glbSQL = glbSQL & "DsEndereco, "
                    glbSQL = glbSQL & "nrEndereco, "
                    glbSQL = glbSQL & "cdBairro, "
                    glbSQL = glbSQL & "cdPais, "
                    glbSQL = glbSQL & "cdUf, "
                    glbSQL = glbSQL & "cdMunicipio, "
                    glbSQL = glbSQL & "CdCep, "
                    glbSQL = glbSQL & "DsComplemento, "
                    glbSQL = glbSQL & "NrCGC) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & VB6Methods.Format6(Mid(LocX4, 3, 2), "000", 0, 0)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 16, 30))) & Chr(34)
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid$((LocX4), 46, 30))) & Chr(34)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                    glbSQL = glbSQL & ", " & 0
                    ' The municipality name (76-95) and UF (96-97) are matched like the agency
                    ' address. The first hit fills cdPais, cdUf and cdMunicipio, and a miss is
                    ' logged with the union code while zeros keep the insert going.
                    locMunicipio = False
                    For locContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipioWork, 1)
                        If LCase(Trim(ArrayMunicipioWork(locContador).campo1.Value)) = LCase(Trim(Mid$((LocX4), 76, 20))) And _
                             LCase(Trim(ArrayMunicipioWork(locContador).campo2.Value)) = LCase(Trim(Mid$((LocX4), 96, 2))) Then

                            glbSQL = glbSQL & ", " & ArrayMunicipioWork(locContador).campo3
                            glbSQL = glbSQL & ", " & ArrayMunicipioWork(locContador).campo4
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(ArrayMunicipioWork(locContador).campo5)
                            locMunicipio = True
                            Exit For
                        End If
                    Next
                    If locMunicipio = False Then
                        VB6FileMethods.FilePrintLine6(2, "Município não encontrado Sindicato = " & VB6Methods.Format6(Mid(LocX4, 3, 2), "000", 0, 0) & _
                            " " & Mid$((LocX4), 76, 20) & _
                            " UF = " & Mid$((LocX4), 96, 2))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                    End If

                    ' CdCep joins the five digits at 98 to the three at 117. NrCGC is the fourteen
                    ' digits at 103-116 zero padded and passed through
                    ' supConverteNumeroFormatoAmericano.
                    glbSQL = glbSQL & ", " & VB6Methods.Format6(VB6Methods.Format6(Mid(LocX4, 98, 5), "00000", 0, 0) & VB6Methods.Format6(Mid(LocX4, 117, 3), "000", 0, 0), "00000000", 0, 0)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(Mid(LocX4, 103, 14), "00000000000000", 0, 0))
                    '<formatter:on>
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub
                End If
                ' Type 14 fills Horario: cdHorario comes from positions 3-5, the description is
                ' "Horário" plus those same characters, and CdTurno is fixed at 99.
                If Mid(LocX4, 1, 2) = "14" Then
                    If chkHorario.Value = 0 Then
                        GoTo Proximo
                    End If
                    glbSQL = "INSERT INTO Horario ("
                    glbSQL = glbSQL & "cdHorario, "
                    glbSQL = glbSQL & "dsHorario, "
                    glbSQL = glbSQL & "CdTurno, "
                    glbSQL = glbSQL & "HrEntrada, "
                    glbSQL = glbSQL & "HrSaida, "
                    glbSQL = glbSQL & "HrInicioIntervalo, "
                    glbSQL = glbSQL & "HrFimIntervalo, "
                    glbSQL = glbSQL & "nrHorasDiurnas, "
                    glbSQL = glbSQL & "nrHorasNoturnas, "
                    glbSQL = glbSQL & "nrHorasDiurnasExcede, "
                    glbSQL = glbSQL & "nrHorasNoturnasExcede) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & VB6Methods.Format6(Mid(LocX4, 3, 3), "000", 0, 0)
                    glbSQL = glbSQL & ",'Horário " & Mid$((LocX4), 3, 3) & "'"
                    glbSQL = glbSQL & ", " & "99"

                    ' In the file the four four-digit times sit at entry (16), interval start
                    ' (20), interval end (24) and exit (28), but the columns run entry, exit,
                    ' interval start, interval end, hence the positions out of order. The four
                    ' hour totals start at 0.
                    glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 16, 4), "0000", 0, 0)
                    glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 28, 4), "0000", 0, 0)
                    glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 20, 4), "0000", 0, 0)
                    glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(LocX4, 24, 4), "0000", 0, 0)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                       glbPlataforma) Then Exit Sub
                End If
                ' Type 30 builds SalarioFaixa. A set of part codes on each line produces up to
                ' four rows: an Empresa row, a Filial row, a Padrão row and a detail row.
                If Mid(LocX4, 1, 2) = "30" Then
                    If chkFaixaSlr.Value = 0 Then
                        GoTo Proximo
                    End If

                    ' locFuncao "N" from the parameter line skips every type 30 line. With
                    ' LocSGEstrutura "S", a line whose Filial part (6-8) is "000" is skipped.
                    If locFuncao = "N" Then
                        GoTo Proximo
                    End If

                    If LocSGEstrutura = "S" Then

                        If Mid(LocX4, 6, 3) = "000" Then
                            GoTo Proximo
                        End If
                    End If
                    'Estrutura
                    If Mid(LocX4, 3, 3) <> "000" Then
                        ' A nonzero Empresa part (3-5) gets its own row at level locSequenciaF,
                        ' with no value or dates. loccdEstruturaSalarial keeps its value across
                        ' lines, so a later line with "000" here still reuses the last nonzero
                        ' code as prefix.
                        loccdEstruturaSalarial = Mid(LocX4, 3, 3)

                        glbSQL = "Select * from SalarioFaixa "
                        glbSQL = glbSQL & " where cdEstruturaSalarial = 1"
                        glbSQL = glbSQL & " and cdFaixaSalarial = '" & Mid$((LocX4), 3, 3) & "'"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                           glbPlataforma) Then Exit Sub
                        ' Insert only when absent, so many lines sharing one Empresa code produce
                        ' a single row.
                        If glbSnapShot.EOF Then
                            glbSQL = "INSERT INTO SalarioFaixa "
                            glbSQL = glbSQL & "(cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa, cdFaixaSalarial, dsFaixaSalarial, sgFaixaSalarial, nrNivelSalarial, vlFaixaSalarial, dtInicioValidade, vlSimulado, dtInicioSimulado, nrHorasReferencia, nrMesesProgressao, cdIndicadorEconomico, cdMotivoReajuste) VALUES ("
                            glbSQL = glbSQL & CStr(1) & ", "
                            glbSQL = glbSQL & CStr(0) & ", "
                            glbSQL = glbSQL & CStr(0) & ", "
                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(loccdEstruturaSalarial) & Chr(34) & ","
                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas("Empresa " & Mid$((LocX4), 3, 3)) & Chr(34) & ", "
                            glbSQL = glbSQL & "' '" & ", "
                            glbSQL = glbSQL & locSequenciaF & ", "
                            glbSQL = glbSQL & "0" & ","
                            glbSQL = glbSQL & "null, "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & "null, "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & CStr(0)
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                               glbPlataforma) Then Exit Sub
                        End If
                        glbSnapShot.Close()

                    End If


                    'Faixa
                    If Mid(LocX4, 6, 3) <> "000" Then
                        ' A nonzero Filial part (6-8) gets a row at level locSequenciaEi and
                        ' becomes the prefix of the codes below; with "000" the Empresa code is
                        ' the prefix instead.
                        locFaixaSlrSQL = Mid(LocX4, 6, 3)
                        glbSQL = "Select * from SalarioFaixa "
                        glbSQL = glbSQL & " where cdEstruturaSalarial = 1"
                        glbSQL = glbSQL & " and cdFaixaSalarial = '" & locFaixaSlrSQL & "'"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                           glbPlataforma) Then Exit Sub
                        If glbSnapShot.EOF Then
                            glbSQL = "INSERT INTO SalarioFaixa "
                            glbSQL = glbSQL & "(cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa, cdFaixaSalarial, dsFaixaSalarial, sgFaixaSalarial, nrNivelSalarial, vlFaixaSalarial, dtInicioValidade, vlSimulado, dtInicioSimulado, nrHorasReferencia, nrMesesProgressao, cdIndicadorEconomico, cdMotivoReajuste) VALUES ("
                            glbSQL = glbSQL & CStr(1) & ", "
                            glbSQL = glbSQL & CStr(0) & ", "
                            glbSQL = glbSQL & CStr(0) & ", "

                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locFaixaSlrSQL) & Chr(34) & ","
                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas("Filial " & Mid$((LocX4), 6, 3)) & Chr(34) & ", "
                            glbSQL = glbSQL & "' '" & ", "
                            glbSQL = glbSQL & locSequenciaEi & ", "
                            glbSQL = glbSQL & "0" & ","
                            glbSQL = glbSQL & "null, "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & "null, "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & "0" & ", "
                            glbSQL = glbSQL & CStr(0)
                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                               glbPlataforma) Then Exit Sub
                        End If
                        glbSnapShot.Close()

                    Else
                        locFaixaSlrSQL = loccdEstruturaSalarial
                    End If


                    ' The Padrão row code is the prefix plus positions 9-10 padded to two digits,
                    ' at level locSequenciaEf. Example: 3-5 "001", 6-8 "002", 9-10 "03" and 11-13
                    ' "004" yield rows "001", "002" and "00203", plus the detail row "00203004".
                    glbSQL = "Select * from SalarioFaixa "
                    glbSQL = glbSQL & " where cdEstruturaSalarial = 1"
                    glbSQL = glbSQL & " and cdFaixaSalarial = '" & locFaixaSlrSQL & VB6Methods.Format6(Mid(LocX4, 9, 2), "00", 0, 0) & "'"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                       glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO SalarioFaixa "
                        glbSQL = glbSQL & "(cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa, cdFaixaSalarial, dsFaixaSalarial, sgFaixaSalarial, nrNivelSalarial, vlFaixaSalarial, dtInicioValidade, vlSimulado, dtInicioSimulado, nrHorasReferencia, nrMesesProgressao, cdIndicadorEconomico, cdMotivoReajuste) VALUES ("
                        glbSQL = glbSQL & CStr(1) & ", "
                        glbSQL = glbSQL & CStr(0) & ", "
                        glbSQL = glbSQL & CStr(0) & ", "

                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locFaixaSlrSQL & VB6Methods.Format6(Mid(LocX4, 9, 2), "00", 0, 0)) & Chr(34) & ","
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas("Padrao " & Mid$((LocX4), 9, 2)) & Chr(34) & ", "
                        glbSQL = glbSQL & "' '" & ", "
                        glbSQL = glbSQL & locSequenciaEf & ", "
                        glbSQL = glbSQL & "0" & ","
                        glbSQL = glbSQL & "null, "
                        glbSQL = glbSQL & "0" & ", "
                        glbSQL = glbSQL & "null, "
                        glbSQL = glbSQL & "0" & ", "
                        glbSQL = glbSQL & "0" & ", "
                        glbSQL = glbSQL & "0" & ", "
                        glbSQL = glbSQL & CStr(0)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub
                    End If
                    glbSnapShot.Close()

                    ' The detail sequence starts as the numeric value at positions 11-13 and may
                    ' be reset to 1 below.
                    locSeqFaixa = Val(Mid(LocX4, 11, 3))


                    glbSQL = "Select * from SalarioFaixa "
                    glbSQL = glbSQL & " where cdEstruturaSalarial = 1"

                    glbSQL = glbSQL & " and cdFaixaSalarial = '" & locFaixaSlrSQL & VB6Methods.Format6(Mid(LocX4, 9, 2), "000", 0, 0) & Mid(LocX4, 11, 3) & "'"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                       glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        ' Only a new detail row moves the grouping on. A prefix different from the
                        ' previous detail row opens the next cdGrupoFaixaSalarial and keeps the
                        ' file's sequence.
                        If LoccdFaixaSalarialAnterior <> locFaixaSlrSQL & VB6Methods.Format6(Mid(LocX4, 9, 2), "00", 0, 0) Then
                            locSequenciaFaixa = locSequenciaFaixa + 1
                            LoccdFaixaSalarialAnterior = locFaixaSlrSQL & VB6Methods.Format6(Mid(LocX4, 9, 2), "00", 0, 0)
                        Else
                            'Verifica pode passar a sequência da faixa > 99

                            locAchouFaixa = False
                            ' For the same prefix, a pre-pass count above 99 for this key opens a
                            ' new group with sequence 1. Since the count stays above 99, each
                            ' further new row with that prefix opens yet another group.
                            For locContador = 1 To VB6ArrayMethods.UBound6(snpEstruturaSalar, 1)
                                If Mid(LocX4, 3, 8) = Mid(snpEstruturaSalar(locContador), 1, 8) Then
                                    If Val(Mid(snpEstruturaSalar(locContador), 9, 3)) > 99 Then
                                        locSequenciaFaixa = locSequenciaFaixa + 1
                                        locSeqFaixa = 1
                                        locAchouFaixa = True
                                    End If
                                End If
                            Next

                            ' Without such a count, a file sequence above 99 on its own opens a
                            ' new group at 1.
                            If locAchouFaixa = False Then
                                If locSeqFaixa > 99 Then
                                    locSequenciaFaixa = locSequenciaFaixa + 1
                                    locSeqFaixa = 1
                                End If
                            End If
                        End If

                        ' Group and sequence come from the rules above. The row code is prefix,
                        ' two-digit Padrão part and positions 11-13.
                        glbSQL = "INSERT INTO SalarioFaixa "
                        glbSQL = glbSQL & "(cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa, cdFaixaSalarial, dsFaixaSalarial, sgFaixaSalarial, nrNivelSalarial, vlFaixaSalarial, dtInicioValidade, vlSimulado, dtInicioSimulado, nrHorasReferencia, nrMesesProgressao, cdIndicadorEconomico, cdMotivoReajuste) VALUES ("
                        glbSQL = glbSQL & CStr(1) & ", "
                        glbSQL = glbSQL & CStr(locSequenciaFaixa) & ", "
                        glbSQL = glbSQL & CStr(locSeqFaixa) & ", "

                        'Atenção nesta conversão, pode aparecer varias faixas iguais
                        ' exemplo XXX.XX.003.002

                        '---------------------------------------------------------------
                        glbSQL = glbSQL & Chr(34) & _
                            supDuplicaAspas(locFaixaSlrSQL & _
                            VB6Methods.Format6(Mid(LocX4, 9, 2), "00", 0, 0) & _
                            Mid(LocX4, 11, 3)) & Chr(34) & ","
                        ' The description comes from 34-53, and the level is LocSequenciaES. The
                        ' value at 16-26 carries two implied decimals, so "00000123456" becomes
                        ' 1234.56 before it passes through supConverteNumeroFormatoAmericano.
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid$((LocX4), 34, 20)) & Chr(34) & ", "
                        glbSQL = glbSQL & "' '" & ", "
                        glbSQL = glbSQL & LocSequenciaES & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(LocX4, 16, 11), "000000000000", 0, 0)) / 100) & ","
                        ' The day-first parameter date is rewritten month-first between # signs
                        ' for both date columns. By column order, 0 lands in vlSimulado and
                        ' nrHorasReferencia, and positions 31-33 land in nrMesesProgressao.
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(locDsEstruturaSalarial, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(locDsEstruturaSalarial, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & Mid(LocX4, 31, 3) & ","
                        glbSQL = glbSQL & 0 & ", "
                        glbSQL = glbSQL & CStr(0)
                        glbSQL = glbSQL & ")"


                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                           glbPlataforma) Then Exit Sub
                    End If
                    glbSnapShot.Close()
                End If

                ' Type 98 lines are handed whole to ConverteVinculoEmpregaticio when
                ' chkVinculoEmpresa is set.
                If Mid(LocX4, 1, 2) = "98" Then
                    If chkVinculoEmpresa.Value = 0 Then
                        GoTo Proximo
                    End If
                    ConverteVinculoEmpregaticio(LocX4)
                End If
' Shared landing point for every skipped line; nothing runs here besides moving on to the next
' Loop iteration.
Proximo:
            Loop
        End If

        ' Both the Empresa recordset and Tab2.fpg are released before Tab2 may be reopened for the
        ' promotion pass.
        snpEmpresa.Close()
        VB6FileMethods.FileClose6(1)

        ' The promotion pass runs only when chkFaixaSlr is set and locVAR is False; with locVAR
        ' the GoTo jumps past it.
        If chkFaixaSlr.Value = 0 Then
        Else

            If locVAR Then
                GoTo VarCargoEstrutura
            End If

            locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\Tab2.fpg"
            VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            LocX = 0

            Do While Not VB6FileMethods.EOF6(1)
                LocX4 = VB6FileMethods.FileLineInput6(1)
                LocX += 1
                Call VB6Methods.DoEvents6()
                CType(txtSequencia, ISUControl).Text = VB6Methods.Format6(LocX, "######", 0, 0)
                ' For type 03 lines with a nonzero value at 127-129, the range code is rebuilt as
                ' positions 6-7 padded to three digits, then 3-5 unless "000", then 8-10 padded to
                ' three digits. A matching SalarioFaixa row copies its sequence and group into the
                ' Cargo row whose code is at 3-6.
                If Mid(LocX4, 1, 2) = "03" Then

                    If Mid(LocX4, 127, 3) <> "000" Then
                        'Incluir estrutura e grupo Faixa na tabela de cargos

                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL = glbSQL & " where cdEstruturaSalarial = 1"
                        glbSQL = glbSQL & " and cdFaixaSalarial =" & Chr(34) & supDuplicaAspas(VB6Methods.Format6(Mid(LocX4, 6, 2), "000", 0, 0) & _
                            If(Mid(LocX4, 3, 3) = "000", "", Mid(LocX4, 3, 3)) & _
                            VB6Methods.Format6(Mid(LocX4, 8, 3), "000", 0, 0)) & Chr(34)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                           glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then

                            glbSQL = "Update Cargo set nrSequenciaFaixaPromocao =" & glbSnapShot("nrSequenciaFaixa").Value
                            glbSQL = glbSQL & ", cdEstruturaSalarial = 1"
                            glbSQL = glbSQL & ", cdGrupoFaixaSalarial = " & glbSnapShot("cdGrupoFaixaSalarial").Value
                            glbSQL = glbSQL & " where cdCargo =" & Mid(LocX4, 3, 4)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                               glbPlataforma) Then Exit Sub
                        End If
                        glbSnapShot.Close()

                    End If

                End If
                ' The loop stops at the first line whose type text sorts after "03", so it assumes
                ' type order in Tab2.
                If Mid(LocX4, 1, 2) > "03" Then
                    Exit Do
                End If
            Loop

        End If
VarCargoEstrutura:
        VB6FileMethods.FileClose6(1)
        ' When Cargo was rebuilt and the user kept CargoFuncao, only the function rows whose
        ' cdCargo is no longer in Cargo are deleted.
        If chkCargo.Value = 1 Then
            If snpFuncao Then
            Else
                glbSQL = "Delete * from CargoFuncao"
                glbSQL = glbSQL & " where cdCargo not in("
                glbSQL = glbSQL & "Select cdCargo from Cargo)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
            End If
        End If


        ' Reached on every path that gets this far, whether or not chkHorario is set.
        Call IncluiHorario999()

        ' funcao.txt import. VB error 53 (file not found) when opening it jumps to Final, which
        ' also skips the ProcessoAdmJud import nested inside this block.
        If chkFuncaoCargo.Value = 1 Then

            On Error Resume Next

            locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\funcao.txt"

            VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 53 Then
                'Prosseguir com a conversão
                GoTo Final
            End If
            On Error GoTo 0
            LocX = 0
            ' CargoFuncao is emptied only when funcao.txt has content; an empty file leaves its
            ' rows in place.
            If FileLen(locArquivotxt) > 0 Then

                glbSQL = "Delete * from CargoFuncao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                   glbPlataforma) Then Exit Sub
            End If

            Do While Not VB6FileMethods.EOF6(1)
                LocX4 = VB6FileMethods.FileLineInput6(1)
                LocX += 1
                Call VB6Methods.DoEvents6()
                CType(txtSequencia, ISUControl).Text = VB6Methods.Format6(LocX, "######", 0, 0)

                ' Positions 1-4 must be numeric. A failing line is logged with its LocX line
                ' number and skipped, and later lines are still read.
                If VB6Methods.IsNumeric6(Mid(LocX4, 1, 4)) = False Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Seq. =" & LocX & " " & "Cargo não numérico posição 1 com 4")
                    GoTo ProximaFuncao
                End If



                ' The position must already exist in Cargo. A nonzero CBO at 41-46 must also exist
                ' in CBOCargo, and failures are logged and the line skipped.
                glbSQL = "Select * from Cargo "
                glbSQL = glbSQL & " where cdCargo =" & Mid$((LocX4), 1, 4)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                   glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then

                    VB6FileMethods.FilePrintLine6(2, "Erro - Seq. =" & LocX & " " & "Cargo não Cadastrado " & Mid$((LocX4), 1, 4))
                    glbSnapShot.Close()
                Else
                    glbSnapShot.Close()
                    LocCodCBOCargo = Trim(Mid(LocX4, 41, 6))
                    If Val(LocCodCBOCargo) > 0 Then

                        glbSQL = "Select * from CBOCargo"
                        glbSQL = glbSQL & " where cdGrupoCBOCargo =" & Mid$(LocCodCBOCargo, 1, 4)
                        glbSQL = glbSQL & " and   cdCBOCargo =" & Mid$(LocCodCBOCargo, 5, 2)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                                           glbPlataforma) Then Exit Sub
                        If glbSnapShot.EOF Then
                            VB6FileMethods.FilePrintLine6(2, "Erro - CBO do Cargo não Cadastrado" & " " & "Cargo = " & VB6Methods.Format6(Mid(LocX4, 3, 4), "0000", 0, 0) & _
                                " " & "Grupo/CBO = " & Mid$(LocX4, 41, 6))
                            glbSnapShot.Close()
                            GoTo ProximaFuncao
                        Else
                            glbSnapShot.Close()
                        End If
                    End If

                    ' The CBO code (last two characters) and group (first four) fill cdCboFuncao
                    ' and cdGrupoCboFuncao, and both older CBO columns get a blank. cdCargo comes
                    ' from 1-4, and cdFuncao (5-10) and dsFuncao (11-40) are quoted text.
                    glbSQL = "INSERT INTO CargoFuncao "
                    glbSQL = glbSQL & "(cdCboFuncao, cdCboFuncao94, cdGrupoCboFuncao, cdGrupoCboFuncao94, cdCargo, cdFuncao, dsFuncao) VALUES ("
                    glbSQL = glbSQL & Mid$(LocCodCBOCargo, 5, 2) & ", "
                    glbSQL = glbSQL & "' '" & ", "
                    glbSQL = glbSQL & Mid$(LocCodCBOCargo, 1, 4) & ", "
                    glbSQL = glbSQL & "' '" & ", "
                    glbSQL = glbSQL & Mid$((LocX4), 1, 4) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid$((LocX4), 5, 6)) & Chr(34) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid$((LocX4), 11, 30)) & Chr(34)
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                          glbPlataforma) Then Exit Sub
                End If

ProximaFuncao:
            Loop

            VB6FileMethods.FileClose6(1)

            ' ProcessoAdmJud lives in glbDatabase, not in the company database used above. It is
            ' emptied before pradmjud.fpg is read, and a missing file (error 53) jumps to Final.
            If ChkProcessoAdmJud.Value = 1 Then
                glbSQL = "Delete * from ProcessoAdmJud"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                On Error Resume Next

                locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\pradmjud.fpg"
                VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number = 53 Then
                    GoTo Final
                End If
                On Error GoTo 0
                LocX = 0

                ' Unlike the Tab2 and funcao passes, a failed check here logs the line number and
                ' leaves the loop with Exit Do, so no later line is imported. pro.Grava runs only
                ' after every check on the line has passed.
                Do While Not VB6FileMethods.EOF6(1)
                    LocX4 = VB6FileMethods.FileLineInput6(1)
                    LocX += 1
                    Call VB6Methods.DoEvents6()
                    CType(txtSequencia, ISUControl).Text = VB6Methods.Format6(LocX, "######", 0, 0)

                    'Testa Tipo de Processo
                    If (Mid(LocX4, 1, 1) = "1" Or Mid(LocX4, 1, 1) = "2") Then
                        ' The process type at position 1 must be "1" or "2", and
                        ' BuscaItemeSocial("tpProc") must map it to a number above 0.
                        locItemESocial = BuscaItemeSocial("tpProc", Mid(LocX4, 1, 1))
                        If CInt(locItemESocial) > 0 Then
                            pro.tpProcesso = locItemESocial
                        Else
                            VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Tipo Processo diferente de 1-Administrativo ou 2-Judicial ")
                            Exit Do
                        End If
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Tipo Processo diferente de 1-Administrativo ou 2-Judicial ")
                        Exit Do
                    End If

                    'Testa Número do Processo
                    If Trim(Mid(LocX4, 2, 20)) <> "" Then
                        ' The number at 2-21 must be non-blank. An existing row with the same file
                        ' type digit and number supplies pro.Id, and the return value of
                        ' supCreateRecordset isn't checked here.
                        glbSQL = "Select * from ProcessoAdmjud "
                        glbSQL = glbSQL & " where tpprocesso =" & Trim(Mid(LocX4, 1, 1))
                        glbSQL = glbSQL & " and   nrprocesso = " & Chr(34) & supDuplicaAspas(Trim(Mid(LocX4, 2, 20))) & Chr(34)

                        supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset,
                                           glbPlataforma, snpProcessoAdmJud)

                        If Not snpProcessoAdmJud.EOF Then
                            pro.Id = snpProcessoAdmJud("ID").Value
                        End If
                        snpProcessoAdmJud.Close()

                        pro.nrProcesso = Trim(Mid(LocX4, 2, 20))

                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Número do Processo inválido.")
                        Exit Do
                    End If

                    ' The suspension indicator at 22-23 is compared numerically with 0, then
                    ' mapped through BuscaItemeSocial("indSusp"), which must return a number above
                    ' 0.
                    If Mid(LocX4, 22, 2) > 0 Then
                        locItemESocial = BuscaItemeSocial("indSusp", Mid(LocX4, 22, 2))
                        If CInt(locItemESocial) > 0 Then
                            pro.indSusp = locItemESocial
                        Else
                            VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Indicativo de Suspensão da Exigibilidade inválido.")
                            Exit Do
                        End If
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & "  Indicativo de Suspensão da Exigibilidade inválido. ")
                        Exit Do
                    End If

                    'Testa Data da Decisão
                    pro.dtDecisao = VB6Methods.Format6(DateValue(VB6Methods.Format6((Mid(LocX4, 24, 8)), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)

                    'testa Indicativo de Depósito do Montante Integral
                    If Mid(LocX4, 32, 1) = "S" Or Mid(LocX4, 32, 1) = "N" Then
                        ' Just before this, the decision date at 24-31 (eight digits, day first)
                        ' is shaped with "00/00/0000", parsed by DateValue and stored as
                        ' dd/mm/yyyy. The deposit flag at 32 must be S or N and map through
                        ' "indDeposito".
                        locItemESocial = BuscaItemeSocial("indDeposito", Mid(LocX4, 32, 1))
                        If CInt(locItemESocial) > 0 Then
                            pro.indDeposito = locItemESocial
                        Else
                            VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Depósito do Montante Integral, informar S=Sim ou N=Não")
                            Exit Do
                        End If
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Depósito do Montante Integral, informar S=Sim ou N=Não")
                        Exit Do
                    End If

                    'Testa UF da Vara
                    If Trim(Mid(LocX4, 33, 2)) <> "" Then
                        ' The UF at 33-34 must exist in UnidadeFederacao. Its cdUF and cdPais are
                        ' kept for the municipality check, while pro.ufVara gets the abbreviation
                        ' itself.
                        glbSQL = "SELECT TOP 1 cdPais, sgUF, nmUF, cdUF FROM UnidadeFederacao "
                        glbSQL = glbSQL & " where SGUF =" & Chr(34) & supDuplicaAspas(Trim(Mid(LocX4, 33, 2))) & Chr(34)

                        supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset,
                                           glbPlataforma, snpProcessoAdmJud)

                        If Not snpProcessoAdmJud.EOF Then
                            locCodUfgrava = snpProcessoAdmJud("cdUF").Value
                            locCodPaisGrava = snpProcessoAdmJud("cdPais").Value
                            pro.ufVara = Trim(Mid(LocX4, 33, 2))

                        Else
                            VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " UF da Seção Judiciária informada não cadastrada.")
                            snpProcessoAdmJud.Close()
                            Exit Do
                        End If
                        snpProcessoAdmJud.Close()
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " UF da Seção Judiciária não informado.")
                        Exit Do
                    End If

                    'testa Código do Município
                    If Val(Trim(Mid(LocX4, 35, 5))) > 0 Then
                        ' The municipality code at 35-39 must be above 0 and exist for the UF and
                        ' country found above.
                        glbSQL = "SELECT nmMunicipio FROM Municipio "
                        glbSQL = glbSQL & " where cdUF =" & locCodUfgrava
                        glbSQL = glbSQL & " and cdpais =" & locCodPaisGrava
                        glbSQL = glbSQL & " and cdMunicipio =" & Trim(Mid(LocX4, 35, 5))


                        supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset,
                                           glbPlataforma, snpProcessoAdmJud)

                        If Not snpProcessoAdmJud.EOF Then
                            pro.codMunicipio = Trim(Mid(LocX4, 35, 5))

                        Else
                            VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Município informado não cadastrado.")
                            snpProcessoAdmJud.Close()
                            Exit Do
                        End If
                        snpProcessoAdmJud.Close()
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Município informado inválido.")
                        Exit Do
                    End If

                    'Teste Identificador da Vara
                    pro.idVara = Trim(Mid(LocX4, 40, 2))

                    ' Just before this, idVara is copied from 40-41 without a check. The author at
                    ' 42 must be "1" or "2" and map through "indAutoria".
                    If (Mid(LocX4, 42, 1) = "1" Or Mid(LocX4, 42, 1) = "2") Then
                        locItemESocial = BuscaItemeSocial("indAutoria", Mid(LocX4, 42, 1))
                        If CInt(locItemESocial) > 0 Then
                            pro.indAutoria = locItemESocial
                        Else
                            VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Auto da Ação inválido, informar ", SPC(0), 1, SPC(0), "=Contribuinte ou ", SPC(0), 2, SPC(0), "= Outra Entidade (Empresa ou Empregado)")
                            Exit Do
                        End If
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Auto da Ação inválido, informar ", SPC(0), 1, SPC(0), "=Contribuinte ou ", SPC(0), 2, SPC(0), "= Outra Entidade (Empresa ou Empregado)")
                        Exit Do
                    End If

                    ' The inscription type at 43 must be "1" or "2" and is stored as an integer;
                    ' the number at 44-57 must be non-blank and is kept untrimmed.
                    If (Mid(LocX4, 43, 1) = "1" Or Mid(LocX4, 43, 1) = "2") Then

                        pro.tpInscricao = CInt(Mid(LocX4, 43, 1))
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Tipo de Inscrição diferente de 1-CNPJ ou 2-CEI ")
                        Exit Do
                    End If

                    'Testa Número da Inscrição
                    If Trim(Mid(LocX4, 44, 14)) <> "" Then
                        pro.nrInscricao = Mid(LocX4, 44, 14)
                    Else
                        VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocX & " Número Inscrição deve ser informada. ")
                        Exit Do
                    End If
                    ' Persists the process only after every field on the line has passed its
                    ' check.
                    pro.Grava()

                Loop
            End If
' Reached after the process loop or when funcao.txt or pradmjud.fpg is missing; it closes file 1
' and releases pro.
Final:
            VB6FileMethods.FileClose6(1)
            pro = Nothing

        End If
        ' Closing the report first makes its final length visible to FileLen. A non-empty report
        ' raises an alert naming its path and is then opened for viewing.
        VB6FileMethods.FileClose6(2)
        Call MostraMensagemTempoExecucao()

        If FileLen(LocPathDataBase & "ErrTabEs.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrTabEs.Rel.", MsgBoxStyle.Critical)
            supVisualizacaoRelatorio(True, "ErrTabEs.Rel")
        End If

    End Sub

End Class
