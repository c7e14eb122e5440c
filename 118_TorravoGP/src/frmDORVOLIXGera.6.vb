' Writes the "Admissão por Nomeação" text file by walking the selected employees and appending one
' fixed-width line per employee who passes the filters and has an appointment act with a matching
' legal document. Each employee row drives a chain of lookups: transfer history, legal act, legal
' document, post type, edital, salary, legal text type, schooling, the DORVOLIXCadastro row and
' any other active contract. Each lookup appends its fields to locRegistro in a fixed order, and
' the line is printed only after every block has been added. Calls made without a target recordset
' are read back through the shared glbSnapShot, so each of those results is used and closed before
' the next such query.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports SULibrary.modSUConstante
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTabela
Imports SULibrary.modSURegistro
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDORVOLIXGera
	Inherits Torravo.GP.frmBase
	
    ''' <summary>
    ''' Returns 0 when the file cannot be opened, a query fails or the user cancels, and -1 when the
    ''' run finishes. Unselected employees are stepped over through SkipRegistro, and query failures
    ''' jump to ErrorI, which leaves the function still holding 0.
    ''' </summary>
    Private Function GeraAdmissaoNomeacao() As Short
        '** ESPECIFICAÇÃO DO CONTEÚDO PARA O ARQUIVO A SER GERADO
        '    e-mail datado de 17/02 "DORVOLIX - Importação de dados"
        Dim locSalario As Double
        Dim locCodGrauInstrucao As Short
        Dim locInEleitoral As Short
        ' Despite its name, this holds the schooling description that is written into the record.
        Dim LocParecerAto As String = ""
        Dim LocDsCargo As String = ""
        Dim locNrHorasMes As String = ""
        Dim locNmTpPagto As String = ""
        Dim locDtBens As String = ""
        Dim locInFuncao As String = ""
        Dim locInParecer As String = ""

        ' Setting the panel caption and then resetting the result before opening the file means an
        ' early exit still reports failure.
        CType(pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde... Admissão por Nomeação."
        GeraAdmissaoNomeacao = 0

        locTxtNomeArq = "AdmissaoNomeacao.txt"

        ' AbreArquivo returns -1 when the file cannot be opened; nothing has been queried yet, so
        ' leaving here needs no cleanup.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo = -1 Then Exit Function

        LocTotalReg = 0
        locTotalGerado = 0
        ' Counters are reset on every call because they are shared fields, and a previous run
        ' would otherwise inflate the totals.
        locNrCpfAnt = 0

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' An organogram code of 0 means none was chosen, so the main one is stored back into the
        ' selection and used by the lotação join below.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the deeper of the totalization and page-break levels; for example
        ' levels 2 and 3 give 3, and the mask length is then the length of the lotação code built
        ' to that level.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        CType(pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"
        ' The live Funcionario table is only enough when the end date falls in the reference month
        ' and neither the cedência nor the função option is set; otherwise a temporary work table
        ' named "Work" plus the timer formatted to six digits is built from the selection.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" + Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        'e-mail datado de 11/05 "DORVOLIX - alterações para atender nova norma"
        'LOTAÇÂO - Feita alteração para pegar o cdLotação da lotação do funcionário e não da sua lotação funcional.

        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa," +
                 "Funcionario.*, " +
                 " Lotacao.cdOrganograma, " +
                 " Lotacao.CdLotacao, " +
                 " Lotacao.NrNivel, " +
                 " Lotacao.nmLotacao " +
                 " FROM Funcionario, Pessoa , Lotacao " +
                 " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)" +
                 " AND (Funcionario.CdLocal = Lotacao.cdLocal) " +
                  " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' The selection filter is added to the join built above, and the ordering by CPF then
        ' matrícula and contract keeps all contracts of the same person together.
        glbSQL += funSQLSelecao((locTabelaWork), dadosSelecaoFuncionario)
        glbSQL += " order by NrCPF, cdMatricula, sqcontrato "

        ' When a work table was created, its name replaces the table references in the finished
        ' SQL.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' A forward-only recordset is requested, so rows are read once in order and RecordCount in
        ' the caption is whatever the provider reports for that cursor.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpProcesso) Then Exit Function

        Do While Not snpProcesso.EOF
            If locCancela Then Exit Do
            DoEvents6()
            LocTotalReg += 1

            ' The counter counts every row read, including rows skipped later, so the caption
            ' shows progress through the recordset rather than lines written.
            CType(pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde...Gerando Admissão por Nomeação " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' Each of the four functional situations is dropped when its flag in the selection is
            ' off; rows with any other situation value pass these checks.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso.Fields("inSituacaoFuncional").Value = 1 Then GoTo SkipRegistro
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso.Fields("inSituacaoFuncional").Value = 2 Then GoTo SkipRegistro
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso.Fields("inSituacaoFuncional").Value = 3 Then GoTo SkipRegistro
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso.Fields("inSituacaoFuncional").Value = 4 Then GoTo SkipRegistro
            ' Dates are compared as "yyyy/mm/dd" strings, whose text order matches date order, so
            ' admissions after the end date or before the start date are skipped.
            If (Format6(CDate6(snpProcesso.Fields("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd")) Then GoTo SkipRegistro
            If (Format6(CDate6(snpProcesso.Fields("dtAdmissao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then GoTo SkipRegistro
            ' A rescission date is only checked when present; a contract that ended before the
            ' start date is skipped, while one ending inside the period is kept.
            If (IsDate6(snpProcesso.Fields("dtRescisao").Value)) Then
                If (Format6(CDate6(snpProcesso.Fields("dtRescisao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then GoTo SkipRegistro
            End If

            ' The period bounds are held as "dd/mm/yyyy" text and converted back with CDate6 in
            ' the month and year comparisons below.
            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            LocInTransfer = ""

            ' The history query only returns external, "E"-type transfers with service "L" in the
            ' same year as the period start and to a company other than the current one.
            glbSQL = "SELECT  DtTransferencia, inTransferencia " &
                     " FROM HistoricoLotacao "
            glbSQL += " WHERE HistoricoLotacao.cdmatricula = " & (snpProcesso.Fields("cdMatricula").Value)
            glbSQL += " AND HistoricoLotacao.sqContrato = " & (snpProcesso.Fields("Sqcontrato").Value)
            glbSQL += " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
            glbSQL += " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL += " AND HistoricoLotacao.TpTransferencia = ""E"""
            glbSQL += " AND HistoricoLotacao.inServico = ""L"""
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
            ' Any matching transfer row can skip the whole employee, so the loop leaves as soon as
            ' one row meets its condition.
            Do While Not glbSnapShot.EOF
                ' Because the query fixes the transfer year to the start year, an outbound "D"
                ' transfer skips the employee when its month is after the start month and not
                ' after the end month; with a period from 03/2023 to 12/2023, a May transfer skips
                ' and a March transfer does not.
                If glbSnapShot.Fields("inTransferencia").Value = "D" Then
                    If Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) Then
                        If Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) > Month(CDate6(LocDtInicio)) Then
                            If Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) <= Year(CDate6(LocDtFim)) Then
                                If Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then
                                    GoTo SkipRegistro
                                End If
                            End If
                        End If
                    End If
                End If
                ' An inbound "O" transfer skips the employee only when its month is after both the
                ' start month and the end month, so an arrival that lies after the reported period
                ' removes the record.
                If glbSnapShot.Fields("inTransferencia").Value = "O" Then
                    If Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) Then
                        If Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) Then
                            If Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) Then
                                If Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot.Fields("DtTransferencia").Value)) Then
                                    GoTo SkipRegistro
                                End If
                            End If
                        End If
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' Only the first act of movement type 13 or 16 is used, taken in order of document
            ' type, year and number; an employee without such an act gets no line.
            glbSQL = "Select TOP 1 * from MovimentoAtoLegal where CdMatricula = " & snpProcesso.Fields("cdMatricula").Value & " And SqContrato = " & snpProcesso.Fields("Sqcontrato").Value
            glbSQL += " and cdTipoMovimentoAto IN(13,16) order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

            ' If the act query fails, the function ends through ErrorI and returns 0.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWk) Then GoTo ErrorI
            If Not snpWk.EOF Then

                ' The document number is matched with LIKE inside double quotes, and
                ' supDuplicaAspas doubles any quote in the number so it cannot end the literal
                ' early.
                glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk.Fields("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & (snpWk.Fields("DtAnoDocumentoLegal").Value) & " AND NrDocumentoLegal LIKE " & """" & supDuplicaAspas(snpWk.Fields("NrDocumentoLegal").Value) & """"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWk2) Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    GoTo ErrorI
                End If
                ' No line is written when the legal document itself is missing, even though the
                ' act exists.
                If Not snpWk2.EOF Then

                    ' The act number is cut to 11 characters and left-padded with zeros, then
                    ' followed by "/" and the 4-digit year; number "123" of 2021 becomes
                    ' "00000000123/2021".
                    locRegistro = String6(11 - Len6(Mid(RTrim(snpWk2.Fields("NrDocumentoLegal").Value), 1, 11)), "0") & Mid(Trim(snpWk2.Fields("NrDocumentoLegal").Value), 1, 11) & "/" & Format6(snpWk2.Fields("DtAnoDocumentoLegal").Value, "0000")

                    ' Start of validity and publication date are each 8 characters, and a missing
                    ' publication date is filled with 8 spaces to keep the following columns
                    ' aligned.
                    locRegistro += Format6(snpWk.Fields("DtInicioValidade").Value, "yyyymmdd")

                    If IsDate6(snpWk2.Fields("DtPublicacao").Value) Then
                        locRegistro += Format6(snpWk2.Fields("DtPublicacao").Value, "yyyymmdd")
                    Else
                        locRegistro += Space(8)
                    End If

                    ' The key is the matrícula followed by the two-digit contract, padded to 16;
                    ' matrícula 4512 with contract 1 gives "451201" and ten spaces.
                    glbItemSelect = Trim((snpProcesso.Fields("cdMatricula").Value) & Format6((snpProcesso.Fields("Sqcontrato").Value), "00"))
                    locRegistro += glbItemSelect & Space(16 - Len6(glbItemSelect))

                    ' The post type comes from the DORVOLIXCargos row joined to Escala for the
                    ' employee's cargo, written as two digits, with "01" when no row matches.
                    glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                    glbSQL += " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                    glbSQL += " AND DORVOLIXCargos.cdCargo = " & (snpProcesso.Fields("CdCargo").Value)
                    ' The return value of this query is not checked, so the result is read
                    ' straight from glbSnapShot.
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma)
                    If Not glbSnapShot.EOF Then
                        locRegistro += Format6(glbSnapShot.Fields("tpQuadro").Value, "00")
                    Else
                        locRegistro += "01"
                    End If
                    glbSnapShot.Close()

                    ' The cargo code is trimmed and padded to 16 characters, followed by whatever
                    ' BuscaDtVingenciaCargo returns for that cargo.
                    locRegistro += Trim((snpProcesso.Fields("CdCargo").Value)) & Space(16 - Len6(Trim(snpProcesso.Fields("CdCargo").Value)))
                    locRegistro += BuscaDtVingenciaCargo(snpProcesso.Fields("CdCargo").Value)

                    ' ValidaLayoutEsfinge2015 is called with False before the 48-space block is
                    ' added.
                    ValidaLayoutEsfinge2015(False)
                    locRegistro += Space(48)

                    ' The lotação name is trimmed and padded to a 100-character column.
                    locRegistro += Trim(snpProcesso.Fields("nmLotacao").Value) & Space(100 - Len6(Trim(snpProcesso.Fields("nmLotacao").Value)))

                    ' The selection type is read from the edital's own DocumentoLegal row, located
                    ' by the edital number, year and type stored on the appointment document.
                    glbSQL = "SELECT cdTipoSelecao FROM DocumentoLegal"
                    glbSQL += " WHERE nrDocumentoLegal LIKE """ & supDuplicaAspas(snpWk2.Fields("NrDocumentoEdital").Value) & """"
                    glbSQL += " AND dtAnoDocumentoLegal = " & (snpWk2.Fields("DtAnoDocumentoEdital").Value)
                    glbSQL += " AND CdTipoDocumentoLegal = " & (snpWk2.Fields("cdTipoDocumentoEdital").Value)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then GoTo ErrorI
                    If Not glbSnapShot.EOF Then
                        locRegistro += Format6(glbSnapShot.Fields("cdTipoSelecao").Value, "00")
                    Else
                        locRegistro += "00"
                    End If
                    glbSnapShot.Close()

                    ' A blank edital number is written as eleven zeros, and otherwise the number
                    ' is formatted to eleven digits; both add "/" and the 4-digit edital year.
                    If Trim(snpWk2.Fields("NrDocumentoEdital").Value) = "" Then
                        locRegistro += Format6(0, "00000000000") & "/" & Format6(snpWk2.Fields("DtAnoDocumentoEdital").Value, "0000")
                    Else
                        locRegistro += Format6(snpWk2.Fields("NrDocumentoEdital").Value, "00000000000") & "/" & Format6(snpWk2.Fields("DtAnoDocumentoEdital").Value, "0000")
                    End If
                    'Mat. Cadastro
                    locRegistro += Mid(Format6(snpProcesso.Fields("nrConcurso").Value, "0000000"), 1, 7)
                    ' The admission date is followed by blocks of 8 spaces, 100 spaces and eight
                    ' zeros, so the columns that come after them keep their fixed positions.
                    locRegistro += Format6((snpProcesso.Fields("dtAdmissao").Value), "yyyymmdd")
                    locRegistro += Space(8)

                    locRegistro += Space(100)

                    locRegistro += "00000000"

                    ' The salary is scaled to cents and written as 15 digits, then split with a
                    ' decimal point before the last two; 2500.50 becomes 250050 and is written as
                    ' "0000000002500.50".
                    glbItemSelect = BuscaHistoricoSalarial(snpProcesso.Fields("cdMatricula").Value, snpProcesso.Fields("Sqcontrato").Value, locSalario)
                    locRegistro += Format6(Format6(locSalario * 100, "000000000000000"), "@@@@@@@@@@@@@.@@")

                    '*** INTERINO - INICIO
                    glbSQL = "SELECT * FROM DORVOLIXTxtJurDoctoLegal"
                    ' The legal text type is keyed by the act's document type, with "00" when that
                    ' type has no entry, and the act's validity start is repeated after it.
                    glbSQL += " WHERE cdTipoDocumentoLegal = " & (snpWk.Fields("CdTipoDocumentoLegal").Value)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then GoTo ErrorI
                    If Not glbSnapShot.EOF Then
                        locRegistro += Format6(glbSnapShot.Fields("cdTpTextoJuridico").Value, "00")
                    Else
                        locRegistro += "00"
                    End If
                    glbSnapShot.Close()
                    locRegistro += Format6(snpWk.Fields("DtInicioValidade").Value, "yyyymmdd")
                    '*** INTERINO - FINAL

                    'GRAU DE INSTRUÇÃO
                    glbItemSelect = procuraInstrucaoPessoa(snpProcesso.Fields("cdPessoa").Value)
                    ' The schooling code read back after procuraInstrucaoPessoa selects the
                    ' description of event 1 in EventoOcorrencia.
                    locCodGrauInstrucao = supRetiraRetorno()
                    glbSQL = "SELECT DsOcorrencia as dsGrauInstrucao FROM EventoOcorrencia WHERE cdEvento = 1 and cdOcorrencia = " & locCodGrauInstrucao
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then GoTo ErrorI
                    If Not glbSnapShot.EOF Then
                        ' The description is passed through LimpaDados with mode 0, upper-cased
                        ' and padded to 100 characters, or replaced by 100 spaces when the code
                        ' has no description.
                        LocParecerAto = LimpaDados(glbSnapShot.Fields("dsGrauInstrucao").Value, 0)
                        LocParecerAto = UCase(Trim(LocParecerAto))
                        locRegistro += LocParecerAto & Space(100 - Len6(LocParecerAto))
                    Else
                        locRegistro += Space(100)
                    End If
                    glbSnapShot.Close()

                    'Eleitoral
                    locInEleitoral = 0
                    glbSQL = "SELECT * FROM DORVOLIXCadastro"
                    glbSQL += " WHERE cdMatricula = " & snpProcesso.Fields("cdMatricula").Value
                    glbSQL += " AND sqContrato = " & snpProcesso.Fields("Sqcontrato").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then GoTo ErrorI
                    If Not glbSnapShot.EOF Then
                        ' The electoral flag is kept for the end of the line, where -1 writes "N"
                        ' and any other value writes "S".
                        locInEleitoral = CShort(glbSnapShot.Fields("inEleitoral").Value)
                        If IsNull(glbSnapShot.Fields("dtDeclaracaoBens").Value) Then
                            locDtBens = snpProcesso.Fields("dtAdmissao").Value
                        Else
                            locDtBens = glbSnapShot.Fields("dtDeclaracaoBens").Value
                        End If
                        ' A true inParecerInternoFavoravel value gives "N" and a false one gives
                        ' "S"; this letter is written as the last field of the line.
                        locInParecer = If(CBool(glbSnapShot.Fields("inParecerInternoFavoravel").Value), "N", "S")
                        If IsNull(glbSnapShot.Fields("dtLaudoSaude").Value) Then
                            locRegistro += Format6(snpProcesso.Fields("dtAdmissao").Value, "yyyymmdd")
                        Else
                            locRegistro += Format6(glbSnapShot.Fields("dtLaudoSaude").Value, "yyyymmdd")
                        End If
                        ' The health report date falls back to the admission date when null, and
                        ' aptitude writes "N" only for -1.
                        locRegistro += If(glbSnapShot.Fields("inAptidao").Value = -1, "N", "S")
                    Else
                        ' With no DORVOLIXCadastro row, 99 is stored, which writes "S" at the end,
                        ' since only -1 writes "N". The health and asset dates fall back to the
                        ' admission date.
                        locInEleitoral = 99
                        locDtBens = snpProcesso.Fields("dtAdmissao").Value
                        locRegistro += Format6(snpProcesso.Fields("dtAdmissao").Value, "yyyymmdd")
                        locRegistro += "S"
                        locInParecer = "S"
                    End If
                    glbSnapShot.Close()

                    ' This block describes a second active contract of the same person, and it
                    ' always adds 130 characters: a one-letter flag, 100 for the description, 2
                    ' for the type, 20 for the payment type and 7 for the hours.
                    locInFuncao = "N"
                    glbSQL = "SELECT * FROM Funcionario "
                    glbSQL += " WHERE cdPessoa  = " & snpProcesso.Fields("cdPessoa").Value
                    ' Other contracts must differ in both matrícula and contract number, and must
                    ' not have been rescinded before the end date; the newest admission is the one
                    ' used.
                    glbSQL += " And cdMatricula <> " & snpProcesso.Fields("cdMatricula").Value
                    glbSQL += " AND sqContrato <> " & snpProcesso.Fields("Sqcontrato").Value
                    glbSQL += " AND sqContrato <> " & snpProcesso.Fields("Sqcontrato").Value

                    ' Access-style "#mm/dd/yyyy#" literals are used, so the end date is formatted
                    ' month-first whatever the display format is.
                    glbSQL += " and (dtCalcRescisao is null or dtCalcRescisao >=#" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
                    glbSQL += " order by dtAdmissao desc "


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpwk3) Then GoTo ErrorI
                    If Not snpwk3.EOF Then

                        glbSQL = "SELECT * FROM MovimentoFuncao"
                        glbSQL += " WHERE cdMatricula = " & snpwk3.Fields("cdMatricula").Value
                        glbSQL += " AND sqContrato = " & snpwk3.Fields("Sqcontrato").Value
                        ' A função movement is only taken when both its start and its end fall
                        ' inside the selected period.
                        glbSQL += " AND dtInicio BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                        glbSQL += " AND dtFim BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then GoTo ErrorI
                        If Not glbSnapShot.EOF Then
                            ' With a função movement, the description comes from the função code
                            ' looked up in Cargo; without one, it comes from the other contract's
                            ' cargo, and both paths write "S" and type "02".
                            locInFuncao = "S"
                            locRegistro += locInFuncao
                            LocDsCargo = BuscaDescricao("Cargo", (glbSnapShot.Fields("cdFuncao").Value), "cdCargo", "dsCargo", "")
                            LocDsCargo = LimpaDados(LocDsCargo, 1)
                            locRegistro += LocDsCargo & Space(100 - Len6(LocDsCargo))
                            locRegistro += "02" 'FUNÇÃO CONFIANÇA
                            ' Payment codes M, D, H and T map to their names, which are
                            ' upper-cased and padded to 20 characters.
                            Select Case snpwk3.Fields("TpPagamento").Value
                                Case "M"
                                    locNmTpPagto = "Mensalista"
                                Case "D"
                                    locNmTpPagto = "Diarista"
                                Case "H"
                                    locNmTpPagto = "Horista"
                                Case "T"
                                    locNmTpPagto = "Tarefa"
                            End Select
                            locNmTpPagto = LimpaDados(locNmTpPagto, 1)
                            locNmTpPagto = UCase(Trim(locNmTpPagto))
                            locRegistro += locNmTpPagto & Space(20 - Len6(locNmTpPagto))
                            locNrHorasMes = "0"
                            ' Monthly hours are the daily hours of the contract's work schedule
                            ' times 30, so 8 hours a day gives 240, written as "0000240".
                            locNrHorasMes = BuscaDescricao("Escala", (snpwk3.Fields("cdEscalaTrabalho").Value), "cdEscala", "nrHorasDia", "") * 30
                            locRegistro += Format6(Val(locNrHorasMes), "0000000")
                        Else
                            locInFuncao = "S"
                            locRegistro += locInFuncao
                            LocDsCargo = BuscaDescricao("Cargo", (snpwk3.Fields("CdCargo").Value), "cdCargo", "dsCargo", "")
                            LocDsCargo = LimpaDados(LocDsCargo, 1)
                            locRegistro += LocDsCargo & Space(100 - Len6(LocDsCargo))
                            locRegistro += "02" 'FUNÇÃO CONFIANÇA
                            Select Case snpwk3.Fields("TpPagamento").Value
                                Case "M"
                                    locNmTpPagto = "Mensalista"
                                Case "D"
                                    locNmTpPagto = "Diarista"
                                Case "H"
                                    locNmTpPagto = "Horista"
                                Case "T"
                                    locNmTpPagto = "Tarefa"
                            End Select
                            locNmTpPagto = LimpaDados(locNmTpPagto, 1)
                            locNmTpPagto = UCase(Trim(locNmTpPagto))
                            locRegistro += locNmTpPagto & Space(20 - Len6(locNmTpPagto))
                            locNrHorasMes = "0"
                            locNrHorasMes = BuscaDescricao("Escala", (snpwk3.Fields("cdEscalaTrabalho").Value), "cdEscala", "nrHorasDia", "") * 30
                            locRegistro += Format6(Val(locNrHorasMes), "0000000")

                        End If
                        glbSnapShot.Close()
                    Else
                        ' With no other active contract, the flag is "N" and the same 129
                        ' characters are filled with spaces and zeros.
                        locInFuncao = "N"
                        locRegistro += locInFuncao
                        locRegistro += Space(100)
                        locRegistro += "00"
                        locRegistro += Space(20) & "0000000"
                    End If
                    snpwk3.Close()

                    ' When DORVOLIXCadastro had no row, the 99 stored earlier writes "S" here.
                    locRegistro += If(locInEleitoral = -1, "N", "S")
                    ' An empty asset-declaration date is written as eight zeros; otherwise it is
                    ' written as "yyyymmdd".
                    If locDtBens = "" Then
                        locRegistro += "00000000"
                    Else
                        locRegistro += Format6(locDtBens, "yyyymmdd")
                    End If
                    locRegistro += locInParecer

                    ' The line is only counted after it is written, so locTotalGerado counts
                    ' output lines while LocTotalReg counts rows read.
                    FilePrintLine6(1, locRegistro)
                    locTotalGerado += 1

                End If

                snpWk2.Close()

            End If
            snpWk.Close()
' Skipped rows land here and move straight to the next employee without writing a line.
SkipRegistro:
            snpProcesso.MoveNext()
        Loop

        ' After the loop, the main recordset and the output file are closed, and any temporary
        ' work table is dropped.
        snpProcesso.Close()

        FileClose6(locNroArquivo)
        If locTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabelaWork)

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' The file name is only recorded as the last generated file when at least one line was
        ' written.
        If locTotalGerado > 0 Then locUltimoGerado = locTxtNomeArq

        ' A cancelled run still closes the file and drops the work table, but keeps the 0 result.
        If Not locCancela Then GeraAdmissaoNomeacao = -1

        Exit Function

' Error exits jump here and leave the result at 0 without the cleanup done on the normal path.
ErrorI:
    End Function

End Class
