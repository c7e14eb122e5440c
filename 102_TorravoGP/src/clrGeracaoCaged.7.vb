' Builds a fixed-width text file of three line kinds, written to file number 1: one header line,
' "B" lines per establishment and "C" lines per worker movement. GeraArquivo can first merge
' several companies' Caged rows into the CagedAgrupada table through CriaTabelaAgrupada, AbreBanco
' and CopiaEmpresaAgrupada. It then reads the rows sorted so that one worker's movements sit
' together. All lines share locRegistro as the buffer and LocContaSeq as the running sequence
' number; the header and B lines also set LocTpIdentif and LocInscricao2, which the C lines that
' follow reuse. A row repeating the previous row's PIS, reason and admission date is dropped and,
' unless funPossuiTiposDiferentes is true, logged to LocLog and printed as a report at the end;
' with no such log the user is offered a view of the file.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SulLibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.GP.modComum
Imports SULibrary.modSUForm
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFunc 'v8.0.1
Imports SULibrary.modSUERRORS
Imports SulLibrary.modSUFILES
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Partial Public Class clrGeracaoCaged
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs the export in a fixed order: reset state, close leftover connections, build the
    ''' optional grouped table, open InstalacaoBiro and the sorted Caged rows, write the header,
    ''' make one pass over the rows writing B and C lines, then close the file and show either the
    ''' duplicate report or the view prompt.
    ''' </summary>
    Private Sub GeraArquivo()

        ' Admission date of the previous row; together with LocRegPisCGDAnt and LocRegMotivoANT it
        ' detects a repeated movement of the same worker.
        Dim LocDtAdmissaoCGDant As Date
        ' Count of C lines written; multiplied by LocPcProgresso it drives the progress bar.
        Dim locContaReg As Double
        ' Branch code of the last B line built from the InstalacaoBiro flags; it starts as
        ' Nothing.
        Dim LocCdFilialAnt As Object
        ' Reused counter: an index over locEmpresas and locFilial, and in the main loop a 0/1
        ' marker of whether grouped or single mode has already written its one B line, which is
        ' why it is set back to 0 before the loop.
        Dim locProcesso As Double
        ' Starts at -1 so the first logged duplicate gets a one-space prefix; after that it is 0
        ' and later entries get two spaces.
        Dim LocCriticarAnt As Double = -1

        ' Errors jump to TrataErro, where supVerificaErro chooses between retrying the failing
        ' statement, clearing the form, or leaving.
        On Error GoTo TrataErro

        DoEvents6()

        ' The panels are only updated in the desktop environment, so each UI update is guarded by
        ' supAmbienteDesktop.
        If supAmbienteDesktop() = True Then
            pnlProcesso.Caption = "Copiando Arquivo "
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
        End If

        ' Resets the values the loop compares against, so a new run starts as if no previous row,
        ' inscription or duplicate had been seen.
        LocPcProgresso = 0
        LocRegPisCGDAnt = 0
        LocRegMotivoANT = 0
        LocNrInscricao = 0
        LocCriticar = 0

        LocLog = ""

        If supAmbienteDesktop() = True Then
            Me.pnlProcesso.Refresh()
        End If

        ' Closes handles left from an earlier run; failures are ignored because any of them may
        ' not be open. The ODBC connection is only touched when glbPlataforma is not 1.
        On Error Resume Next
        LocDataBaseEmpresa.Close()
        snpInstalacaoBiro.Close()
        If glbPlataforma <> 1 Then
            LocDataBaseEmpresaODBC.Close()
        End If
        On Error GoTo 0

        MostraDados()

        DoEvents6()

        ' Grouped mode applies only when locTipoEmpresa is 1 and locEmpresas has entries; the flag
        ' later selects CagedAgrupada as the source.
        locProcessoAgrupada = False
        If locTipoEmpresa = 1 Then

            ' The first Empresa row gives the branch code and inscription for single or grouped
            ' output, and locCdEmpresa falls back to the logged-in company.
            glbSQL = "SELECT * FROM Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            locCdFilial = snpWk("cdFilial").Value
            LocInscricaoAgrupada = snpWk("nrInscricao").Value
            locCdEmpresa = glbCdEmpresa

            snpWk.Close()

            ' UBound6 of 0 means no extra companies are listed, so no grouped table is built.
            If UBound6(locEmpresas, 1) > 0 Then
                locProcessoAgrupada = True
                If Not CriaTabelaAgrupada() Then Exit Sub
                ' Each listed company is opened by AbreBanco using locCdEmpresa and its rows
                ' copied into CagedAgrupada; the first empty campo1 ends the list, and a failed
                ' copy ends the run before anything is written.
                For locProcesso = 1 To UBound6(locEmpresas, 1)

                    If locEmpresas(locProcesso).campo1 = "" Then Exit For

                    locCdEmpresa = Val(locEmpresas(locProcesso).campo1)
                    AbreBanco()

                    If Not CopiaEmpresaAgrupada() Then
                        supSMsgBox("Processo cancelado, aguarde um momento e tente novamente!", 64)
                        Exit Sub
                    End If

                    ' The connection opened for this company is closed before the next one,
                    ' choosing the object by platform.
                    If glbPlataforma = 1 Then
                        'fecha o banco
                        LocDataBaseEmpresa.Close()
                    End If
                    If glbPlataforma <> 1 Then
                        'fecha o banco
                        LocDataBaseEmpresaODBC.Close()
                    End If
                Next

                ' Last, the current company's own rows are copied, after the local handles are
                ' pointed back to the global database.
                locCdEmpresa = glbCdEmpresa
                LocDataBaseEmpresa = glbDataBaseEmpresa
                LocDataBaseEmpresaODBC = glbDatabaseEmpresaODBC

                If Not CopiaEmpresaAgrupada() Then
                    supSMsgBox("Processo cancelado, aguarde um momento e tente novamente!", 64)
                    Exit Sub
                End If
            End If
        End If

        ' Outside grouped mode any CagedAgrupada table left from an earlier run is dropped; a
        ' failure here, such as the table not existing, is ignored because the If body is empty.
        If locProcessoAgrupada = False Then
            glbSQL = "Drop Table CagedAgrupada"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If
        End If

        ' InstalacaoBiro stays open for the whole run: its flags feed the header and the B lines
        ' built for branches outside locFilial.
        glbSQL = "SELECT TOP 1 * FROM InstalacaoBiro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoBiro) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The loop depends on this order: PIS, admission date and type keep one worker's movements
        ' adjacent for the duplicate checks, and in the per-company case CdFilial and NrInscricao
        ' come first so a new B line is due each time the inscription changes.
        If locProcessoAgrupada Then
            glbSQL = "Select * from CagedAgrupada order by NrPisCGD, DtAdmissaoCGD, TpCGD"
        Else
            If locTipoEmpresa = 1 Then
                glbSQL = "Select * from Caged order by NrPisCGD, DtAdmissaoCGD, TpCGD"
            Else
                glbSQL = "Select * from Caged order by CdFilial,NrInscricao, NrPisCGD, CdEmpresa, DtAdmissaoCGD, TpCGD"
            End If

        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpCaged) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no rows the run stops before any header is written.
        If snpCaged.EOF Then
            supSMsgBox("Não Existem Dados para processamento!", 48)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            'v1.4
            snpCaged.Close()
            Exit Sub
        End If

        ' Percent of the bar per C line; e.g. 250 rows give 0.4, so after 100 C lines the bar
        ' shows 40.
        LocPcProgresso = 100 / snpCaged.RecordCount

        ' In single or grouped mode locCdFilial keeps the value read from Empresa; otherwise it
        ' starts from the first Caged row.
        If locTipoEmpresa = 1 Then
        Else
            locCdFilial = snpCaged("cdFilial").Value
        End If

        LocDataBaseEmpresa = glbDataBaseEmpresa

        LocContaArq = 1

        ' The header takes sequence number 1 and each later line takes the next number.
        LocContaSeq = 1

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Grava Header
        locRegistro = Space(240)
        ' The header starts with a fixed tag, two spaces and a constant, then the movement month
        ' as two digits and the year as four, e.g. month 3 gives "03".
        locRegistro = "AL2009"
        locRegistro += Space(2) & "2"
        locRegistro += Format6(Month(LocDtMovimento), "00", 0, 0) & Format6(Year(LocDtMovimento), "0000", 0, 0)

        ' Type 0 takes the declarant's identity from InstalacaoBiro; any other type takes it from
        ' the Empresa row joined to its Filial.
        If locTipoEmpresa = 0 Then 'v1.3

            glbSQL = "SELECT Empresa.CdFilial as CdFilialEmpresa FROM Empresa, Filial"
            glbSQL = glbSQL & " WHERE Filial.cdFilial = Empresa.cdFilial"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Without that joined row no header is written and control jumps to FimArquivo, which
            ' closes the file.
            If snpEmpresa.EOF Then
                supSMsgBox("Falta Cadastramento da Filial Matriz!", 48)
                snpEmpresa.Close()
                GoTo FimArquivo
            Else
                'Senão existir 1 empresa familiar, bucar do InstalacaoBiro
                If snpInstalacaoBiro("InMudancaEndereco").Value = " " Then

                    glbSQL = "SELECT * FROM InstalacaoCaged"
                    glbSQL = glbSQL & " WHERE cdFilial = " & snpEmpresa("CdFilialEmpresa").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoCaged) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If snpInstalacaoCaged.EOF = False Then
                        locRegistro = locRegistro & If(snpInstalacaoCaged("InMudancaEndereco").Value = "N", 1, 2)
                    End If
                    snpInstalacaoCaged.Close()
                Else
                    locRegistro = locRegistro & If(snpInstalacaoBiro("InMudancaEndereco").Value = "N", 1, 2)

                End If
                snpEmpresa.Close()

                ' TpIdentificacaoCGC 0 becomes 1 and anything else 2, and LocTpIdentif keeps that
                ' digit for the B and C lines. Text fields are de-accented, upper-cased, cut to
                ' their width and space-padded, e.g. a 20-character name gets 15 spaces to fill 35
                ' columns.
                locRegistro = locRegistro & Format6(LocContaSeq, "00000", 0, 0)
                locRegistro = locRegistro & If(snpInstalacaoBiro("TpIdentificacaoCGC").Value = 0, 1, 2)
                LocTpIdentif = If(snpInstalacaoBiro("TpIdentificacaoCGC").Value = 0, 1, 2)
                locRegistro = locRegistro & Format6(snpInstalacaoBiro("nrInscricao").Value, "00000000000000", 0, 0)
                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(snpInstalacaoBiro("nmEmpresa").Value, 1, 35))) & Space(35 - Len6(Mid(snpInstalacaoBiro("nmEmpresa").Value, 1, 35)))
                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(snpInstalacaoBiro("DsEndereco").Value, 1, 40))) & Space(40 - Len6(Mid(snpInstalacaoBiro("DsEndereco").Value, 1, 40)))
                locRegistro = locRegistro & Format6(snpInstalacaoBiro("cdCep").Value, "00000000", 0, 0)
                '25/06/2003 - mudar para concatenar.
                glbItemSelect = ProcuraUF(snpInstalacaoBiro("cdPais").Value, snpInstalacaoBiro("cdUF").Value)
                ' ProcuraUF is called first and sets glbItemSelect; the result of supRetiraRetorno
                ' is then appended as the state field.
                locRegistro = locRegistro & supRetiraRetorno() 'v1.2
                locRegistro = locRegistro & Format6(snpInstalacaoBiro("NrDDD").Value, "0000", 0, 0)
                ' The phone is zero-padded to 8 digits and followed by five zeros.
                locRegistro = locRegistro & Format6(snpInstalacaoBiro("nrTelefone").Value, "00000000", 0, 0) & "00000"

            End If

        Else

            'Grava Header

            glbSQL = "SELECT Empresa.CdFilial as CdFilialEmpresa, "
            ' Aliases keep the Empresa columns apart from the Filial columns in the join.
            glbSQL = glbSQL & "Empresa.TpInscricao as TpInscricaoEmpresa, "
            glbSQL = glbSQL & "Empresa.NrInscricao as NrInscricaoEmpresa, "
            glbSQL = glbSQL & "Empresa.NmEmpresa as NmEmpresaEmpresa "
            glbSQL = glbSQL & "FROM Empresa, Filial"
            glbSQL = glbSQL & " WHERE Filial.cdFilial = Empresa.cdFilial"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpEmpresa.EOF Then
                supSMsgBox("Falta Cadastramento da Filial Matriz!", 48)
                snpEmpresa.Close()
                GoTo FimArquivo
            Else

                'Senão existir 1 empresa familiar, bucar do InstalacaoBiro
                If snpInstalacaoBiro("InMudancaEndereco").Value = " " Then

                    glbSQL = "SELECT * FROM InstalacaoCaged"
                    glbSQL = glbSQL & " WHERE cdFilial = " & snpEmpresa("CdFilialEmpresa").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoCaged) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If snpInstalacaoCaged.EOF = False Then
                        locRegistro = locRegistro & If(snpInstalacaoCaged("InMudancaEndereco").Value = "N", 1, 2)
                    End If
                    snpInstalacaoCaged.Close()
                Else
                    locRegistro = locRegistro & If(snpInstalacaoBiro("InMudancaEndereco").Value = "N", 1, 2)
                End If

                locRegistro = locRegistro & Format6(LocContaSeq, "00000", 0, 0)

                ' Here TpInscricao 1 maps to 1 and any other value to 2, again stored in
                ' LocTpIdentif for the later lines.
                locRegistro = locRegistro & If(snpEmpresa("TpInscricaoEmpresa").Value = 1, 1, 2)
                LocTpIdentif = If(snpEmpresa("TpInscricaoEmpresa").Value = 1, 1, 2)
                locRegistro = locRegistro & Format6(snpEmpresa("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(snpEmpresa("nmEmpresaEmpresa").Value, 1, 35))) & Space(35 - Len6(Mid(snpEmpresa("nmEmpresaEmpresa").Value, 1, 35)))
                ' Placeholders are set first so that, if BuscaDadosEmpresa leaves them unchanged,
                ' the fixed-width fields still have values of the right size.
                LocEndereco = " "
                LocCep = "00000000"
                locUF = "   "
                LocDDD = "0000"
                LocFone = "00000000"
                LocEmail = Space(50)

                BuscaDadosEmpresa(snpEmpresa("CdFilialEmpresa").Value)

                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(LocEndereco, 1, 40))) & Space(40 - Len6(Mid(LocEndereco, 1, 40)))
                'v2.2
                locRegistro = locRegistro & Format6(LocCep, "00000000", 0, 0)
                ' locUF defaults to three spaces, keeping the width when no state is found.
                locRegistro = locRegistro & locUF
                locRegistro = locRegistro & Format6(LocDDD, "0000", 0, 0)
                locRegistro = locRegistro & Format6(LocFone, "00000000", 0, 0) & "00000"

                snpEmpresa.Close()

            End If
        End If

        ' The header's last fields are LocTotalB and LocTotalC: they are zeroed and LeituraCaged
        ' is called, and only then is the header completed and written, ahead of every B and C
        ' line.
        LocTotalB = 0
        LocTotalC = 0

        LeituraCaged()

        ' Both totals are five-digit fields, and 92 spaces end the header line.
        locRegistro = locRegistro & Format6(LocTotalB, "00000", 0, 0) & Format6(LocTotalC, "00000", 0, 0) & Space(92)
        FilePrintLine6(1, locRegistro)

        'v1.5
        locCdEmpresa = 0
        ' locCdEmpresa 0 means no company has been opened in the loop yet; locProcesso 0 means
        ' single or grouped mode has not yet written its B line.
        locProcesso = 0
        ' Each Caged row may add a B line, and adds a C line unless it repeats the previous
        ' movement. LocContaSeq is raised here and lowered again when the row is dropped.
        Do While snpCaged.EOF = False

            LocContaSeq = LocContaSeq + 1

            ' Single and grouped modes read everything through the global company.
            If locProcessoAgrupada Or locTipoEmpresa = 1 Then

                locCdEmpresa = glbCdEmpresa

            Else

                If locCdEmpresa = 0 Then
                    locCdEmpresa = glbCdEmpresa
                End If

                ' When the row's company changes, Abre_EmpresaCaged2 opens it with its branch; a
                ' non-empty message is shown and the loop ends, still passing through FimArquivo.
                ' locCdFilial is then set to 0.
                If locCdEmpresa <> snpCaged("cdEmpresa").Value Then

                    locMsg = Abre_EmpresaCaged2(snpCaged("cdEmpresa").Value,
                                                snpCaged("cdFilial").Value)
                    If locMsg <> "" Then
                        supSMsgBox("Empresa: " & Str6(snpCaged("cdEmpresa").Value) & " " & locMsg, 48)
                        Exit Do
                    End If

                    locCdEmpresa = snpCaged("cdEmpresa").Value
                    'v1.4
                    locCdFilial = CByte(0)

                End If

            End If


            ' In single or grouped mode only the first row goes on to the B-line block; later rows
            ' go straight to the C line, so the file holds one B line.
            If locProcessoAgrupada Or locTipoEmpresa = 1 Then
                If locProcesso = 0 Then
                    locProcesso = 1
                Else
                    GoTo 500
                End If
            Else

                ' In per-company mode a B line is due only when the inscription differs from the
                ' last one written; rows with the same inscription go straight to the C line.
                If LocNrInscricao <> snpCaged("nrInscricao").Value Then

                    ' With no locFilial entries the branch is taken from the row, and the
                    ' InstalacaoBiro-based B block below runs.
                    If UBound6(locFilial, 1) = 0 Then
                        locCdFilial = snpCaged("cdFilial").Value
                    Else
                        ' Otherwise the row's branch is looked up in locFilial by campo1, which
                        ' holds the code as three digits, e.g. branch 7 matches "007". If no entry
                        ' matches, no B line is written for this inscription.
                        For locProcesso = 1 To UBound6(locFilial, 1)
                            If locFilial(locProcesso).campo1 = Format6(snpCaged("cdFilial").Value, "000", 0, 0) Then

                                glbSQL = "SELECT * FROM Filial WHERE cdFilial =" & snpCaged("cdFilial").Value
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFilial) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                glbSQL = "SELECT * FROM Empresa"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                ' The B line starts with "B" and the identification digit chosen
                                ' for the header.
                                locRegistro = "B" & LocTpIdentif

                                'Registro Filial
                                If snpEmpresa("tpInscricao").Value = 1 Then
                                    ' For inscription type 1 the number is the first 8 digits of
                                    ' the company's 14-digit number plus the branch's 6-digit
                                    ' number, e.g. 12345678000199 and 1 give 12345678000001;
                                    ' otherwise the company number is used whole. LocInscricao2
                                    ' keeps it for every C line until the next B line.
                                    locRegistro = locRegistro & Mid(Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpFilial("nrInscricao").Value, "000000", 0, 0)
                                    LocInscricao2 = Mid(Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpFilial("nrInscricao").Value, "000000", 0, 0)
                                Else
                                    locRegistro = locRegistro & Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
                                    LocInscricao2 = Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
                                End If
                                locRegistro = locRegistro & Format6(LocContaSeq, "00000", 0, 0)
                                ' campo4 "S" gives 1, else 2; campo6 "S" forces 3, otherwise
                                ' campo5 "S" gives 2 and anything else 1.
                                locRegistro = locRegistro & If(locFilial(locProcesso).campo4 = "S", 1, 2)

                                If locFilial(locProcesso).campo6 = "S" Then 'v2.5
                                    locRegistro = locRegistro & "3"
                                Else
                                    locRegistro = locRegistro & If(locFilial(locProcesso).campo5 = "S", 2, 1)
                                End If

                                LocEndereco = " "
                                LocCep = "00000000"
                                locUF = "   "
                                LocDDD = "0000"
                                LocFone = "00000000"
                                LocBairro = " "

                                BuscaDadosEmpresa(snpFilial("cdFilial").Value)

                                locRegistro = locRegistro & Format6(LocCep, "00000000", 0, 0)
                                ' CdAtividadeEconomica is padded to 7 digits and split: the first
                                ' five go here and the last two further on, e.g. 1234567 gives
                                ' "12345" and "67".
                                locRegistro = locRegistro & Format6(Mid(Format6(snpEmpresa("CdAtividadeEconomica").Value, "0000000", 0, 0), 1, 5), "00000", 0, 0)

                                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(snpFilial("NmFilial").Value, 1, 40))) & Space(40 - Len6(Mid(snpFilial("NmFilial").Value, 1, 40))) 'FT 179111 Correção Espaco Em branco a direita

                                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(LocEndereco, 1, 40))) & Space(40 - Len6(Mid(LocEndereco, 1, 40))) 'FT 179111 Correção Espaco Em branco a direita
                                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(LocBairro, 1, 20))) & Space(20 - Len6(Mid(LocBairro, 1, 20))) 'FT 179111 Correção Espaco Em branco a direita
                                locRegistro = locRegistro & locUF
                                ' The employee count from BuscaTotalFuncionarios is zero-padded to
                                ' 5 digits; a true inPequenoPorte gives "1", else "2".
                                locRegistro = locRegistro & Format6(BuscaTotalFuncionarios(snpFilial("cdFilial").Value), "00000", 0, 0)
                                locRegistro = locRegistro & If(snpEmpresa("inPequenoPorte").Value, "1", "2")
                                locRegistro = locRegistro & Format6(Mid(Format6(snpEmpresa("CdAtividadeEconomica").Value, "0000000", 0, 0), 6, 2), "00", 0, 0)
                                locRegistro = locRegistro & Space(4)

                                FilePrintLine6(1, locRegistro)

                                ' The B line used the current sequence number, so the C line for
                                ' this row takes the next one; LocNrInscricao marks the
                                ' inscription as handled.
                                LocContaSeq = LocContaSeq + 1
                                LocNrInscricao = snpCaged("nrInscricao").Value
                                snpFilial.Close()
                                snpEmpresa.Close()
                                Exit For

                            End If
                        Next
                        ' Reached whether or not a match was found, so the InstalacaoBiro block is
                        ' skipped on this path.
                        GoTo 500
                    End If

                Else
                    GoTo 500
                End If
            End If

            ' The B line built from the InstalacaoBiro flags is written only when locCdFilial
            ' differs from the branch it was last written for.
            If locCdFilial = LocCdFilialAnt Then
            Else

                glbSQL = "SELECT * FROM Filial WHERE cdFilial =" & locCdFilial
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFilial) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                glbSQL = "SELECT * FROM Empresa"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                locRegistro = "B" & LocTpIdentif
                LocCdFilialAnt = locCdFilial


                'Registro Filial
                If snpEmpresa("tpInscricao").Value = 1 Then
                    locRegistro = locRegistro & Mid(Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpFilial("nrInscricao").Value, "000000", 0, 0)
                    LocInscricao2 = Mid(Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpFilial("nrInscricao").Value, "000000", 0, 0)
                Else
                    locRegistro = locRegistro & Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
                    LocInscricao2 = Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
                End If
                locRegistro = locRegistro & Format6(LocContaSeq, "00000", 0, 0)
                ' First-declaration "S" gives 1, else 2; InFimAtividade "S" forces 3, otherwise
                ' InMudancaEndereco "S" gives 2 and anything else 1.
                locRegistro = locRegistro & If(snpInstalacaoBiro("InPrimeiraDeclaracao").Value = "S", 1, 2)
                If snpInstalacaoBiro("InFimAtividade").Value = "S" Then 'v1.1
                    locRegistro = locRegistro & "3"
                Else
                    locRegistro = locRegistro & If(snpInstalacaoBiro("InMudancaEndereco").Value = "S", 2, 1)
                End If


                ' Defaults again give fixed-width values if BuscaDadosEmpresa changes nothing.
                LocEndereco = " "
                LocCep = "00000000"
                locUF = "   "
                LocDDD = "0000"
                LocFone = "00000000"
                LocBairro = " "
                LocEmail = Space(5)

                BuscaDadosEmpresa(locCdFilial)

                locRegistro = locRegistro & Format6(LocCep, "00000000", 0, 0)
                ' This layout leaves 5 blank columns after the CEP and puts both activity-code
                ' parts after the small-business flag, followed by DDD, phone and 77 blank
                ' columns.
                locRegistro = locRegistro & Space(5)
                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(snpFilial("NmFilial").Value, 1, 40))) & Space(40 - Len6(Mid(snpFilial("NmFilial").Value, 1, 40))) 'FT 179111 Correção Espaco Em branco a direita
                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(LocEndereco, 1, 40))) & Space(40 - Len6(Mid(LocEndereco, 1, 40))) 'FT 179111 Correção Espaco Em branco a direita
                locRegistro = locRegistro & UCase(funTiraAcentuacao(Mid(LocBairro, 1, 20))) & Space(20 - Len6(Mid(LocBairro, 1, 20))) 'FT 179111 Correção Espaco Em branco a direita
                locRegistro = locRegistro & locUF
                locRegistro = locRegistro & Format6(BuscaTotalFuncionarios(locCdFilial), "00000", 0, 0)
                locRegistro = locRegistro & If(snpEmpresa("inPequenoPorte").Value, "1", "2")
                locRegistro = locRegistro & Format6(Mid(Format6(snpEmpresa("CdAtividadeEconomica").Value, "0000000", 0, 0), 1, 5), "00000", 0, 0)
                locRegistro = locRegistro & Format6(Mid(Format6(snpEmpresa("CdAtividadeEconomica").Value, "0000000", 0, 0), 6, 2), "00", 0, 0)
                locRegistro = locRegistro & Format6(LocDDD, "0000", 0, 0)
                locRegistro = locRegistro & Format6(LocFone, "00000000", 0, 0)
                locRegistro = locRegistro & Space(50)
                locRegistro = locRegistro & Space(27)
                FilePrintLine6(1, locRegistro)

                LocContaSeq = LocContaSeq + 1

                LocNrInscricao = snpCaged("nrInscricao").Value

                snpFilial.Close()
                snpEmpresa.Close()

            End If

500:

            ' A new PIS always writes the worker's first C line. A repeated PIS writes a further C
            ' line, or is dropped when the reason and admission date also match the previous row.
            If LocRegPisCGDAnt <> snpCaged("NrPisCGD").Value Then

                ' locCount is the total shown on screen; it is not reset in this method.
                locCount += 1
                lblTotalGerado.Caption = locCount

                ' The C line starts with the identification digit, the inscription of the last B
                ' line, the sequence number and the PIS.
                locRegistro = "C" & LocTpIdentif & LocInscricao2 & Format6(LocContaSeq, "00000", 0, 0)
                locRegistro = locRegistro & Format6(snpCaged("NrPisCGD").Value, "00000000000", 0, 0)
                locRegistro = locRegistro & If(snpCaged("TpSexoCGD").Value = "M", 1, 2)

                locRegistro = locRegistro & Format6(snpCaged("DtNascimentoCGD").Value, "ddmmyyyy", 0, 0)
                locRegistro = locRegistro & Format6(snpCaged("CdInstrucaoCGD").Value, "00", 0, 0)

                locRegistro = locRegistro & Space(4)
                ' Pay is formatted with two decimals, multiplied by 100 and padded to 8 digits,
                ' e.g. 1234.5 gives "001234.50", then 123450, then "00123450".
                locRegistro = locRegistro & Format6(Format6(snpCaged("VlRemuneracaoCGD").Value, "000000.00", 0, 0) * 100, "00000000", 0, 0)
                locRegistro = locRegistro & Format6(snpCaged("NrHorasSemCGD").Value, "00", 0, 0)

                locRegistro = locRegistro & Format6(snpCaged("DtAdmissaoCGD").Value, "ddmmyyyy", 0, 0)
                locRegistro = locRegistro & Format6(snpCaged("CdMotivoCGD").Value, "00", 0, 0)
                locRegistro = locRegistro & Format6(snpCaged("NrDiaCGD").Value, "00", 0, 0)

                locNome = funTiraAcentuacao(snpCaged("nmFuncionarioCGD").Value)
                ' The name is de-accented, passed through LimpaDados, cut to 40 characters,
                ' trimmed and padded back to 40; locNome is also used later by the duplicate log.
                locNome = Trim(Left(LimpaDados(locNome, 0), 40))
                locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - Len6(Mid(locNome, 1, 40)))

                locRegistro = locRegistro & Format6(snpCaged("NrCarteiraProfCGD").Value, "00000000", 0, 0)

                ' The work-card series keeps up to 4 characters and is space-padded to 4.
                If Len6(snpCaged("NrSerieCarteiraProfCGD").Value) <= 4 Then
                    locRegistro = locRegistro & snpCaged("NrSerieCarteiraProfCGD").Value & Space(4 - Len6(snpCaged("NrSerieCarteiraProfCGD").Value))
                Else
                    locRegistro = locRegistro & Mid(snpCaged("NrSerieCarteiraProfCGD").Value, 1, 4) & Space(4 - Len6(Mid(snpCaged("NrSerieCarteiraProfCGD").Value, 1, 4)))
                End If

                locRegistro = locRegistro & Space(7)
                ' A blank race code stays blank, "0" becomes "1", and any other value is copied as
                ' is.
                If snpCaged("CdRacaCor").Value = " " Then
                    locRegistro = locRegistro & " "
                ElseIf snpCaged("CdRacaCor").Value = "0" Then
                    locRegistro = locRegistro & "1"
                Else
                    locRegistro = locRegistro & snpCaged("CdRacaCor").Value
                End If
                locRegistro = locRegistro & snpCaged("cdDeficiente").Value
                locRegistro = locRegistro & Format6(snpCaged("cdGrupoCboCargoCGD").Value, "0000", 0, 0) & Format6(snpCaged("CdCBOCargoCGD").Value, "00", 0, 0)

                ' The FGTS digit comes from the employee matched by work-card number and admission
                ' date: InFgts 3 gives "1", any other value or no match gives "2". The date goes
                ' in as an #mm/dd/yyyy# literal.
                glbSQL = "SELECT A.cdPessoa, B.cdVinculoEmpregaticio, C.InFgts "
                glbSQL = glbSQL & " FROM Pessoa A, Funcionario B, VinculoEmpregaticio C"
                glbSQL = glbSQL & " Where "
                glbSQL = glbSQL & " NrCarteiraProf = " & Chr(34) & supDuplicaAspas(snpCaged("NrCarteiraProfCGD").Value) & Chr(34)
                glbSQL = glbSQL & " And A.cdPessoa = B.cdPessoa"
                glbSQL = glbSQL & " And B.cdVinculoEmpregaticio = C.cdVinculoEmpregaticio"
                glbSQL = glbSQL & " And B.dtAdmissao = #" & Format6(snpCaged("DtAdmissaoCGD").Value, "mm/dd/YYYY", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If snpWk.EOF = False Then
                    If snpWk("InFGTS").Value = 3 Then
                        locRegistro = locRegistro & "1"
                    Else
                        locRegistro = locRegistro & "2"
                    End If
                Else
                    locRegistro = locRegistro & "2"
                End If
                snpWk.Close()

                ' The work card's state is used only when it has exactly two characters; otherwise
                ' two spaces keep the width.
                If Len6(snpCaged("SgUFCPCGD").Value) = 2 Then
                    locRegistro = locRegistro & snpCaged("SgUFCPCGD").Value
                Else
                    locRegistro = locRegistro & "  "
                End If

                locRegistro = locRegistro & Space(1)
                locRegistro = locRegistro & Format6(snpCaged("CPFPessoa").Value, "00000000000", 0, 0)
                locRegistro = locRegistro & Format6(snpCaged("CodCep").Value, "00000000", 0, 0)

                ' These two helpers run between the CEP and the closing 27-column filler, in this
                ' order.
                GeraRegistroC_ExameToxicologico()
                GeraRegistroC_TipoTrabalho()

                locRegistro = locRegistro & Space(27)


                FilePrintLine6(1, locRegistro)

                ' Only C lines advance the progress bar.
                locContaReg = locContaReg + 1

                If supAmbienteDesktop() = True Then
                    pnlProgresso.FloodPercent = locContaReg * LocPcProgresso
                End If

            Else
                'v2.0 - Codigo Antigo

                If LocRegMotivoANT = snpCaged("CdMotivoCGD").Value And LocDtAdmissaoCGDant = snpCaged("DtAdmissaoCGD").Value Then
                    ' A row with the previous row's PIS, reason and admission date is dropped and
                    ' its sequence increment undone. If funPossuiTiposDiferentes is true for its
                    ' inscription nothing else happens; otherwise LocCriticar marks the run and
                    ' the PIS, the name from the last C line and the reason go into LocLog, each
                    ' entry ended by a carriage return.
                    If funPossuiTiposDiferentes(snpCaged("nrInscricao").Value) Then
                        LocContaSeq = LocContaSeq - 1
                    Else
                        LocContaSeq = LocContaSeq - 1
                        LocCriticar = -1
                        If LocCriticarAnt <> 0 Then
                            LocLog = LocLog & " " & Format6(snpCaged("NrPisCGD").Value, "00000000000", 0, 0) & Space(2) & locNome & Space(2) & "Motivo: " & snpCaged("CdMotivoCGD").Value & Chr(13)
                        Else
                            LocLog = LocLog & Space(2) & Format6(snpCaged("NrPisCGD").Value, "00000000000", 0, 0) & Space(2) & locNome & Space(2) & "Motivo: " & snpCaged("CdMotivoCGD").Value & Chr(13)
                        End If
                        LocCriticarAnt = 0
                    End If

                Else
                    ' The same PIS with a different reason or date writes another C line, built as
                    ' above except that the FGTS lookup matches on work-card number alone.
                    locCount += 1
                    lblTotalGerado.Caption = locCount

                    locRegistro = "C" & LocTpIdentif & LocInscricao2 & Format6(LocContaSeq, "00000", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("NrPisCGD").Value, "00000000000", 0, 0)
                    locRegistro = locRegistro & If(snpCaged("TpSexoCGD").Value = "M", 1, 2)

                    locRegistro = locRegistro & Format6(snpCaged("DtNascimentoCGD").Value, "ddmmyyyy", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("CdInstrucaoCGD").Value, "00", 0, 0)
                    locRegistro = locRegistro & Space(4)
                    locRegistro = locRegistro & Format6(Format6(snpCaged("VlRemuneracaoCGD").Value, "000000.00", 0, 0) * 100, "00000000", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("NrHorasSemCGD").Value, "00", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("DtAdmissaoCGD").Value, "ddmmyyyy", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("CdMotivoCGD").Value, "00", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("NrDiaCGD").Value, "00", 0, 0)
                    locNome = funTiraAcentuacao(snpCaged("nmFuncionarioCGD").Value)
                    locNome = Trim(Left(LimpaDados(locNome, 0), 40))
                    locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - Len6(Mid(locNome, 1, 40)))
                    locRegistro = locRegistro & Format6(snpCaged("NrCarteiraProfCGD").Value, "00000000", 0, 0)

                    ' Here the series is cut to 4 characters and padded, whatever its length.
                    locRegistro = locRegistro & Mid(snpCaged("NrSerieCarteiraProfCGD").Value, 1, 4) & Space(4 - Len6(Mid(snpCaged("NrSerieCarteiraProfCGD").Value, 1, 4)))

                    locRegistro = locRegistro & Space(7)
                    If snpCaged("CdRacaCor").Value = " " Then
                        locRegistro = locRegistro & " "
                    ElseIf snpCaged("CdRacaCor").Value = "0" Then
                        locRegistro = locRegistro & "1"
                    Else
                        locRegistro = locRegistro & snpCaged("CdRacaCor").Value
                    End If
                    locRegistro = locRegistro & snpCaged("cdDeficiente").Value
                    locRegistro = locRegistro & Format6(snpCaged("cdGrupoCboCargoCGD").Value, "0000", 0, 0) & Format6(snpCaged("CdCBOCargoCGD").Value, "00", 0, 0)

                    glbSQL = "SELECT A.cdPessoa, B.cdVinculoEmpregaticio, C.InFgts "
                    glbSQL = glbSQL & " FROM Pessoa A, Funcionario B, VinculoEmpregaticio C"

                    'v2.4
                    glbSQL = glbSQL & " Where NrCarteiraProf = " & Chr(34) & supDuplicaAspas(snpCaged("NrCarteiraProfCGD").Value) & Chr(34)
                    glbSQL = glbSQL & " And A.cdPessoa = B.cdPessoa"
                    glbSQL = glbSQL & " And B.cdVinculoEmpregaticio = C.cdVinculoEmpregaticio"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If snpWk.EOF = False Then
                        If snpWk("InFGTS").Value = 3 Then
                            locRegistro = locRegistro & "1"
                        Else
                            locRegistro = locRegistro & "2"
                        End If
                    Else
                        locRegistro = locRegistro & "2"
                    End If
                    snpWk.Close()

                    If Len6(snpCaged("SgUFCPCGD").Value) = 2 Then
                        locRegistro = locRegistro & snpCaged("SgUFCPCGD").Value
                    Else
                        locRegistro = locRegistro & "  "
                    End If

                    locRegistro = locRegistro & Space(1)
                    locRegistro = locRegistro & Format6(snpCaged("CPFPessoa").Value, "00000000000", 0, 0)
                    locRegistro = locRegistro & Format6(snpCaged("CodCep").Value, "00000000", 0, 0)

                    GeraRegistroC_ExameToxicologico()
                    GeraRegistroC_TipoTrabalho()

                    locRegistro = locRegistro & Space(27)

                    FilePrintLine6(1, locRegistro)

                    locContaReg = locContaReg + 1

                    If supAmbienteDesktop() = True Then
                        pnlProgresso.FloodPercent = locContaReg * LocPcProgresso
                    End If

                End If
            End If

            ' This row's key fields are stored for the next comparison, which is why this comes
            ' after the row is handled.
            LocRegPisCGDAnt = snpCaged("NrPisCGD").Value
            LocRegMotivoANT = snpCaged("CdMotivoCGD").Value
            LocDtAdmissaoCGDant = snpCaged("DtAdmissaoCGD").Value

            snpCaged.MoveNext()

        Loop

FimArquivo:
        ' FimArquivo is reached after the loop and from the missing-Empresa paths; it closes the
        ' rows and output file number 1.
        snpCaged.Close()

        FileClose6(1) 'v1.3

        If supAmbienteDesktop() = True Then
            pnlProgresso.Visible = False
            pnlProcesso.Visible = False
        End If

        ' Any logged duplicate replaces the view prompt with a report: LocLog is wrapped to 80
        ' columns into glbParametro and printed, with the company name, movement month and
        ' reference month in the title.
        If LocCriticar <> 0 Then

            supSMsgBox("Existem funcionário(s) duplicado(s), para verificar emita o relatório!", 48)

            supParametrosConfiguracaoRelatorio("C", 0, "ErCag@@@.rel", -1, -1, 1)
            modSUFORMS.frmConfiguracoesRelatorio.Tag = "#PROTEGE#"


            Dim locLinha As String
            locLinha = Space(132)

            If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@Críticas CAGED - Existem funcionário(s) duplicado(s) Mês/Ano Movimento:" & mskdtMovimento.Text & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Pis           Nome@>", Nothing) = False Then
            Exit Sub
            End If
            glbParametro = supWordWrapString(LocLog, 80, 0, True) 'Formata linha
            supImprimeLinha("", "")
            supFinalizaRelatorio(Nothing)

        Else
            ' Otherwise the user may open the file named in txtNmArquivo; the reply code is
            ' compared with 6.
            If supFMsgBox("Processo concluído. Deseja visualizar arquivo?", 36, 0) = 6 Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                supVisualizacaoRelatorio(True, Trim(txtNmArquivo.Text))
                If supAmbienteDesktop() = True Then
                    Me.Form.SetFocus()
                End If
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:

        ' A result of 1 from supVerificaErro retries the failing statement, 2 goes on to clear the
        ' form and reset the pointer, and any other value leaves at once.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2

            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me.Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
