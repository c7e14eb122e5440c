' Validates one imported record that describes a substitute employee contract and, if every check
' passes, creates the substitute's Funcionario row by copying the source employee's row.
' AlimentaTabelaMovimentoSuplementar reads its inputs from the field name/value pairs in
' TabTabelaDBArquivo and runs its checks in a fixed order. On the first failure it writes one line
' to the open error file, increments glbTotalErros and returns. The copy runs inside a
' transaction: the source row is selected into a temporary work table, its keys, dates and
' substitution links are rewritten there, and the row is inserted back into Funcionario. The
' method shares class state with the rest of the import, including the error-file number, the
' record counter and glbSnapShot, which each query replaces and which is closed before the next
' query opens it.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSTR
Imports SULibrary.modSURGD

Imports VBLibrary.modVBLIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Comum
Imports SULibrary

Partial Public Class clrImportacaoConv
    Inherits SUControlador
    ''' <summary>
    ''' Reports its outcome only through the error file, glbTotalErros, locProcessoCancelado and the
    ''' database rows it writes.
    ''' </summary>
    Private Sub AlimentaTabelaMovimentoSuplementar()
        Dim locWorktable As String
        Dim locCdRubrica As String
        Dim locCdMatriculaSub As Integer, locSqContratoSub As Short
        Dim locCdMatriculaSupl As Integer, locSqContratoSupl As Short
        Dim locCdCargo As Short, locCdLocal As Short

        Dim i, locInDVResto, locInModuloCalculoDigito, locNrDigito As Short
        Dim locNrPesoCalculoDigito As String

        Dim locDtAdmissao, locDtFimMovtoSupl As String
        Dim glbItemSelectD As String = ""


        ' Any runtime error jumps to TrataErro, which logs it and leaves the record unprocessed.
        ' This includes an implicit string-to-number conversion of a field value that fails.
        On Error GoTo TrataErro

        ' The work table name comes from the Timer6 value formatted to six digits, so a timer of
        ' 3600 gives Work003600.
        locWorktable = "Work" & Format6(Timer6(), "000000", 0, 0)

        ' These are class fields shared across records, so they are reset here. Otherwise a record
        ' that lacks one of the columns would silently reuse the previous record's value.
        LocSqMovimento = 0
        LoccdMatricula = 0
        locSqcontrato = 0
        locCdCargo = 0
        locCdLocal = 0
        locDtFimMovtoSupl = ""
        locDtAdmissao = ""

        locSubstitui = False

        glbItemSelect = ""

        Dim locTab(0) As typQualquer


        ' TabTabelaDBArquivo is read from index 1 to its upper bound. Field names are matched
        ' after trimming and lowercasing, so "CdMatricula " matches, and a repeated name keeps its
        ' last value.
        For i = 0 To UBound6(TabTabelaDBArquivo, 1) - 1

            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "cdmatricula" Then
                ' The trimmed text is converted implicitly to the numeric type of the target
                ' variable. A non-numeric value raises an error while i still points at this
                ' field, which TrataErro then reports.
                LoccdMatricula = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "sqcontrato" Then
                locSqcontrato = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If

            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "cdmatriculasub" Then
                locCdMatriculaSub = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "sqcontratosub" Then
                locSqContratoSub = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If

            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "cdmatriculasupl" Then
                locCdMatriculaSupl = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "sqcontratosupl" Then
                locSqContratoSupl = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If

            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "dtadmissao" Then
                locDtAdmissao = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "dtfimmovtosupl" Then
                locDtFimMovtoSupl = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If


            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "cdcargo" Then
                locCdCargo = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(i + 1).nmCampo)) = "cdlocal" Then
                locCdLocal = Trim(TabTabelaDBArquivo(i + 1).dsConteudoCampo)
            End If

        Next

        '-------------------------------------------------------------------------------
        If Not IsDate6(locDtAdmissao) Then
            ' Every rejection builds the same line: the record count with thousands separators in
            ' a 14-character column (1234 becomes "1,234"), the item column, the error number and
            ' the message.
            locdsErro = "Data Admissao  não Informada. Matric. = " & LoccdMatricula & "/" & locSqcontrato
            locNrErro.Value = "0"
            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = glbItemSelectD

            ' The item column is padded to 30 characters plus a space. glbItemSelectD is empty
            ' here, so the column is 31 blanks.
            glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
            FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            Exit Sub
        End If

        '-------------------------------------------------------------------------------
        If Not IsDate6(locDtFimMovtoSupl) Then
            ' The end-of-movement date is also mandatory, and it is tested only after the
            ' admission date.
            locdsErro = "Data Fim Movto  não Informada. Matric. = " & LoccdMatricula & "/" & locSqcontrato
            locNrErro.Value = "0"
            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = glbItemSelectD

            glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
            FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            Exit Sub
        End If

        '-------------------------------------------------------------------------------
        If IsDate6(locDtFimMovtoSupl) And IsDate6(locDtAdmissao) Then
            ' Both dates are known to be valid by this point, so the comparison only rejects an
            ' end date that falls before the informed admission date.
            If CDate6(locDtFimMovtoSupl) < CDate6(locDtAdmissao) Then
                locdsErro = "Data Fim menor que data Admissao. Matric. = " & LoccdMatricula & "/" & locSqcontrato
                locNrErro.Value = "0"
                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = glbItemSelectD

                glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1

                Exit Sub
            End If
        End If

        '-------------------------------------------------------------------------------
        If locCdCargo > 0 Then
            ' Cargo is checked only when a positive code was supplied. An empty description from
            ' BuscaDescricao is treated as "not registered".
            glbSQL = BuscaDescricao("Cargo", locCdCargo, "cdCargo", "DsCargo", "")

            If glbSQL = "" Then
                locdsErro = "Cargo não cadastrado. Matric. = " & LoccdMatricula & "/" & locSqcontrato
                locNrErro.Value = locCdCargo
                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = glbItemSelectD

                glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
        End If

        '-------------------------------------------------------------------------------
        If locCdLocal > 0 Then
            ' Same rule as for cargo: a code of zero or an absent local column skips the lookup.
            glbSQL = BuscaDescricao("Local", locCdLocal, "cdlocal", "DsLocal", "")

            If glbSQL = "" Then
                locdsErro = "Local não cadastrado. Matric. = " & LoccdMatricula & "/" & locSqcontrato
                locNrErro.Value = locCdLocal
                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = glbItemSelectD

                glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
        End If

        '-------------------------------------------------------------------------------

        If locCdMatriculaSupl = LoccdMatricula Then
            ' The comparison uses only the matricula numbers, so the same matricula with a
            ' different contract is still rejected.
            locdsErro = "O funcionário não pode substituir ele mesmo. Matric. = " & LoccdMatricula & "/" & locSqcontrato
            locNrErro.Value = "0"
            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = glbItemSelectD

            glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
            FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            Exit Sub

        End If

        ' The company-wide settings supply the weights, the remainder rule and the modulus for the
        ' check-digit calculation.
        glbSQL = "Select * from InstalacaoGeral"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        Else
            If Not glbSnapShot.EOF Then

                locNrPesoCalculoDigito = glbSnapShot("nrPesosCalculoDigito").Value
                locInDVResto = glbSnapShot("inDVResto").Value
                ' Only a modulus of exactly 10 is kept; any other stored value is replaced by 11.
                ' If InstalacaoGeral has no row, the modulus stays 0 and the modulo-11 branch
                ' below is taken.
                If glbSnapShot("InModuloCalculoDigito").Value = 10 Then
                    locInModuloCalculoDigito = glbSnapShot("InModuloCalculoDigito").Value
                Else
                    locInModuloCalculoDigito = 11
                End If
            End If
        End If

        glbSnapShot.Close()

        ' The destination matricula carries its check digit as the last character. For 12345, the
        ' base is "1234" and the informed digit is 5.
        glbItemSelect = CStr(locCdMatriculaSub)

        ' A one-digit matricula leaves an empty base, which CDbl cannot convert, so control goes
        ' to TrataErro.
        locCdRubrica = [Mid](glbItemSelect, 1, Len6(glbItemSelect) - 1)
        Dim locNrDigitoInformado As Short = [Mid](glbItemSelect, Len6(glbItemSelect), 1)

        ' When the company's registration number equals this fixed value, the digit is computed by
        ' supCalculaDigitoModulo11 over the last five characters of the base, and the stored
        ' settings are ignored. Otherwise the stored modulus selects the routine.
        If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "") = "12345678000195" Then
            locNrDigito = supCalculaDigitoModulo11(Right(CStr(CDbl(locCdRubrica)), 5), False)
        Else
            If locInModuloCalculoDigito = 10 Then
                locNrDigito = CalculaDigitoModulo10(CDbl(locCdRubrica), locNrPesoCalculoDigito, locInDVResto, 0)
            Else
                locNrDigito = CalculaDigitoModulo11(CDbl(locCdRubrica), locNrPesoCalculoDigito, locInDVResto, 0)
            End If
        End If

        ' Rejects the record when the last character differs from the computed digit. The message
        ' identifies the destination matricula and contract.
        If locNrDigitoInformado <> locNrDigito Then
            locdsErro = "Dígito da Matrícula inválido. Matric. = " & locCdMatriculaSub & "/" & locSqContratoSub
            locNrErro.Value = locCdCargo
            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = glbItemSelectD

            glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
            FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            Exit Sub
        End If


        ' Loads the source employee, identified by the record's matricula and contract. A cdPessoa
        ' of 0 is kept as the "not found" marker for the test after the snapshot closes.
        glbSQL = "Select cdpessoa, dtAdmissao from Funcionario"
        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
        glbSQL = glbSQL & "   and sqContrato =" & locSqcontrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
        Else

            Dim locCdPessoaOrigem As Double = 0

            If Not glbSnapShot.EOF Then

                locCdPessoaOrigem = glbSnapShot("cdPessoa").Value

                If IsDate6(locDtFimMovtoSupl) Then
                    ' The end date is checked again, this time against the admission date stored
                    ' for the source employee rather than the one in the file.
                    If CDate6(locDtFimMovtoSupl) < CDate6(glbSnapShot("dtAdmissao").Value) Then

                        locdsErro = "Data Fim menor que data Admissao. Matric. = " & LoccdMatricula & "/" & locSqcontrato
                        locNrErro.Value = "0"
                        locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                        glbItemSelect = glbItemSelectD

                        glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                        FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                        glbTotalErros = glbTotalErros + 1
                        Exit Sub
                    End If
                End If

            End If

            glbSnapShot.Close()

            ' A locCdPessoaOrigem of 0 means the source query returned no row.
            If locCdPessoaOrigem = 0 Then

                locdsErro = "Matrícula Origem não Cadastrada. Matric. = " & LoccdMatricula & "/" & locSqcontrato
                locNrErro.Value = "0"
                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = glbItemSelectD

                glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1

                Exit Sub
            End If


            ' The destination matricula and contract must not already exist, because the copy
            ' inserts a new Funcionario row under those keys.
            glbSQL = "Select * from Funcionario"
            glbSQL = glbSQL & " where cdMatricula =" & locCdMatriculaSub
            glbSQL = glbSQL & "   and sqContrato =" & locSqContratoSub

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Else


                If Not glbSnapShot.EOF Then

                    locdsErro = "Matrícula Destino Já Cadastrada. Matric. = " & locCdMatriculaSub & "/" & locSqContratoSub
                    locNrErro.Value = "0"
                    locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                    glbItemSelect = glbItemSelectD

                    glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                    FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                    glbTotalErros = glbTotalErros + 1
                    Exit Sub

                Else


                    glbSnapShot.Close()

                    ' The employee being replaced, given by the supl columns, must already exist
                    ' before the copy starts.
                    glbSQL = "Select * from Funcionario"
                    glbSQL = glbSQL & " where cdMatricula =" & locCdMatriculaSupl
                    glbSQL = glbSQL & "   and sqContrato =" & locSqContratoSupl

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                    Else
                        If glbSnapShot.EOF Then

                            locdsErro = "Matrícula Substituída NÃO Cadastrada. Matric. = " & locCdMatriculaSupl & "/" & locSqContratoSupl
                            locNrErro.Value = "0"
                            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                            glbItemSelect = glbItemSelectD

                            glbSQL = glbItemSelect & Space(30 - Len6([Mid](Trim(glbItemSelect), 1, 30))) & " "
                            FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                            glbTotalErros = glbTotalErros + 1
                            Exit Sub

                        Else
                            'Já Cadastrada.. Posso ir..

                            glbSnapShot.Close()

                            ' Every write from here on belongs to one transaction, so a failed
                            ' insert can be rolled back together with the work table.
                            supBeginTrans()

                            ' SELECT INTO creates the work table with Funcionario's columns and
                            ' fills it with the source row, so the later INSERT ... SELECT * lines
                            ' up column for column.
                            glbSQL = "Select * into " & locWorktable & " from Funcionario"
                            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula & " and sqContrato =" & locSqcontrato

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Gravacao, glbPlataforma) Then

                            End If

                            ' The copied row gets the destination keys. The admission, FGTS option
                            ' and both vacation reference dates are all set to the informed
                            ' admission date.
                            glbSQL = "Update " & locWorktable
                            glbSQL = glbSQL & " set cdMatricula =" & locCdMatriculaSub
                            glbSQL = glbSQL & " , SqContrato = " & locSqContratoSub
                            ' Dates are written as #mm/dd/yyyy# literals, so 5 March 2020 is sent
                            ' as #03/05/2020#.
                            glbSQL = glbSQL & " , dtAdmissao = #" & Format6(locDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " , DtOpcaoFgts = #" & Format6(locDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " , DtBaseAqFerias = #" & Format6(locDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " , DtUltPerFerGoz = #" & Format6(locDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"

                            ' Rescission dates are cleared so the new contract does not inherit
                            ' the source employee's termination.
                            glbSQL = glbSQL & " , dtRescisao = NULL"
                            glbSQL = glbSQL & " , dtCalcRescisao = NULL"

                            ' Cargo and local are overridden only when the file supplied positive
                            ' codes; otherwise the source employee's values are kept.
                            If locCdLocal > 0 Then
                                glbSQL = glbSQL & " , cdLocal = " & locCdLocal
                            End If
                            If locCdCargo > 0 Then
                                glbSQL = glbSQL & " , cdCargo = " & locCdCargo
                            End If

                            ' The new row records the source employee in the Supl columns and the
                            ' replaced employee, taken from the file's supl columns, in the Sub
                            ' columns.
                            glbSQL = glbSQL & " , cdMatriculaSupl= " & LoccdMatricula
                            glbSQL = glbSQL & " , sqContratoSupl = " & locSqcontrato
                            glbSQL = glbSQL & " , dtFimMovtoSupl = #" & Format6(locDtFimMovtoSupl, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " , cdMatriculaSub= " & locCdMatriculaSupl
                            glbSQL = glbSQL & " , sqContratoSub = " & locSqContratoSupl

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Gravacao, glbPlataforma) Then

                            End If

                            glbSQL = "INSERT INTO Funcionario"
                            glbSQL = glbSQL & " SELECT * FROM " & locWorktable

                            ' If the insert fails, the record is logged, the whole import is
                            ' flagged as cancelled through locProcessoCancelado, and the
                            ' transaction is rolled back.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Gravacao, glbPlataforma) Then

                                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                locNrErro.Value = Str6(Err.Number)
                                ' A message containing "violada" is reported as a duplicate
                                ' record; any other error goes through supRetornaErroTraduzido.
                                If InStr(ErrorToString(), "violada") > 0 Then
                                    locdsErro = "Registro Duplo"
                                Else
                                    locdsErro = supRetornaErroTraduzido(Err, True)
                                End If


                                ' This line has no item to show, so the item column is exactly 30
                                ' blanks followed by three spaces.
                                FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)

                                glbTotalErros = glbTotalErros + 1
                                locProcessoCancelado = True

                                glbSnapShot.Close()
                                supRollback()
                                Exit Sub
                            End If

                            ' The work table is dropped before the commit, so the drop is part of
                            ' the same transaction.
                            glbSQL = "Drop Table " & locWorktable
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Gravacao, glbPlataforma) Then

                            End If
                            supCommitTrans()

                            ' Leaving here keeps a successful run from falling into the TrataErro
                            ' block below.
                            Exit Sub

                        End If

                    End If

                End If
            End If
        End If


' Reached only through On Error or by falling through the query branches above. It logs Err with
' the translated message.
TrataErro:
        locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = Str6(Err.Number)
        ' During the field loop, i + 1 indexes the field whose conversion failed, so its raw
        ' content is appended to the message.
        locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(i + 1).dsConteudoCampo

        ' The item column shows the translated field name, cut or padded to 30 characters.
        FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & Mid((TabTabelaDBArquivo(i + 1).nmCampoTraduzido & Space(30)), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1

        ' The record is counted as an error and skipped; no rollback is issued here.
        Exit Sub


    End Sub

End Class
