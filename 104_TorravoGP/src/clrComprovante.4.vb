' Builds one record of the DIRF comprovante layout for the current employee and writes it as a
' line to file number 1. It walks the layout rows in snpFormato and, for each row, appends a value
' followed by that row's separator to locRegistro. Values come from the current snpFuncionario
' row, form controls, class-level settings, and the totals that BuscaTotal leaves in locValor.
' Beneficiary columns are filled from snpFilterBenef and snpFilterFichaBenef. The method shares
' locRegistro, locValor, locAcerto, glbSQL, glbItemSelect and locControlebeneficiario with the
' rest of the class, and it rewinds snpFormato after the loop so the next call starts again from
' the first layout row.
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.DAODatabase
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports System.Text.RegularExpressions
Imports GP.Comum.modComum

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Emits exactly one line per call when it succeeds. It can return without writing anything:
    ''' when the audit check fails, when any recordset query fails, or when an exception is raised.
    ''' In those cases locRegistro keeps whatever partial text it held, and snpFormato is left where
    ''' it stopped instead of being rewound.
    ''' </summary>
    Private Sub ComprovanteLaser()

        ' cdTopico and nrSequencia hold the topic and sequence parsed from the current layout
        ' row's nmCampo. Later branches reuse whatever the last parse left in them, so their
        ' values carry over between layout rows.
        Dim cdTopico As Short
        Dim nrSequencia As Short
        ' Opened separately for each operator lookup and closed right after use, so one variable
        ' is enough for both lookup branches.
        Dim snpBenef As DAORecordset
        ' i and f are character positions while nmCampo is parsed. i is also reused as the loop
        ' index over locCamposBeneficiario.
        Dim i As Short
        Dim f As Short
        Dim campo As String
        Dim LocString As String

        ' The audit is run against the DIRFValor table of the typed base year, which is the same
        ' table the beneficiary query joins later. If it does not pass, the user is told to
        ' generate the DIRF value update first and nothing is written.
        If Not AuditaBaseDados("GP", "DIRFValor" & mskAnoBase.Text, "", "", 0) Then
            supSMsgBox("Para a geração de compravante do ano base " & mskAnoBase.Text & ", é necessário gerar a atualização de valores da DIRF.", 48)
            Exit Sub
        End If

        Try

            ' The record is rebuilt from scratch on every call. Each layout row adds its text plus
            ' its own separator.
            locRegistro = ""
            ' An empty layout produces no output at all, not even an empty line, and the rewind is
            ' skipped as well.
            If Not snpFormato.EOF Then
                Do While Not snpFormato.EOF
                    ' Field names are compared after Trim and with case sensitivity. The only
                    ' case-insensitive test is the cdsubtopico prefix test further down.
                    If Trim(snpFormato!nmcampoo.Value) = "DtAnoBase" Then
                        locRegistro = locRegistro & locAnoBase & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "nmEmpresa" Then
                        locRegistro = locRegistro & UCase(Trim(glbNomeEmpresa)) & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "nrCGC" Then
                        locRegistro = locRegistro & LocCGC & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "nrCPF" Then
                        ' The CPF is first padded to 11 digits and then split. For example,
                        ' 1234567890 becomes 01234567890; the first nine digits, 012345678, go
                        ' through the grouped mask, and 90 follows the hyphen.
                        campo = Format6(snpFuncionario!nrCPF.Value, "00000000000", 0, 0)
                        locRegistro = locRegistro & Format6(Mid(campo, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(campo, 10, 2), "00", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "nmPessoa" Then
                        locRegistro = locRegistro & UCase(Trim(snpFuncionario!nmFuncionario.Value)) & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "cdmatriculaDV" Then
                        ' Drops the last character of the registration number before padding it to
                        ' six digits. For example, 123457 becomes 12345, which is written as
                        ' 012345.
                        locRegistro = locRegistro & Format6(Left(snpFuncionario!cdMatricula.Value, Len6(snpFuncionario!cdMatricula.Value) - 1), "000000", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "cdmatricula" Then
                        ' The full registration number is padded to seven digits, so 4521 is
                        ' written as 0004521.
                        locRegistro = locRegistro & Format6(snpFuncionario!cdMatricula.Value, "0000000", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "sqContrato" Then
                        locRegistro = locRegistro & Format6(snpFuncionario!sqContrato.Value, "00", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                    ElseIf Trim(snpFormato!nmcampoo.Value) = "dsNaturezaRendimento" Then
                        ' A blank informed content is replaced by a single space, so the column
                        ' still holds one character before its separator.
                        If Trim(snpFormato!dsConteudoInformado.Value) <> "" Then
                            locRegistro = locRegistro & Trim(UCase(snpFormato!dsConteudoInformado.Value)) & Trim(snpFormato!dsSeparadorCampo.Value)
                        Else
                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                        End If
                    Else
                        ' The prefix test takes the first 11 characters and compares them
                        ' case-insensitively. glbItemSelect receives the uppercased nmCampo, which
                        ' is a different column from nmcampoo, and it is left set after this
                        ' method returns.
                        If UCase(Left(Trim(snpFormato!nmcampoo.Value), 11)) = UCase("cdsubtopico") Then
                            glbItemSelect = UCase(Trim(snpFormato!nmCampo.Value))
                            ' Topic is the text between the first underscore and the next dot;
                            ' sequence is the text between the first dot and the next underscore.
                            ' For example, VL_4.12_X gives topic 4 and sequence 12. nmCampo needs
                            ' this shape: without an underscore after the dot, Mid receives a
                            ' negative length.
                            f = InStr(1, glbItemSelect, "_", vbTextCompare) + 1
                            i = InStr(f, glbItemSelect, ".", vbTextCompare)
                            cdTopico = Val(Mid(glbItemSelect, f, i - f))
                            f = InStr(1, glbItemSelect, ".", vbTextCompare) + 1
                            i = InStr(f, glbItemSelect, "_", vbTextCompare)
                            nrSequencia = Val(Mid(glbItemSelect, f, i - f))

                            ' Only topic 4 sequence 7 and all topic 7 entries skip this generic
                            ' path. They fall through to the dedicated cdsubtopico47,
                            ' cdsubtopico71 and cdsubtopico7x handling below.
                            If ((cdTopico = 4 And nrSequencia = 7) Or cdTopico = 7) = False Then
                                Dim cdPessoa As Double
                                Dim cdTopicoSubTopico As Double

                                cdPessoa = snpFuncionario!cdPessoa.Value
                                ' The key is built by text concatenation, not arithmetic. Topic 4
                                ' with sequence 12 gives 412, and topic 4 with sequence 7 gives
                                ' 47. The loop builds each row's key the same way from cdTopico
                                ' and cdSubTopico.
                                cdTopicoSubTopico = Val(cdTopico & nrSequencia)

                                ' Moves snpFuncionario forward through the same person's rows
                                ' until one reaches or passes the wanted key. It stops at once if
                                ' the next row belongs to another person.
                                Do While Not (Val(snpFuncionario!cdTopico.Value & snpFuncionario!cdSubTopico.Value) >= cdTopicoSubTopico Or cdPessoa <> snpFuncionario!cdPessoa.Value)
                                    snpFuncionario.MoveNext()
                                    If snpFuncionario.EOF Then
                                        ' At the end of the recordset the cursor is parked on the
                                        ' last row, because the field reads below need a current
                                        ' record.
                                        snpFuncionario.MoveLast(0)
                                        Exit Do
                                    End If
                                Loop
                                ' If the scan crossed into another person's rows, the cursor steps
                                ' back one row so it stays on this person.
                                If cdPessoa <> snpFuncionario!cdPessoa.Value Then
                                    snpFuncionario.MovePrevious()
                                End If

                                ' Runs with snpFuncionario already positioned on the matching
                                ' topic row, and before BuscaTotal computes the total.
                                subAtualizaPercentual()

                                ' BuscaTotal leaves its result in the shared locValor. The next
                                ' two lines format that value.
                                BuscaTotal(cdTopico, nrSequencia)

                                locDados = Format6(locValor, Trim(snpFormato!dsMascara.Value), 0, 0)
                                ' Right-aligns the formatted value inside the mask width and cuts
                                ' anything longer. For example, with a 10-character mask, an
                                ' 8-character result gets two leading spaces; a 12-character
                                ' result keeps only its first 10 characters.
                                locRegistro = locRegistro & Space(Len6(Trim(snpFormato!dsMascara.Value)) - Len6(Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))))) & Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))) & Trim(snpFormato!dsSeparadorCampo.Value)

                                ' The jump skips every remaining field test, so a handled subtopic
                                ' row can never append a second value.
                                GoTo ProximoFormato
                            End If
                        End If

                        ' Unlike the generic path, this row neither moves the snpFuncionario
                        ' cursor nor calls subAtualizaPercentual. It takes the topic 4 sequence 7
                        ' total directly.
                        If Trim(snpFormato!nmcampoo.Value) = "cdsubtopico47" Then
                            BuscaTotal(4, 7)
                            locDados = Format6(locValor, Trim(snpFormato!dsMascara.Value), 0, 0)
                            locRegistro = locRegistro & Space(Len6(Trim(snpFormato!dsMascara.Value)) - Len6(Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))))) & Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))) & Trim(snpFormato!dsSeparadorCampo.Value)

                        Else
                            Dim contador As String

                            ' contador keeps only the digits of the last two characters of
                            ' nmcampoo, and contador2 keeps only the digits of the last three. For
                            ' example, cdsubtopico48 gives 48 here; when there are no digits the
                            ' value stays 0.
                            contador = Right(snpFormato!nmcampoo.Value, 2)
                            contador = String.Join("", Regex.Split(contador, "[^\d]"))
                            Dim nrseq1 As Integer = 0
                            If Not IsNullOrEmpty(contador) Then
                                nrseq1 = Convert.ToDouble(contador)
                            End If

                            Dim contador2 As String

                            ' For a 14-character name such as cdsubtopico410, the last three
                            ' characters give 410. The topic digit is included in that number.
                            contador2 = Right(snpFormato!nmcampoo.Value, 3)
                            contador2 = String.Join("", Regex.Split(contador2, "[^\d]"))
                            Dim nrseq2 As Integer = 0
                            If Not IsNullOrEmpty(contador2) Then
                                nrseq2 = Convert.ToDouble(contador2)
                            End If

                            ' A 13-character name is checked by dropping one character and using
                            ' the two-digit number; any other length drops two characters and uses
                            ' the three-digit number. In both cases the remaining prefix must be
                            ' cdsubtopico4 and the number must be above 47. For example,
                            ' cdsubtopico48 passes with 48.
                            If (Trim(Left(snpFormato!nmcampoo.Value, If(Len6(snpFormato!nmcampoo.Value) = 13, Len6(snpFormato!nmcampoo.Value) - 1, Len6(snpFormato!nmcampoo.Value) - 2))) = "cdsubtopico4" And (If(Len6(snpFormato!nmcampoo.Value) = 13, nrseq1, nrseq2)) > 47) Then
                                cdTopico = 4
                                glbItemSelect = CStr(snpFormato!nmCampo.Value)
                                f = InStr(1, glbItemSelect, ".", vbTextCompare) + 1
                                i = InStr(f, glbItemSelect, "_", vbTextCompare)
                                ' Here the sequence is parsed from nmCampo as stored, without
                                ' uppercasing, using the first dot and the next underscore. The
                                ' topic is fixed at 4.
                                nrSequencia = Val(Mid(glbItemSelect, f, i - f))

                                BuscaTotal(cdTopico, nrSequencia)

                                ' A total of zero or less prints as a single blank instead of a
                                ' formatted zero.
                                If locValor > 0 Then
                                    locDados = Format6(locValor, Trim(snpFormato!dsMascara.Value), 0, 0)
                                    locRegistro = locRegistro & Space(Len6(Trim(snpFormato!dsMascara.Value)) - Len6(Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))))) & Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))) & Trim(snpFormato!dsSeparadorCampo.Value)
                                Else
                                    locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                End If

                            ElseIf Trim(snpFormato!nmcampoo.Value) = "cdsubtopico71D" Then
                                ' This row only caches the topic 4 sequence 7 description in
                                ' locdsTopico61, loading it once while that value is blank. It
                                ' appends nothing to the record, not even a separator.
                                If Trim(locdsTopico61) = "" Then
                                    locdsTopico61 = modROTINASGP.DsTopico(locAnoBase, 4, 7)
                                End If

                            ElseIf Trim(snpFormato!nmcampoo.Value) = "cdsubtopico71" Then
                                ' Takes the topic 7 sequence 1 total first. The operator lookup
                                ' below is used only when that total is not positive.
                                BuscaTotal(7, 1)
                                If locValor > 0 Then
                                    locDados = Format6(locValor, Trim(snpFormato!dsMascara.Value), 0, 0)
                                    locRegistro = locRegistro & Space(Len6(Trim(snpFormato!dsMascara.Value)) - Len6(Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))))) & Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))) & Trim(snpFormato!dsSeparadorCampo.Value)
                                Else
                                    LocString = ""

                                    ' cdTopico and nrSequencia still hold the values parsed from
                                    ' this row's nmCampo at the top of the cdsubtopico branch.
                                    ' Only printable topics (inImpressao = 'S') of the base year
                                    ' are considered.
                                    glbSQL = "SELECT coalesce(cdOperadora , 0) as cdOperadora "
                                    glbSQL = glbSQL & " FROM DirfTopico "
                                    glbSQL = glbSQL & " WHERE cdTopico = " & cdTopico
                                    glbSQL = glbSQL & " and cdSubTopico =" & nrSequencia
                                    glbSQL = glbSQL & " and inImpressao = 'S' "
                                    glbSQL = glbSQL & " and dtAnoBAse = " & locAnoBase

                                    ' A failed query leaves the method at once, so the line is not
                                    ' written and snpFormato is not rewound.
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpBenef) Then
                                        Exit Sub
                                    End If

                                    ' A positive operator code sends the column to the health-plan
                                    ' text built by funBuscaValorPlanoSaude_ComprovanteLaser. A
                                    ' zero code, or blank returned text, prints a single space.
                                    If snpBenef!cdOperadora.Value > 0 Then
                                        LocString = funBuscaValorPlanoSaude_ComprovanteLaser(Val(snpBenef!cdOperadora.Value))
                                        If Trim(LocString) <> "" Then
                                            locRegistro = locRegistro & LocString & Trim(snpFormato!dsSeparadorCampo.Value)
                                        Else
                                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                        End If
                                    Else
                                        locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                    End If
                                    snpBenef.Close()

                                End If

                            ElseIf Trim(Left(snpFormato!nmcampoo.Value, Len6(snpFormato!nmcampoo.Value) - 1)) = "cdsubtopico7" And Right(snpFormato!nmcampoo.Value, 2) > "70" Then
                                ' Reached only for 13-character names such as cdsubtopico72:
                                ' dropping the last character must leave cdsubtopico7, and the
                                ' last two characters must compare above "70" as text.
                                ' cdsubtopico71 has already been taken by the branch before.
                                glbItemSelect = CStr(snpFormato!nmCampo.Value)
                                f = InStr(1, glbItemSelect, ".", vbTextCompare) + 1
                                i = InStr(f, glbItemSelect, "_", vbTextCompare)
                                nrSequencia = Val(Mid(glbItemSelect, f, i - f))

                                ' The topic is fixed at 7 for the total. The operator query below
                                ' still uses cdTopico from the earlier parse, together with the
                                ' sequence just re-parsed.
                                BuscaTotal(7, nrSequencia)

                                If locValor > 0 Then
                                    locDados = Format6(locValor, Trim(snpFormato!dsMascara.Value), 0, 0)
                                    locRegistro = locRegistro & Space(Len6(Trim(snpFormato!dsMascara.Value)) - Len6(Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))))) & Mid(locDados, 1, Len6(Trim(snpFormato!dsMascara.Value))) & Trim(snpFormato!dsSeparadorCampo.Value)
                                Else
                                    LocString = ""

                                    glbSQL = "SELECT coalesce(cdOperadora , 0) as cdOperadora "
                                    glbSQL = glbSQL & " FROM DirfTopico "
                                    glbSQL = glbSQL & " WHERE cdTopico = " & cdTopico
                                    glbSQL = glbSQL & " and cdSubTopico =" & nrSequencia
                                    glbSQL = glbSQL & " and inImpressao = 'S' "
                                    glbSQL = glbSQL & " and dtAnoBAse = " & locAnoBase

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpBenef) Then
                                        Exit Sub
                                    End If

                                    ' A topic with no printable row for the base year prints a
                                    ' single space, the same as a zero operator code.
                                    If snpBenef.EOF Then
                                        locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                    ElseIf snpBenef!cdOperadora.Value <= 0 Then
                                        locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                    Else
                                        LocString = funBuscaValorPlanoSaude_ComprovanteLaser(Val(snpBenef!cdOperadora.Value))
                                        If Trim(LocString) <> "" Then
                                            locRegistro = locRegistro & LocString & Trim(snpFormato!dsSeparadorCampo.Value)
                                        Else
                                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                        End If
                                    End If
                                    snpBenef.Close()
                                End If
                            Else

                                ' When the beneficiary box is unchecked, beneficiary field names
                                ' match nothing further down. They then append neither a value nor
                                ' a separator.
                                If chkBeneficiario.Value = 1 Then

                                    ' Any one of these ten names triggers the whole beneficiary
                                    ' block. That block writes every configured beneficiary column
                                    ' at once, in the order kept by locCamposBeneficiario.
                                    If Trim(snpFormato!nmcampoo.Value) = "nmBeneficiario1" Or Trim(snpFormato!nmcampoo.Value) = "nrCPFBeneficiario1" Or Trim(snpFormato!nmcampoo.Value) = "vlBeneficiario1" Or Trim(snpFormato!nmcampoo.Value) = "nmBeneficiario2" Or Trim(snpFormato!nmcampoo.Value) = "nrCPFBeneficiario2" Or Trim(snpFormato!nmcampoo.Value) = "vlBeneficiario2" Or Trim(snpFormato!nmcampoo.Value) = "nmBeneficiario3" Or Trim(snpFormato!nmcampoo.Value) = "nrCPFBeneficiario3" Or Trim(snpFormato!nmcampoo.Value) = "vlBeneficiario3" Or Trim(snpFormato!nmcampoo.Value) = "dsMensagemBeneficiario" Then
                                        ' Finds this person's registrations that occur more than
                                        ' once in the DirfValor table of the base year after
                                        ' joining with the LocTabelaWork2 work table. The year is
                                        ' taken through Val of the masked text.
                                        locSQL = "SELECT DISTINCT DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
                                        locSQL = locSQL & " From " & LocTabelaWork2 & ", DirfValor" & Val(mskAnoBase.Text)
                                        locSQL = locSQL & " Where (" & LocTabelaWork2 & ".cdPessoa = DirfValor" & Val(mskAnoBase.Text) & ".cdPessoa)"
                                        locSQL = locSQL & "   and DirfValor" & Val(mskAnoBase.Text) & ".cdPessoa = " & snpFuncionario!cdPessoa.Value

                                        locSQL = locSQL & " GROUP BY DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
                                        locSQL = locSQL & " Having Count(DirfValor" & Val(mskAnoBase.Text) & ".cdMatricula) > 1"

                                        ' Called without an output recordset, so the rows are read
                                        ' back through glbSnapShot. On failure the mouse pointer
                                        ' is restored before leaving, and no line is written.
                                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma) Then
                                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                            Exit Sub
                                        End If

                                        ' Collected as a comma-separated list, for example 1234,
                                        ' 5678. The list is later placed inside an IN clause.
                                        LocMatriculasTitular = ""
                                        Do While Not glbSnapShot.EOF
                                            If LocMatriculasTitular <> "" Then
                                                LocMatriculasTitular = LocMatriculasTitular & ", "
                                            End If
                                            LocMatriculasTitular = LocMatriculasTitular & glbSnapShot!cdMatricula.Value
                                            glbSnapShot.MoveNext()
                                        Loop
                                        glbSnapShot.Close()


                                        ' The flag is set to -1 the first time a beneficiary field
                                        ' is met. Later beneficiary fields in the same layout then
                                        ' append nothing, because the block below has already
                                        ' written all of them. Whatever resets it to 0 for the
                                        ' next record lies outside this method.
                                        If locControlebeneficiario = 0 Then
                                            locControlebeneficiario = -1
                                            '***************utilizado quando monta o comprovante com a quebra de pagias das matriculas
                                            If UBound6(locCamposBeneficiario, 1) > 0 Then
                                                ' Narrows the beneficiary source to the current
                                                ' registration number, and opens a snapshot copy so
                                                ' the filter result can be walked.
                                                snpFilterBenef.Filter = "cdMatricula = " & snpFuncionario!cdMatricula.Value
                                                snpwkDirfVerba = snpFilterBenef.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                                                ' With no beneficiaries, every configured column
                                                ' still gets a placeholder so the column count stays
                                                ' fixed. Names get a space, CPFs and values get 0,
                                                ' and the message gets an empty text.
                                                If snpwkDirfVerba.EOF Then
                                                    For i = 1 To UBound6(locCamposBeneficiario, 1)
                                                        If Trim(locCamposBeneficiario(i).campo1) = "dsMensagemBeneficiario" Then
                                                            ' Trim of a single space is empty, so the message
                                                            ' column gets only its separator.
                                                            locdsbeneficiario = Space(1)
                                                            locRegistro = locRegistro & Trim(locdsbeneficiario) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario1" Then
                                                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario1" Then
                                                            locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario1" Then
                                                            locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario2" Then
                                                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario2" Then
                                                            locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario2" Then
                                                            locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario3" Then
                                                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario3" Then
                                                            locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                        If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario3" Then
                                                            locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If
                                                    Next i
                                                Else
                                                    ' Cleared right before the loop, so the first
                                                    ' dsMensagemBeneficiario entry always supplies the
                                                    ' text. Its campo2 value is uppercased.
                                                    locdsbeneficiario = ""
                                                    For i = 1 To UBound6(locCamposBeneficiario, 1)
                                                        If Trim(locCamposBeneficiario(i).campo1) = "dsMensagemBeneficiario" Then
                                                            If Trim(locdsbeneficiario) = "" Then
                                                                locdsbeneficiario = Trim(UCase(locCamposBeneficiario(i).campo2))
                                                            Else
                                                                locdsbeneficiario = Space(1)
                                                            End If
                                                            locRegistro = locRegistro & Trim(locdsbeneficiario) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            Exit For
                                                        End If
                                                    Next i

                                                    ' locconta2 counts the beneficiary rows already
                                                    ' written. It is needed later to pad the missing
                                                    ' slots.
                                                    locconta2 = 0
                                                    Do While Not snpwkDirfVerba.EOF
                                                        locconta2 = locconta2 + 1

                                                        For i = 1 To UBound6(locCamposBeneficiario, 1)
                                                            ' Each beneficiary row writes name, CPF and value in
                                                            ' that fixed order, using the first matching
                                                            ' configured field of each kind. Which slot number
                                                            ' the layout entry carries does not matter here.
                                                            If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario1" Or Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario2" Or Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario3" Then
                                                                locRegistro = locRegistro & Trim(UCase(snpwkDirfVerba!nmBeneficiario.Value)) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                Exit For
                                                            End If
                                                        Next i

                                                        For i = 1 To UBound6(locCamposBeneficiario, 1)
                                                            If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario1" Or Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario2" Or Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario3" Then
                                                                ' The CPF is split by its stored length. With 9
                                                                ' characters, for example 123456789, the first seven
                                                                ' digits go through the grouped mask and 89 follows
                                                                ' the hyphen; with 10 characters the split is 8 plus
                                                                ' 2; otherwise it is 9 plus 2. A zero or non-numeric
                                                                ' CPF prints as 0.
                                                                If Val(snpwkDirfVerba!nrCPF.Value) > 0 Then
                                                                    If Len6(snpwkDirfVerba!nrCPF.Value) < 10 Then
                                                                        locRegistro = locRegistro & Format6(Mid(snpwkDirfVerba!nrCPF.Value, 1, 7), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba!nrCPF.Value, 8, 2), "00", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                    Else
                                                                        If Len6(snpwkDirfVerba!nrCPF.Value) < 11 Then
                                                                            locRegistro = locRegistro & Format6(Mid(snpwkDirfVerba!nrCPF.Value, 1, 8), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba!nrCPF.Value, 9, 2), "00", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                        Else
                                                                            locRegistro = locRegistro & Format6(Mid(snpwkDirfVerba!nrCPF.Value, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba!nrCPF.Value, 10, 2), "00", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                        End If
                                                                    End If
                                                                Else
                                                                    locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                End If
                                                                Exit For
                                                            End If
                                                        Next i
                                                        For i = 1 To UBound6(locCamposBeneficiario, 1)
                                                            If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario1" Or Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario2" Or Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario3" Then
                                                                'soma Folha
                                                                If Not snpFilterFichaBenef.EOF Then
                                                                    ' Payroll amounts are summed over all duplicated
                                                                    ' registrations when there are any; otherwise only
                                                                    ' the current registration is used. Only Tpcalculo 9
                                                                    ' rows for this beneficiary with the folha or ferias
                                                                    ' verba are counted.
                                                                    If LocMatriculasTitular <> "" Then
                                                                        locSQL = "    cdMatricula in( " & LocMatriculasTitular & ")"
                                                                    Else
                                                                        locSQL = "    cdMatricula = " & snpFuncionario!cdMatricula.Value
                                                                    End If
                                                                    locSQL = locSQL & " and Tpcalculo = 9"
                                                                    locSQL = locSQL & " and cdbeneficiario = " & snpwkDirfVerba!cdBeneficiario.Value
                                                                    locSQL = locSQL & " and (cdVerba = " & snpwkDirfVerba!cdVerba.Value                  'folha
                                                                    locSQL = locSQL & "  or  cdVerba = " & snpwkDirfVerba!cdverbaferias.Value & ")"      'adto ferias

                                                                    snpFilterFichaBenef.Filter = locSQL
                                                                    snpWk = snpFilterFichaBenef.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                                                                    ' locValor is reset only when the filtered source is
                                                                    ' not at EOF. When it is at EOF, locValor and
                                                                    ' locAcerto keep whatever they held before.
                                                                    locValor = 0
                                                                    Do While Not snpWk.EOF
                                                                        locValor = locValor + snpWk!vlMensal.Value
                                                                        snpWk.MoveNext()
                                                                    Loop
                                                                    snpWk.Close()
                                                                End If
                                                                If Not snpFilterFichaBenef.EOF Then
                                                                    If LocMatriculasTitular <> "" Then
                                                                        locSQL = "    cdMatricula in( " & LocMatriculasTitular & ")"
                                                                    Else
                                                                        locSQL = "    cdMatricula = " & snpFuncionario!cdMatricula.Value
                                                                    End If
                                                                    ' The 13th-salary amount uses Tpcalculo 6 and the
                                                                    ' beneficiary's cdverba13slr, and is summed into
                                                                    ' locAcerto.
                                                                    locSQL = locSQL & " and Tpcalculo = 6"
                                                                    locSQL = locSQL & " and cdbeneficiario = " & snpwkDirfVerba!cdBeneficiario.Value
                                                                    locSQL = locSQL & " and cdVerba = " & snpwkDirfVerba!cdverba13slr.Value

                                                                    snpFilterFichaBenef.Filter = locSQL
                                                                    snpWk = snpFilterFichaBenef.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                                                                    locAcerto = 0
                                                                    Do While Not snpWk.EOF
                                                                        locAcerto = locAcerto + snpWk!vlMensal.Value
                                                                        snpWk.MoveNext()
                                                                    Loop
                                                                    snpWk.Close()
                                                                End If

                                                                ' glbSQL is reused here as a scratch string. A
                                                                ' single space is written when both sums are zero or
                                                                ' less.
                                                                glbSQL = " "
                                                                If locValor > 0 Or locAcerto > 0 Then
                                                                    ' For example, sums of 100 and 50 print as " -
                                                                    ' Vlr.Folha  =R$ " followed by 100 in the field
                                                                    ' mask, then " - Vlr.13 Slr.=R$ " followed by 50.
                                                                    glbSQL = " - Vlr.Folha  =R$ " & Format6(locValor, Trim(snpFormato!dsMascara.Value), 0, 0)
                                                                    glbSQL = glbSQL & " - Vlr.13 Slr.=R$ " & Format6(locAcerto, Trim(snpFormato!dsMascara.Value), 0, 0)
                                                                End If
                                                                locRegistro = locRegistro & glbSQL & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                Exit For
                                                            End If
                                                        Next i

                                                        snpwkDirfVerba.MoveNext()

                                                        ' At most three beneficiary rows are written,
                                                        ' matching the three slots in the layout. Further
                                                        ' rows are ignored.
                                                        If locconta2 = 3 Then
                                                            Exit Do
                                                        End If
                                                    Loop
                                                    snpwkDirfVerba.Close()

                                                    ' Fills the unused slots up to three. For example,
                                                    ' after one real beneficiary, locconta2 goes to 2
                                                    ' and then 3, and every configured field whose name
                                                    ' ends in that digit gets a space or 0.
                                                    Do While locconta2 <> 3
                                                        locconta2 = locconta2 + 1

                                                        Dim LCont As String

                                                        For i = 1 To UBound6(locCamposBeneficiario, 1)
                                                            ' Only the last character of the configured name is
                                                            ' read as the slot number. Names ending without a
                                                            ' digit get 0 and are never padded.
                                                            LCont = Right(Trim(locCamposBeneficiario(i).campo1), 1)
                                                            LCont = String.Join("", Regex.Split(LCont, "[^\d]"))
                                                            Dim nrsequ As Integer = 0
                                                            If Not IsNullOrEmpty(LCont) Then
                                                                nrsequ = Convert.ToInt16(LCont)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario1" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario1" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario1" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario2" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario2" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario2" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "nmBeneficiario3" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "nrCPFBeneficiario3" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                            If Trim(locCamposBeneficiario(i).campo1) = "vlBeneficiario3" And nrsequ = locconta2 Then
                                                                locRegistro = locRegistro & "0" & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                        Next i
                                                    Loop
                                                End If

                                            End If
                                        End If
                                    End If
                                End If

                                ' These tests run for any field not handled above. A name that
                                ' matches none of them appends nothing, not even a separator.
                                If Trim(snpFormato!nmcampoo.Value) = "nmResponsavel" Then
                                    locRegistro = locRegistro & UCase(Trim(locResponsavel.Value)) & Trim(snpFormato!dsSeparadorCampo.Value)

                                ElseIf Trim(snpFormato!nmcampoo.Value) = "DtEmissao" Then
                                    ' The emission date typed on the form is reformatted to
                                    ' day/month/year.
                                    locRegistro = locRegistro & Format6(mskDtEmissao.Text, "dd/mm/yyyy", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                                Else
                                    glbSQL = ""

                                    If Trim(snpFormato!nmcampoo.Value) = "cdLotacao" Then
                                        ' Only the first LocTamanhoMascara characters of the
                                        ' lotação code are passed to supEditaMascara with
                                        ' LocMascara.
                                        glbSQL = supEditaMascara(Mid(snpFuncionario!cdLotacao.Value, 1, LocTamanhoMascara), LocMascara)
                                        locRegistro = locRegistro & Trim(glbSQL) & Trim(snpFormato!dsSeparadorCampo.Value)

                                    Else
                                        glbSQL = ""
                                        If Trim(snpFormato!nmcampoo.Value) = "dsLotacao" Then
                                            ' The description is looked up in the organogram
                                            ' chosen in dadosSelecaoFuncionario, and then
                                            ' uppercased.
                                            glbSQL = UCase(LeituraLotacao(snpFuncionario!cdLotacao.Value, dadosSelecaoFuncionario.cdOrganograma))
                                            locRegistro = locRegistro & UCase(Trim(glbSQL)) & Trim(snpFormato!dsSeparadorCampo.Value)

                                        Else
                                            If Trim(snpFormato!nmcampoo.Value) = "cdLocal" Then
                                                ' The first classification entry decides the source.
                                                ' When it is 1, the employee's sequence number
                                                ' replaces the local code, padded to three digits.
                                                If Val(locClassificacao(1).campo2) = 1 Then
                                                    locRegistro = locRegistro & Format6(snpFuncionario!nrSequencia.Value, "000", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                Else
                                                    locRegistro = locRegistro & Format6(snpFuncionario!cdlocal.Value, "000", 0, 0) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                End If

                                            Else
                                                If Trim(snpFormato!nmcampoo.Value) = "dsLocal" Then

                                                    If Val(locClassificacao(1).campo2) = 1 Then
                                                        ' The same classification switch chooses between the
                                                        ' IndicadorFuncionalSequencia description and the
                                                        ' Local description, so the code and description
                                                        ' columns always come from the same source.
                                                        locRegistro = locRegistro & UCase(Trim(BuscaDescricao_2("IndicadorFuncionalSequencia", snpFuncionario!cdIndicador.Value, "cdIndicador", snpFuncionario!nrSequencia.Value, "nrSequencia", "dsSequencia"))) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                    Else
                                                        locRegistro = locRegistro & UCase(Trim(BuscaDescricao("Local", snpFuncionario!cdlocal.Value, "cdLocal", "dsLocal", ""))) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                    End If

                                                Else
                                                    If Trim(snpFormato!nmcampoo.Value) = "dsConteudo" Then
                                                        If Trim(snpFormato!dsConteudoInformado.Value) <> "" Then
                                                            locRegistro = locRegistro & UCase(Trim(snpFormato!dsConteudoInformado.Value)) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        Else
                                                            locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                        End If

                                                    Else
                                                        If Trim(snpFormato!nmcampoo.Value) = "dsObservacao" Then
                                                            If Trim(snpFormato!dsConteudoInformado.Value) <> "" Then
                                                                locRegistro = locRegistro & UCase(Trim(snpFormato!dsConteudoInformado.Value)) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            Else
                                                                locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                            End If

                                                        Else
                                                            ' locdstexto is uppercased without trimming. A blank
                                                            ' text prints as a single space.
                                                            If Trim(snpFormato!nmcampoo.Value) = "Mensagem" Then
                                                                If Trim(locdstexto) <> "" Then
                                                                    locRegistro = locRegistro & UCase(locdstexto) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                Else
                                                                    locRegistro = locRegistro & Space(1) & Trim(snpFormato!dsSeparadorCampo.Value)
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

' Every handled subtopic row jumps here, so the cursor advance is shared by all paths.
ProximoFormato:
                    snpFormato.MoveNext()
                Loop

                'coloquei esse snp aqui para retornar ao ponto de leitura do snpFormato
                snpFormato.MoveFirst()

                ' The finished record goes through TiraEnterRotinas before it is written to file
                ' number 1. That file must already be open.
                locRegistro = TiraEnterRotinas(locRegistro)
                FilePrintLine6(1, locRegistro)

            End If

        Catch ex As Exception
            ' Any exception is shown to the user as a translated critical message. The partially
            ' built record is discarded, and snpFormato is not rewound.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
