' Builds and prints the monthly listing of admissions and dismissals for the movement month typed
' on the form, with the rows grouped by branch. The print handler first checks the form and loads
' the salary item codes from CagedVerbas into a shared filter string. It then turns the user's
' employee selection into a reusable query. Three source queries are walked in turn: admissions or
' dismissals in the month, reintegrations in the month, and branch transfers in the month. Each
' row whose employee also passes the selection query becomes one or two rows in a temporary work
' table named from the clock. That table is read back and printed as fixed-width 132-column pages,
' each with a branch header of totals and a responsible-contact footer. Cleanup then drops the
' temporary tables and replaces the stored responsible contact with the values on the form.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrRelatorioAdmitidosDemitidos
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole report in one pass. It reads class-level state that it does not set itself:
    ''' LocDtMovimento for the month filters, locTipoEmpresa for single-branch mode and
    ''' dadosSelecaoFuncionario for the employee filter. It writes LocNomeTabela, locSqlSalario,
    ''' LocMascara, LocTamanhoMascara and the counter arrays into class fields rather than locals,
    ''' so those values are shared with the rest of the class.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rdsRelatorio As DAORecordset
        Dim rdsFuncionario As DAORecordset
        Dim rdsdemissi As DAORecordset
        Dim rdstransf As DAORecordset
        Dim rdshistor As DAORecordset
        ' Has two roles. In single-branch mode it holds the cdFilial read from the Empresa row,
        ' and that value is written into every temporary row. During printing it is reset to 0 and
        ' tracks the branch of the page being printed, so a change in cdFilialCGD triggers a new
        ' branch header.
        Dim locOldFilial As Short
        ' Value printed in the "3-Tot.Fls" box. It is recomputed from the current branch's
        ' movement counters each time the branch changes.
        Dim locTotAdmisLote As Short
        ' Page number within the current branch. It is reset to 0 on a branch change and
        ' incremented before each header is printed, so the first page of every branch shows
        ' 00001.
        Dim locNrFolha As Short
        Dim locDsProjeto As String
        ' Number printed under "16-Ult.Dia". It is parsed with Val from the second
        ' supRetiraRetorno result, so text that does not start with digits becomes 0.
        Dim locTotVidas As Short
        ' Running row number printed in the first column of each detail line. It is never reset
        ' inside the method, so numbering continues across pages and branches.
        Dim locItens As Integer
        ' Text returned by EscalaMensalSemanal. Only the part after its first double space is
        ' stored in NrHorasSemCGD.
        Dim locHorasEscala As String
        ' Keeps a copy of the full employee selection query. Each movement row later appends its
        ' own matricula and contract to it, to test whether that employee falls inside the user's
        ' selection.
        Dim locSQLFuncionario As String
        Dim locVlRemuneracao As Double
        ' Any runtime error in the method jumps to the trata_Erro1 label at the end, which hands
        ' Err to supTrataErro and leaves the method.
        On Error GoTo trata_Erro1

        ' The movement month must be filled in before anything is queried. If supCampoPreenchido
        ' returns False, the print stops without touching any table.
        If Not supCampoPreenchido(mskdtMovimento) Then Exit Sub

        ' Both dates are formatted as fixed-width "yyyymm" strings, so the text comparison matches
        ' calendar order. For example, "202404" > "202403" rejects a movement month later than the
        ' payroll reference month.
        If Format6(mskdtMovimento.FormattedText, "yyyymm", 0, 0) > Format6(glbDtRef, "yyyymm", 0, 0) Then
            supSMsgBox("A Data do Movimento maior do que a Data da Folha!", 48)
            Exit Sub
        End If

        ' The responsible name, DDD and phone are required because they are printed in every page
        ' footer and saved to CagedResponsavel at the end. The extension field is not checked.
        If Not supCampoPreenchido(txtNmResponsavel) Then Exit Sub
        If Not supCampoPreenchido(txtNrDDD) Then Exit Sub
        If Not supCampoPreenchido(txtNrFone) Then Exit Sub

        ' Fresh counters are created for each run. LocAdmissoes has indexes 0..4 and LocDemissoes
        ' has 0..7, all zero, but only indexes 1..4 and 1..7 are printed and summed.
        ' locVerbaSalario starts with a single empty slot at index 0, which the loop below never
        ' fills.
        ReDim LocAdmissoes(4)
        ReDim LocDemissoes(7)
        ReDim locVerbaSalario(0)

        ' All configured items are read, ordered by type and then code. Only rows of type 1 are
        ' kept below.
        Dim locSQL As String = "SELECT * from CagedVerbas order by cdTipo, cdVerba"

        ' When no recordset argument is passed, the result is read from the shared glbSnapShot,
        ' which is why the next lines use and close glbSnapShot. A False return simply leaves the
        ' method.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If

        ' An empty CagedVerbas table stops the print with a message about the missing salary
        ' items, and focus returns to the movement date field.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            supSMsgBox("Falta cadastramento de verbas para Salário Contratual na parametrização do CAGED", 48)
            supVoltaCampo(mskdtMovimento)
            Exit Sub
        End If

        ' Each type-1 row grows the array by one and fills the new top element: campo1 gets the
        ' item code, campo2 inOperacao and campo3 InValor. Example: two type-1 rows and one type-2
        ' row leave UBound at 2, with slot 0 still empty.
        Do While Not glbSnapShot.EOF
            Select Case glbSnapShot("cdTipo").Value
                Case 1
                    ReDim Preserve locVerbaSalario(0 To UBound6(locVerbaSalario, 1) + 1)
                    locVerbaSalario(UBound6(locVerbaSalario, 1)).campo1 = glbSnapShot("cdverba").Value
                    locVerbaSalario(UBound6(locVerbaSalario, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaSalario(UBound6(locVerbaSalario, 1)).campo3 = glbSnapShot("InValor").Value
            End Select
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        ' Builds an IN list that always starts with 0, so it is never empty. Example: items 10 and
        ' 25 produce " AND Fichafinanceira.cdVerba in ( 0,10,25,". The trailing comma is then cut
        ' off and the closing parenthesis is added. The result is stored in the class field and is
        ' not used by this method itself.
        locSqlSalario = " AND Fichafinanceira.cdVerba in ( 0,"

        For x = 0 To UBound6(locVerbaSalario, 1)
            If Trim(locVerbaSalario(x).campo1) <> "" Then
                locSqlSalario = locSqlSalario & locVerbaSalario(x).campo1 & ","
            End If
        Next

        ' Cuts the last character, which is always the comma after the final item or after the
        ' leading 0. With no type-1 items the string becomes " AND Fichafinanceira.cdVerba in (
        ' 0)".
        locSqlSalario = Mid(locSqlSalario, 1, Len6(locSqlSalario) - 1)

        locSqlSalario = locSqlSalario & ")"

        ' CarregaCodigosCaged runs before any movement row is processed, and the LocCaged class
        ' array is reset to one empty element for this run.
        CarregaCodigosCaged()
        ReDim LocCaged(0)

        ' The pointer stays as an hourglass until the normal end of the method, or until one of
        ' the "no data" exits, which restore it before returning.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' An organogram of 0 means none was chosen. The principal organogram is then used, and it
        ' is written back into the selection so the mask lookup and the queries below all see the
        ' same value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' Takes the larger of the totalization level and the page-break level. Example: levels 2
        ' and 3 give 3. LocTamanhoMascara becomes the length of the lotação text built for that
        ' level, and it stays 0 when both levels are 0.
        Dim locNivelTotalizador As Short = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelTotalizador > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelTotalizador))
        End If

        ' Forces the include-dismissed flag to "S", overriding the user's choice, before the
        ' selection is turned into SQL below. This report must also list employees who were
        ' dismissed in the month.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        ' The temporary table name comes from Timer (seconds since midnight) formatted to six
        ' digits. For example, 45296.6 seconds gives "TMP045297". The work table name at the next
        ' step uses the same scheme with a "Work" prefix.
        LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

        ' The default value means the selection query reads the Funcionario table directly. Any
        ' other value marks a work table that must be substituted into the query and dropped at
        ' finaliza.
        Dim locTabWork As Object = "Funcionario"

        ' A work copy of the employee data is needed when the selection's end date is in a
        ' different month from the payroll reference, or when the cedência or função options are
        ' on. subTabWorkFuncionarioCriacao builds it from the same selection settings.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
            locTabWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' This query defines which employees the user selected. Its rows are only checked for
        ' existence here, but its text is reused later as the per-employee membership test.
        locSQL = "SELECT Pessoa.CdPessoa, Pessoa.NmPessoa AS NomeAniversariante, "
        locSQL = locSQL & " "" "" AS NomePessoa, Pessoa.DtNascimento as DataNascimento, Funcionario.cdEscalaTrabalho,"
        locSQL = locSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, "
        locSQL = locSQL & " Funcionario.CdLocal, Lotacao.cdLotacao "
        ' When a totalization or page-break level is set, an extra column is added from the
        ' leading LocTamanhoMascara characters of cdLotacao. The left$ spelling is used when
        ' glbPlataforma is 1, and left otherwise.
        If locNivelTotalizador > 0 Then
            locSQL = locSQL & If(glbPlataforma = 1, " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & "), ", "left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), ") & " as x"
        End If
        ' The joins are written in the WHERE clause. Only employees whose employment bond has
        ' tpRegimeContrato 'C', and whose lotação belongs to the chosen organogram, are kept.
        locSQL = locSQL & " FROM Funcionario, Pessoa, Lotacao, VinculoEmpregaticio "
        locSQL = locSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        locSQL = locSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        locSQL = locSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
        locSQL = locSQL & " and  VinculoEmpregaticio.tpRegimeContrato = 'C'"
        locSQL = locSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' funSQLSelecao appends the user's filters, worded against whichever table name locTabWork
        ' holds.
        locSQL = locSQL & funSQLSelecao(locTabWork, dadosSelecaoFuncionario)

        ' When a work table was built, the query text is rewritten to read from it instead of
        ' Funcionario.
        If locTabWork <> "Funcionario" Then
            locSQL = subTabWorkFuncionarioSubstituicao(locTabWork, locSQL)
        End If

        locSQLFuncionario = locSQL

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdsFuncionario) Then
            Exit Sub
        End If

        ' If the selection matches no employee at all, the print stops here. Otherwise the
        ' recordset is closed at once, because only the query text is needed from now on.
        If rdsFuncionario.EOF Then
            supSMsgBox("Não Existem Dados para Impressão!", 48)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            rdsFuncionario.Close()
            Exit Sub
        Else
            rdsFuncionario.Close()

            ' Source 1: every employee admitted or dismissed in the month and year of
            ' LocDtMovimento, excluding categories 11 and 0. The month and year come from
            ' LocDtMovimento, while the later checks compare against mskdtMovimento's text, so the
            ' two must describe the same month for rows to be written.
            locSQL = "SELECT  Funcionario.CdFilial as CdfilialFuncionario, Empresa.nrInscricao as NrInscricaoEmpresa,"
            locSQL = locSQL & " Pessoa.CdPessoa, Pessoa.nrPis, Pessoa.TpSexo, Pessoa.dtNascimento, Pessoa.CdRacaCor, Pessoa.CdDeficiente,"
            locSQL = locSQL & " Funcionario.CdCargo,Funcionario.cdEscalaTrabalho, "
            locSQL = locSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtReintegracao, Funcionario.dtadmissao, Funcionario.dtRescisao, Funcionario.cdAdmissao, Funcionario.cdDesligamento, Pessoa.nmFuncionario NmPessoa, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf,"
            locSQL = locSQL & " Pessoa.SgEstadoCarteira, Filial.cdFilial, Filial.nrInscricao as NrInscricaoFilial, Empresa.nrInscricao as NrInscricaoEmpresa2, Escala.cdEscala, Escala.nrDias"
            locSQL = locSQL & " from Funcionario, Pessoa, Escala, Filial, Empresa, VinculoEmpregaticio "
            locSQL = locSQL & " where (((month(dtAdmissao) = " & Month(LocDtMovimento)
            locSQL = locSQL & " and year(dtAdmissao) = " & Year(LocDtMovimento) & ")"
            locSQL = locSQL & " or (month(dtRescisao) = " & Month(LocDtMovimento)
            locSQL = locSQL & " and year(dtRescisao) = " & Year(LocDtMovimento) & "))"
            locSQL = locSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
            locSQL = locSQL & " and Escala.cdEscala = Funcionario.cdEscalaTrabalho"
            locSQL = locSQL & " and Filial.cdFilial = Funcionario.cdFilial"
            locSQL = locSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
            locSQL = locSQL & " and  VinculoEmpregaticio.tpRegimeContrato = 'C' "
            locSQL = locSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
            locSQL = locSQL & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0)"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdsdemissi) Then
                Exit Sub
            End If
            ' Source 2: employees whose reintegration date falls in the movement month. This query
            ' does not filter on the employment bond.
            locSQL = "SELECT Funcionario.CdFilial as CdFilialFuncionario, Empresa.nrInscricao as NrInscricaoEmpresa,"
            locSQL = locSQL & " Pessoa.cdPessoa, Pessoa.nrPis, Pessoa.TpSexo, Pessoa.dtNascimento, Pessoa.CdRacaCor, Pessoa.CdDeficiente,"
            locSQL = locSQL & " Funcionario.CdCargo,Funcionario.cdEscalaTrabalho, "
            locSQL = locSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtReintegracao, Funcionario.dtadmissao, Funcionario.dtRescisao, Funcionario.cdAdmissao, Funcionario.cdDesligamento, Pessoa.nmFuncionario NmPessoa, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf,"
            locSQL = locSQL & " Pessoa.SgEstadoCarteira, Filial.cdFilial, Filial.nrInscricao as NrInscricaoFilial, Empresa.nrInscricao as NrInscricaoEmpresa2, Escala.cdEscala, Escala.nrDias"
            locSQL = locSQL & " from Funcionario, Pessoa, Escala, Filial, Empresa "
            locSQL = locSQL & " where (dtReintegracao IS NOT NULL AND MONTH(dtReintegracao) = " & Month(LocDtMovimento)
            locSQL = locSQL & " and year(dtReintegracao) = " & Year(LocDtMovimento)
            locSQL = locSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
            locSQL = locSQL & " and Escala.cdEscala = Funcionario.cdEscalaTrabalho"
            locSQL = locSQL & " and Filial.cdFilial = Funcionario.cdFilial)"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdstransf) Then
                Exit Sub
            End If

            ' Source 3: branch-history entries dated in the movement month, except type 'L'. An
            ' entry is kept only if the employee has no rescission or was dismissed on or after
            ' the transfer date.
            locSQL = " Select Pessoa.cdPessoa, Pessoa.nrPis, Pessoa.TpSexo, Pessoa.dtNascimento,"
            locSQL = locSQL & " Funcionario.CdCargo,Funcionario.cdEscalaTrabalho, "
            locSQL = locSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.CdRacaCor, Pessoa.CdDeficiente,"
            locSQL = locSQL & " HistoricoLotacao.dtTransferencia, HistoricoLotacao.InTransferencia, Funcionario.dtadmissao, "
            locSQL = locSQL & " Funcionario.cdAdmissao , Pessoa.nmFuncionario NmPessoa, Pessoa.NrCarteiraProf, "
            locSQL = locSQL & " Pessoa.NrSerieCarteiraProf, HistoricoLotacao.TpTransferencia, "
            locSQL = locSQL & " Pessoa.SgEstadoCarteira, Filial.cdFilial, Filial.nrInscricao as NrInscricaoFilial, "
            locSQL = locSQL & " Empresa.nrInscricao as NrInscricaoEmpresa, Escala.cdEscala, Escala.nrDias, Funcionario.CdFilial as CdFilialFuncionario,"
            locSQL = locSQL & " Escala.DsConteudo, HistoricoLotacao.cdTipoAdmissao, HistoricoLotacao.CdTipoDesligamento, "
            locSQL = locSQL & " HistoricoLotacao.CdFilialTransf"
            locSQL = locSQL & " from HistoricoLotacao, Funcionario, Pessoa, Escala, Filial, Empresa, VinculoEmpregaticio  "
            locSQL = locSQL & " where (month(DtTransferencia) = " & Month(LocDtMovimento)
            locSQL = locSQL & " and year(DtTransferencia) = " & Year(LocDtMovimento) & ")"
            locSQL = locSQL & " and TpTransferencia <> 'L'"
            locSQL = locSQL & " And (DTRESCISAO Is Null Or  DTRESCISAO >= DtTransferencia)"
            locSQL = locSQL & " and Funcionario.cdMatricula = HistoricoLotacao.cdMatricula"
            locSQL = locSQL & " and Funcionario.sqContrato = HistoricoLotacao.sqContrato"
            locSQL = locSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
            locSQL = locSQL & " and Escala.cdEscala = Funcionario.cdEscalaTrabalho"
            locSQL = locSQL & " and Filial.cdFilial = Funcionario.cdFilial"
            locSQL = locSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
            locSQL = locSQL & " and  VinculoEmpregaticio.tpRegimeContrato = 'C'"
            locSQL = locSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
            locSQL = locSQL & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdshistor) Then
                Exit Sub
            End If

            ' When none of the three sources has a row, the print stops with the "no data" message
            ' before any temporary table is created.
            If rdsdemissi.EOF And rdshistor.EOF And rdstransf.EOF Then
                supSMsgBox("Não Existem Dados para Impressão!", 48)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                rdsdemissi.Close()
                rdshistor.Close()
                Exit Sub
            Else
                ' The temporary table named in LocNomeTabela must be created by CriaTabelaTemp
                ' before the INSERTs below. If it returns False, the method leaves.
                If Not CriaTabelaTemp() Then Exit Sub

                ' In single-branch mode, the first Empresa row's cdFilial is taken once here, and
                ' every row inserted below uses it instead of the employee's own branch.
                If locTipoEmpresa = 1 Then ' empresa matriz/filial
                    locSQL = "SELECT * FROM Empresa"
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    locOldFilial = glbSnapShot("cdFilial").Value
                    glbSnapShot.Close()
                End If

                Do While Not rdsdemissi.EOF

                    ' Appends this row's matricula and contract to the saved selection query. A
                    ' non-empty result means the employee is inside the user's selection.
                    locSQL = locSQLFuncionario & " AND cdMatricula = " & rdsdemissi("cdMatricula").Value & " and sqContrato = " & rdsdemissi("sqContrato").Value
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdsFuncionario) Then
                        Exit Sub
                    End If

                    ' Employees outside the selection are skipped without writing anything, and
                    ' the loop just moves to the next source row.
                    If Not rdsFuncionario.EOF Then
                        ' Remuneration, schedule hours and education code are computed once per
                        ' employee. They are shared by the admission row and the dismissal row
                        ' when both are written.
                        locVlRemuneracao = ValorFicha(rdsdemissi("cdMatricula").Value, rdsdemissi("sqContrato").Value)
                        locHorasEscala = EscalaMensalSemanal(BuscaConteudo(rdsdemissi("cdEscala").Value), rdsdemissi("NrDias").Value)
                        loccdInstrucao = procuraInstrucaoPessoa(rdsdemissi("cdPessoa").Value)
                        ' An admission row is written only when the admission month, formatted as
                        ' "mm/yyyy", equals the text of the movement-date field exactly, for
                        ' example "03/2024" = "03/2024".
                        If Format6(rdsdemissi("dtAdmissao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then
                            ' The 19 column names and the 19 values appended below must stay in
                            ' the same order, because the statement is plain positional text.
                            locSQL = "INSERT INTO " & LocNomeTabela & " ("
                            locSQL = locSQL & "CdFilialCGD, "
                            locSQL = locSQL & "NrPisCGD, "
                            locSQL = locSQL & "TpSexoCGD, "
                            locSQL = locSQL & "CdInstrucaoCGD, "
                            locSQL = locSQL & "CdCboCargoCGD, "
                            locSQL = locSQL & "cdGrupoCboCargoCGD, "
                            locSQL = locSQL & "NmFuncionarioCGD, "
                            locSQL = locSQL & "NrCarteiraProfCGD, "
                            locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                            locSQL = locSQL & "SgUfCPCGD, "
                            locSQL = locSQL & "DtNascimentoCGD, "
                            locSQL = locSQL & "VlRemuneracaoCGD, "
                            locSQL = locSQL & "NrHorasSemCGD, "
                            locSQL = locSQL & "DtAdmissaoCGD, "
                            locSQL = locSQL & "CdMotivoCGD, "
                            locSQL = locSQL & "NrDiaCGD, "
                            locSQL = locSQL & "dscargoCGD, "
                            locSQL = locSQL & "CdRacaCor, "
                            locSQL = locSQL & "CdDeficiente) VALUES ("
                            ' The branch written is the single-branch value from Empresa in
                            ' matriz/filial mode, and otherwise the employee's own branch.
                            If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                locSQL = locSQL & locOldFilial & ", "
                            Else
                                locSQL = locSQL & rdsdemissi("CdfilialFuncionario").Value & ", "
                            End If
                            locSQL = locSQL & rdsdemissi("nrPis").Value & ", "
                            ' Sex is stored as '1' only for "M". Any other value, including an
                            ' empty one, becomes '2'.
                            If rdsdemissi("tpSexo").Value = "M" Then
                                locSQL = locSQL & "'1'" & ", "
                            Else
                                locSQL = locSQL & "'2'" & ", "
                            End If
                            locSQL = locSQL & loccdInstrucao & ", "
                            locSQL = locSQL & BuscaCBOEmpresa(rdsdemissi("cdCargo").Value) & ", "
                            locSQL = locSQL & BuscaGrupoCBOEmpresa(rdsdemissi("cdCargo").Value) & ", "
                            ' Text values are wrapped in double quotes after supDuplicaAspas.
                            ' Appending "" to a field turns a Null into an empty string before the
                            ' call.
                            locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("nmPessoa").Value) & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("NrCarteiraProf").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("nrseriecarteiraprof").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("sgEstadoCarteira").Value & "") & """" & ", "
                            ' Dates are written as #mm/dd/yyyy# literals regardless of the
                            ' regional format.
                            locSQL = locSQL & "#" & Format6(rdsdemissi("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                            ' Takes up to six characters after the first double space in the
                            ' schedule text. If there is no double space, InStr gives 0, so Mid
                            ' starts at position 2 and returns the text from the second character.
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                            locSQL = locSQL & "#" & Format6(rdsdemissi("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            ' A reintegrated employee's admission gets motive 35. Otherwise the
                            ' employee's admission code is translated by CodigoCagedRais.
                            If IsDate6(rdsdemissi("dtReintegracao").Value) Then 'Reintegrador
                                locSQL = locSQL & "35, "
                            Else
                                locSQL = locSQL & CodigoCagedRais(rdsdemissi("cdAdmissao").Value, 1, 2) & ", "
                            End If
                            ' NrDiaCGD is 0 on every admission row. The read-back query below uses
                            ' this value to tell admission rows from dismissal rows.
                            locSQL = locSQL & "0, "
                            locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdsdemissi("cdCargo").Value)) & ""","
                            locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("CdRacaCor").Value & "") & """" & ", "
                            locSQL = locSQL & rdsdemissi("cdDeficiente").Value & ") "

                            ' The INSERT runs against the work database. On failure the open
                            ' recordsets are closed and control jumps to finaliza, so the
                            ' temporary tables are still dropped.
                            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                rdsdemissi.Close()
                                rdshistor.Close()
                                rdsFuncionario.Close()
                                GoTo finaliza
                            End If
                        End If
                        ' A dismissal row is written only when a rescission date exists and falls
                        ' in the movement month. An employee both admitted and dismissed in the
                        ' month therefore gets two rows.
                        If IsDate6(rdsdemissi("dtRescisao").Value) Then
                            If Format6(rdsdemissi("dtRescisao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then
                                locSQL = "INSERT INTO " & LocNomeTabela & " ("
                                locSQL = locSQL & "CdFilialCGD, "
                                locSQL = locSQL & "NrPisCGD, "
                                locSQL = locSQL & "TpSexoCGD, "
                                locSQL = locSQL & "CdInstrucaoCGD, "
                                locSQL = locSQL & "CdCboCargoCGD, "
                                locSQL = locSQL & "cdGrupoCboCargoCGD, "
                                locSQL = locSQL & "NmFuncionarioCGD, "
                                locSQL = locSQL & "NrCarteiraProfCGD, "
                                locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                                locSQL = locSQL & "SgUfCPCGD, "
                                locSQL = locSQL & "DtNascimentoCGD, "
                                locSQL = locSQL & "VlRemuneracaoCGD, "
                                locSQL = locSQL & "NrHorasSemCGD, "
                                locSQL = locSQL & "DtAdmissaoCGD, "
                                locSQL = locSQL & "CdMotivoCGD, "
                                locSQL = locSQL & "NrDiaCGD, "
                                locSQL = locSQL & "dscargoCGD, "
                                locSQL = locSQL & "CdRacaCor, "
                                locSQL = locSQL & "CdDeficiente) VALUES ("
                                If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                    locSQL = locSQL & locOldFilial & ", "
                                Else
                                    locSQL = locSQL & rdsdemissi("CdfilialFuncionario").Value & ", "
                                End If
                                locSQL = locSQL & rdsdemissi("nrPis").Value & ", "
                                If rdsdemissi("tpSexo").Value = "M" Then
                                    locSQL = locSQL & "'1'" & ", "
                                Else
                                    locSQL = locSQL & "'2'" & ", "
                                End If
                                locSQL = locSQL & loccdInstrucao & ", "
                                locSQL = locSQL & BuscaCBOEmpresa(rdsdemissi("cdCargo").Value) & ", "
                                locSQL = locSQL & BuscaGrupoCBOEmpresa(rdsdemissi("cdCargo").Value) & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("nmPessoa").Value) & """" & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("NrCarteiraProf").Value & "") & """" & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("nrseriecarteiraprof").Value & "") & """" & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("sgEstadoCarteira").Value & "") & """" & ", "
                                locSQL = locSQL & "#" & Format6(rdsdemissi("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                                locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                                locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                                locSQL = locSQL & "#" & Format6(rdsdemissi("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                ' The dismissal motive is translated from cdDesligamento, and
                                ' NrDiaCGD receives the day of the rescission (1 to 31), so
                                ' dismissal rows never have 0 there.
                                locSQL = locSQL & CodigoCagedRais(rdsdemissi("cdDesligamento").Value, 2, 2) & ", "
                                locSQL = locSQL & Day(rdsdemissi("dtRescisao").Value) & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdsdemissi("cdCargo").Value)) & ""","
                                locSQL = locSQL & """" & supDuplicaAspas(rdsdemissi("CdRacaCor").Value & "") & """" & ", "
                                locSQL = locSQL & rdsdemissi("cdDeficiente").Value & ") "

                                If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                    rdsdemissi.Close()
                                    rdshistor.Close()
                                    rdsFuncionario.Close()
                                    GoTo finaliza
                                End If
                            End If
                        End If
                    End If
                    ' The per-employee recordset is closed on every pass, whether or not the
                    ' employee was in the selection.
                    rdsFuncionario.Close()
                    rdsdemissi.MoveNext()
                Loop

                ' The reintegration rows go through the same admission and dismissal logic as
                ' source 1, including the same selection check and the same branch choice.
                Do While Not rdstransf.EOF

                    locSQL = locSQLFuncionario & " AND cdMatricula = " & rdstransf("cdMatricula").Value & " and sqContrato = " & rdstransf("sqContrato").Value
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdsFuncionario) Then
                        Exit Sub
                    End If

                    If Not rdsFuncionario.EOF Then
                        locVlRemuneracao = ValorFicha(rdstransf("cdMatricula").Value, rdstransf("sqContrato").Value)
                        locHorasEscala = EscalaMensalSemanal(BuscaConteudo(rdstransf("cdEscala").Value), rdstransf("NrDias").Value)
                        loccdInstrucao = procuraInstrucaoPessoa(rdstransf("cdPessoa").Value)
                        If Format6(rdstransf("dtAdmissao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then
                            locSQL = "INSERT INTO " & LocNomeTabela & " ("
                            locSQL = locSQL & "CdFilialCGD, "
                            locSQL = locSQL & "NrPisCGD, "
                            locSQL = locSQL & "TpSexoCGD, "
                            locSQL = locSQL & "CdInstrucaoCGD, "
                            locSQL = locSQL & "CdCboCargoCGD, "
                            locSQL = locSQL & "cdGrupoCboCargoCGD, "
                            locSQL = locSQL & "NmFuncionarioCGD, "
                            locSQL = locSQL & "NrCarteiraProfCGD, "
                            locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                            locSQL = locSQL & "SgUfCPCGD, "
                            locSQL = locSQL & "DtNascimentoCGD, "
                            locSQL = locSQL & "VlRemuneracaoCGD, "
                            locSQL = locSQL & "NrHorasSemCGD, "
                            locSQL = locSQL & "DtAdmissaoCGD, "
                            locSQL = locSQL & "CdMotivoCGD, "
                            locSQL = locSQL & "NrDiaCGD, "
                            locSQL = locSQL & "dscargoCGD, "
                            locSQL = locSQL & "CdRacaCor, "
                            locSQL = locSQL & "CdDeficiente) VALUES ("
                            If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                locSQL = locSQL & locOldFilial & ", "
                            Else
                                locSQL = locSQL & rdstransf("CdfilialFuncionario").Value & ", "
                            End If
                            locSQL = locSQL & rdstransf("nrPis").Value & ", "
                            If rdstransf("tpSexo").Value = "M" Then
                                locSQL = locSQL & "'1'" & ", "
                            Else
                                locSQL = locSQL & "'2'" & ", "
                            End If
                            locSQL = locSQL & loccdInstrucao & ", "
                            locSQL = locSQL & BuscaCBOEmpresa(rdstransf("cdCargo").Value) & ", "
                            locSQL = locSQL & BuscaGrupoCBOEmpresa(rdstransf("cdCargo").Value) & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdstransf("nmPessoa").Value) & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdstransf("NrCarteiraProf").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdstransf("nrseriecarteiraprof").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdstransf("sgEstadoCarteira").Value & "") & """" & ", "
                            locSQL = locSQL & "#" & Format6(rdstransf("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                            locSQL = locSQL & "#" & Format6(rdstransf("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            ' Every row of this source has a reintegration date because its query
                            ' requires one, so any admission row written here always gets motive
                            ' 35.
                            If IsDate6(rdstransf("dtReintegracao").Value) Then 'Reintegrador
                                locSQL = locSQL & "35, "
                            Else
                                locSQL = locSQL & CodigoCagedRais(rdstransf("cdAdmissao").Value, 1, 2) & ", "
                            End If
                            locSQL = locSQL & "0, "
                            locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdstransf("cdCargo").Value)) & ""","
                            locSQL = locSQL & """" & supDuplicaAspas(rdstransf("CdRacaCor").Value & "") & """" & ", "
                            locSQL = locSQL & rdstransf("cdDeficiente").Value & ") "

                            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                rdstransf.Close()
                                rdshistor.Close()
                                rdsFuncionario.Close()
                                GoTo finaliza
                            End If
                        End If
                        If IsDate6(rdstransf("dtRescisao").Value) Then
                            If Format6(rdstransf("dtRescisao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then
                                locSQL = "INSERT INTO " & LocNomeTabela & " ("
                                locSQL = locSQL & "CdFilialCGD, "
                                locSQL = locSQL & "NrPisCGD, "
                                locSQL = locSQL & "TpSexoCGD, "
                                locSQL = locSQL & "CdInstrucaoCGD, "
                                locSQL = locSQL & "CdCboCargoCGD, "
                                locSQL = locSQL & "cdGrupoCboCargoCGD, "
                                locSQL = locSQL & "NmFuncionarioCGD, "
                                locSQL = locSQL & "NrCarteiraProfCGD, "
                                locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                                locSQL = locSQL & "SgUfCPCGD, "
                                locSQL = locSQL & "DtNascimentoCGD, "
                                locSQL = locSQL & "VlRemuneracaoCGD, "
                                locSQL = locSQL & "NrHorasSemCGD, "
                                locSQL = locSQL & "DtAdmissaoCGD, "
                                locSQL = locSQL & "CdMotivoCGD, "
                                locSQL = locSQL & "NrDiaCGD, "
                                locSQL = locSQL & "dscargoCGD, "
                                locSQL = locSQL & "CdRacaCor, "
                                locSQL = locSQL & "CdDeficiente) VALUES ("
                                If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                    locSQL = locSQL & locOldFilial & ", "
                                Else
                                    locSQL = locSQL & rdstransf("CdfilialFuncionario").Value & ", "
                                End If
                                locSQL = locSQL & rdstransf("nrPis").Value & ", "
                                If rdstransf("tpSexo").Value = "M" Then
                                    locSQL = locSQL & "'1'" & ", "
                                Else
                                    locSQL = locSQL & "'2'" & ", "
                                End If
                                locSQL = locSQL & loccdInstrucao & ", "
                                locSQL = locSQL & BuscaCBOEmpresa(rdstransf("cdCargo").Value) & ", "
                                locSQL = locSQL & BuscaGrupoCBOEmpresa(rdstransf("cdCargo").Value) & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdstransf("nmPessoa").Value) & """" & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdstransf("NrCarteiraProf").Value & "") & """" & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdstransf("nrseriecarteiraprof").Value & "") & """" & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(rdstransf("sgEstadoCarteira").Value & "") & """" & ", "
                                locSQL = locSQL & "#" & Format6(rdstransf("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                                locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                                locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                                locSQL = locSQL & "#" & Format6(rdstransf("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                locSQL = locSQL & CodigoCagedRais(rdstransf("cdDesligamento").Value, 2, 2) & ", "
                                locSQL = locSQL & Day(rdstransf("dtRescisao").Value) & ", "
                                locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdstransf("cdCargo").Value)) & ""","
                                locSQL = locSQL & """" & supDuplicaAspas(rdstransf("CdRacaCor").Value & "") & """" & ", "
                                locSQL = locSQL & rdstransf("cdDeficiente").Value & ") "

                                If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                    rdstransf.Close()
                                    rdshistor.Close()
                                    rdsFuncionario.Close()
                                    GoTo finaliza
                                End If
                            End If
                        End If
                    End If
                    rdsFuncionario.Close()
                    rdstransf.MoveNext()
                Loop

                ' Transfer rows follow one of three branches depending on tpTransferencia and
                ' inTransferencia. Each branch writes its rows with the transfer date in
                ' DtAdmissaoCGD.
                Do While Not rdshistor.EOF
                    locSQL = locSQLFuncionario & " AND cdMatricula = " & rdshistor("cdMatricula").Value & " and sqContrato = " & rdshistor("sqContrato").Value
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdsFuncionario) Then
                        Exit Sub
                    End If

                    If Not rdsFuncionario.EOF Then
                        ' Type "F" writes two rows: a dismissal at the branch the employee left,
                        ' and an admission at the employee's current branch.
                        If rdshistor("tpTransferencia").Value = "F" Then         'Inserir na Demissão  O Antigo e Na Admissão o Novo
                            locVlRemuneracao = ValorFicha(rdshistor("cdMatricula").Value, rdshistor("sqContrato").Value)
                            ' These rows pass the scheme content read from Escala directly to
                            ' EscalaMensalSemanal, instead of looking it up with BuscaConteudo as
                            ' the other sources do.
                            locHorasEscala = EscalaMensalSemanal(rdshistor("DsConteudo").Value, rdshistor("NrDias").Value)
                            loccdInstrucao = procuraInstrucaoPessoa(rdshistor("cdPessoa").Value)
                            ' This column list uses a different order from the earlier INSERTs,
                            ' with birth date fourth and cargo last. The values below follow this
                            ' order, so both lists must change together.
                            locSQL = "INSERT INTO " & LocNomeTabela & " ("
                            locSQL = locSQL & "CdFilialCGD, "
                            locSQL = locSQL & "NrPisCGD, "
                            locSQL = locSQL & "TpSexoCGD, "
                            locSQL = locSQL & "DtNascimentoCGD, "
                            locSQL = locSQL & "CdInstrucaoCGD, "
                            locSQL = locSQL & "CdCboCargoCGD, "
                            locSQL = locSQL & "cdGrupoCboCargoCGD, "
                            locSQL = locSQL & "VlRemuneracaoCGD, "
                            locSQL = locSQL & "NrHorasSemCGD, "
                            locSQL = locSQL & "DtAdmissaoCGD, "
                            locSQL = locSQL & "CdMotivoCGD, "
                            locSQL = locSQL & "NrDiaCGD, "
                            locSQL = locSQL & "NmFuncionarioCGD, "
                            locSQL = locSQL & "NrCarteiraProfCGD, "
                            locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                            locSQL = locSQL & "SgUfCPCGD, "
                            locSQL = locSQL & "CdRacaCor, "
                            locSQL = locSQL & "CdDeficiente, "
                            locSQL = locSQL & "dscargoCGD) VALUES ("
                            If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                locSQL = locSQL & locOldFilial & ", "
                            Else
                                ' The dismissal half uses CdFilialTransf from the history row,
                                ' unless single-branch mode is on.
                                locSQL = locSQL & rdshistor("CdFilialTransf").Value & ", "
                            End If
                            locSQL = locSQL & rdshistor("nrPis").Value & ", "
                            If rdshistor("tpSexo").Value = "M" Then
                                locSQL = locSQL & "'1'" & ", "
                            Else
                                locSQL = locSQL & "'2'" & ", "
                            End If
                            locSQL = locSQL & "#" & Format6(rdshistor("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            locSQL = locSQL & loccdInstrucao & ", "
                            locSQL = locSQL & BuscaCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & BuscaGrupoCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                            ' The transfer date is used as the movement date, and its day goes
                            ' into NrDiaCGD. This makes the row a dismissal row for the read-back
                            ' query.
                            locSQL = locSQL & "#" & Format6(rdshistor("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            locSQL = locSQL & CodigoCagedRais(rdshistor("CdTipoDesligamento").Value, 2, 2) & ", "
                            locSQL = locSQL & Day(rdshistor("DtTransferencia").Value) & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nmPessoa").Value) & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("NrCarteiraProf").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nrseriecarteiraprof").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("sgEstadoCarteira").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("CdRacaCor").Value & "") & """" & ", "
                            locSQL = locSQL & rdshistor("cdDeficiente").Value & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdshistor("cdCargo").Value)) & """)"
                            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                rdsdemissi.Close()
                                rdshistor.Close()
                                rdsFuncionario.Close()
                                GoTo finaliza
                            End If

                            ' The admission half of the same "F" transfer. It uses CdTipoAdmissao
                            ' and NrDiaCGD 0, so it is read back as an admission row.
                            locSQL = "INSERT INTO " & LocNomeTabela & " ("
                            locSQL = locSQL & "CdFilialCGD, "
                            locSQL = locSQL & "NrPisCGD, "
                            locSQL = locSQL & "TpSexoCGD, "
                            locSQL = locSQL & "DtNascimentoCGD, "
                            locSQL = locSQL & "CdInstrucaoCGD, "
                            locSQL = locSQL & "CdCboCargoCGD, "
                            locSQL = locSQL & "cdGrupoCboCargoCGD, "
                            locSQL = locSQL & "VlRemuneracaoCGD, "
                            locSQL = locSQL & "NrHorasSemCGD, "
                            locSQL = locSQL & "DtAdmissaoCGD, "
                            locSQL = locSQL & "CdMotivoCGD, "
                            locSQL = locSQL & "NrDiaCGD, "
                            locSQL = locSQL & "NmFuncionarioCGD, "
                            locSQL = locSQL & "NrCarteiraProfCGD, "
                            locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                            locSQL = locSQL & "SgUfCPCGD, "
                            locSQL = locSQL & "CdRacaCor, "
                            locSQL = locSQL & "CdDeficiente, "
                            locSQL = locSQL & "dscargoCGD) VALUES ("
                            If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                locSQL = locSQL & locOldFilial & ", "
                            Else
                                ' The admission branch comes from the selection query's result for
                                ' this employee rather than from the history row.
                                locSQL = locSQL & rdsFuncionario("cdFilial").Value & ", "
                            End If
                            locSQL = locSQL & rdshistor("nrPis").Value & ", "
                            If rdshistor("tpSexo").Value = "M" Then
                                locSQL = locSQL & "'1'" & ", "
                            Else
                                locSQL = locSQL & "'2'" & ", "
                            End If
                            locSQL = locSQL & "#" & Format6(rdshistor("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            locSQL = locSQL & loccdInstrucao & ", "
                            locSQL = locSQL & BuscaCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & BuscaGrupoCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                            locSQL = locSQL & "#" & Format6(rdshistor("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            locSQL = locSQL & CodigoCagedRais(rdshistor("CdTipoAdmissao").Value, 1, 2) & ", "
                            locSQL = locSQL & "0, "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nmPessoa").Value) & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("NrCarteiraProf").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nrseriecarteiraprof").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("sgEstadoCarteira").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("CdRacaCor").Value & "") & """" & ", "
                            locSQL = locSQL & rdshistor("cdDeficiente").Value & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdshistor("cdCargo").Value)) & """)"
                            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                rdsdemissi.Close()
                                rdshistor.Close()
                                rdsFuncionario.Close()
                                GoTo finaliza
                            End If
                        ElseIf rdshistor("inTransferencia").Value = "O" Then
                            locVlRemuneracao = ValorFicha(rdshistor("cdMatricula").Value, rdshistor("sqContrato").Value)
                            locHorasEscala = EscalaMensalSemanal(rdshistor("DsConteudo").Value, rdshistor("NrDias").Value)
                            loccdInstrucao = procuraInstrucaoPessoa(rdshistor("cdPessoa").Value)
                            locSQL = "INSERT INTO " & LocNomeTabela & " ("
                            locSQL = locSQL & "cdFilialCGD, "
                            locSQL = locSQL & "NrPisCGD, "
                            locSQL = locSQL & "TpSexoCGD, "
                            locSQL = locSQL & "DtNascimentoCGD, "
                            locSQL = locSQL & "CdInstrucaoCGD, "
                            locSQL = locSQL & "CdCboCargoCGD, "
                            locSQL = locSQL & "cdGrupoCboCargoCGD, "
                            locSQL = locSQL & "VlRemuneracaoCGD, "
                            locSQL = locSQL & "NrHorasSemCGD, "
                            locSQL = locSQL & "DtAdmissaoCGD, "
                            locSQL = locSQL & "CdMotivoCGD, "
                            locSQL = locSQL & "NrDiaCGD, "
                            locSQL = locSQL & "NmFuncionarioCGD, "
                            locSQL = locSQL & "NrCarteiraProfCGD, "
                            locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                            locSQL = locSQL & "SgUfCPCGD, "
                            locSQL = locSQL & "CdRacaCor, "
                            locSQL = locSQL & "CdDeficiente, "
                            locSQL = locSQL & "dscargoCGD) VALUES ("
                            If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                locSQL = locSQL & locOldFilial & ", "
                            Else
                                locSQL = locSQL & rdshistor("cdFilial").Value & ", "
                            End If

                            locSQL = locSQL & rdshistor("nrPis").Value & ", "
                            If rdshistor("tpSexo").Value = "M" Then
                                locSQL = locSQL & "'1'" & ", "
                            Else
                                locSQL = locSQL & "'2'" & ", "
                            End If
                            locSQL = locSQL & "#" & Format6(rdshistor("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            locSQL = locSQL & loccdInstrucao & ", "
                            locSQL = locSQL & BuscaCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & BuscaGrupoCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                            locSQL = locSQL & "#" & Format6(rdshistor("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            locSQL = locSQL & CodigoCagedRais(rdshistor("CdTipoAdmissao").Value, 1, 2) & ", "
                            locSQL = locSQL & "0, "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nmPessoa").Value) & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("NrCarteiraProf").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nrseriecarteiraprof").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("sgEstadoCarteira").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("CdRacaCor").Value & "") & """" & ", "
                            locSQL = locSQL & rdshistor("cdDeficiente").Value & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdshistor("cdCargo").Value)) & """)"

                            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                rdsdemissi.Close()
                                rdshistor.Close()
                                rdsFuncionario.Close()
                                GoTo finaliza
                            End If
                        Else
                            'Se não for do Órgão, fazer Somente na Demissão
                            locVlRemuneracao = ValorFicha(rdshistor("cdMatricula").Value, rdshistor("sqContrato").Value)
                            ' Same figures as the other branches, but this case writes only a
                            ' dismissal row at the employee's own branch, using CdTipoDesligamento
                            ' and the day of the transfer.
                            locHorasEscala = EscalaMensalSemanal(rdshistor("DsConteudo").Value, rdshistor("NrDias").Value)
                            loccdInstrucao = procuraInstrucaoPessoa(rdshistor("cdPessoa").Value)
                            locSQL = "INSERT INTO " & LocNomeTabela & " ("
                            locSQL = locSQL & "cdFilialCGD, "
                            locSQL = locSQL & "NrPisCGD, "
                            locSQL = locSQL & "TpSexoCGD, "
                            locSQL = locSQL & "DtNascimentoCGD, "
                            locSQL = locSQL & "CdInstrucaoCGD, "
                            locSQL = locSQL & "CdCboCargoCGD, "
                            locSQL = locSQL & "cdGrupoCboCargoCGD, "
                            locSQL = locSQL & "VlRemuneracaoCGD, "
                            locSQL = locSQL & "NrHorasSemCGD, "
                            locSQL = locSQL & "DtAdmissaoCGD, "
                            locSQL = locSQL & "CdMotivoCGD, "
                            locSQL = locSQL & "NrDiaCGD, "
                            locSQL = locSQL & "NmFuncionarioCGD, "
                            locSQL = locSQL & "NrCarteiraProfCGD, "
                            locSQL = locSQL & "NrSerieCarteiraProfCGD, "
                            locSQL = locSQL & "SgUfCPCGD, "
                            locSQL = locSQL & "CdRacaCor, "
                            locSQL = locSQL & "CdDeficiente, "
                            locSQL = locSQL & "dscargoCGD) VALUES ("

                            If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                locSQL = locSQL & locOldFilial & ", "
                            Else
                                locSQL = locSQL & rdshistor("CdfilialFuncionario").Value & ", "
                            End If

                            locSQL = locSQL & rdshistor("nrPis").Value & ", "
                            If rdshistor("tpSexo").Value = "M" Then
                                locSQL = locSQL & "'1'" & ", "
                            Else
                                locSQL = locSQL & "'2'" & ", "
                            End If
                            locSQL = locSQL & "#" & Format6(rdshistor("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" & ", "
                            locSQL = locSQL & loccdInstrucao & ", "
                            locSQL = locSQL & BuscaCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & BuscaGrupoCBOEmpresa(rdshistor("cdCargo").Value) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(locVlRemuneracao) & ", "
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(Mid(locHorasEscala, InStr(locHorasEscala, "  ") + 2, 6)) & ", "
                            locSQL = locSQL & "#" & Format6(rdshistor("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            locSQL = locSQL & CodigoCagedRais(rdshistor("CdTipoDesligamento").Value, 2, 2) & ", "
                            locSQL = locSQL & Day(rdshistor("DtTransferencia").Value) & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nmPessoa").Value) & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("NrCarteiraProf").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("nrseriecarteiraprof").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("sgEstadoCarteira").Value & "") & """" & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(rdshistor("CdRacaCor").Value & "") & """" & ", "
                            locSQL = locSQL & rdshistor("cdDeficiente").Value & ", "
                            locSQL = locSQL & """" & supDuplicaAspas(ProcuraCargo(rdshistor("cdCargo").Value)) & """)"

                            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                                rdsdemissi.Close()
                                rdshistor.Close()
                                rdsFuncionario.Close()
                                GoTo finaliza
                            End If
                        End If
                    End If
                    rdsFuncionario.Close()
                    rdshistor.MoveNext()
                Loop

                ' All three source recordsets are closed before the temporary table is read back.
                rdsdemissi.Close()
                rdstransf.Close()
                rdshistor.Close()

                ' Dismissal rows always pass through NrDiaCGD <> 0. Admission rows pass only when
                ' dated in the movement year. For example, a transfer admission in the movement
                ' year is kept, and an admission dated in another year is dropped. Single-branch
                ' mode needs no ordering because every row carries the same branch.
                If locTipoEmpresa = 1 Then ' empresa matriz/filial
                    locSQL = "Select * from " & LocNomeTabela
                    locSQL = locSQL & " WHERE YEAR(dtAdmissaoCGD) = " & Year(LocDtMovimento)
                    locSQL = locSQL & " OR nrDiaCGD <> 0"
                Else
                    locSQL = "Select * from " & LocNomeTabela
                    locSQL = locSQL & " WHERE YEAR(dtAdmissaoCGD) = " & Year(LocDtMovimento)
                    locSQL = locSQL & " OR nrDiaCGD <> 0"
                    locSQL = locSQL & " ORDER BY CdFilialCGD"
                End If

                If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, rdsRelatorio) Then
                    Exit Sub
                End If

                ' If the filter leaves no rows, the print stops with the "no data" message.
                If rdsRelatorio.EOF Then
                    supSMsgBox("Não Existem Dados para Impressão!", 48)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    rdsRelatorio.Close()
                    Exit Sub
                End If

                ' If the report cannot be started, the recordset is closed and nothing is printed,
                ' but execution still falls through to finaliza for cleanup.
                If Not supInicializaRelatorio(141, "<SR><@" & glbNomeEmpresa & "@><@ Relatório Admitidos e Demitidos(Caged) @><@" & Format6(LocDtMovimento, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    rdsRelatorio.Close()
                Else
                    ' All output lines are built in this 132-character buffer through
                    ' supMontaLinha, then emitted with supImprimeLinha.
                    Dim linha As String = Space(132)

                    ' These placeholder values are what the footer tests compare against, so a
                    ' branch whose data was never loaded keeps the single-space name.
                    LocEndereco = " "
                    locNmEmpresa = " "
                    LocCep = "00000000"
                    locUF = "   "
                    LocDDD = "0000"
                    LocFone = "00000000"
                    locInscricao = " "
                    LocBairro = " "
                    LocCdAtividade = 0
                    LocCidade = " "

                    ' Starting at 15, which is greater than 14, and with locOldFilial at 0, the
                    ' first report row always triggers a header and a branch load.
                    Dim LinImpresso As Short = 15
                    locOldFilial = 0
                    ' A Short used as a flag. -1 is True, so Not -1 gives 0 and the first header
                    ' prints no footer and then clears the flag to 0. From then on Not 0 gives -1,
                    ' and every later header first closes the previous page with a footer.
                    Dim masc_pro_cnpj As Short = -1

                    Do While Not rdsRelatorio.EOF
                        ' A new header is printed when the page is full or the branch changes.
                        ' Each detail adds 2 to LinImpresso from 0, so after 7 rows it is 14 and
                        ' no header is printed, while after 8 rows it is 16. Each page therefore
                        ' holds 8 rows.
                        If LinImpresso > 14 Or locOldFilial <> rdsRelatorio("cdFilialCGD").Value Then
                            If locOldFilial <> rdsRelatorio("cdFilialCGD").Value Then
                                ' In single-branch mode, once the first page has started, a branch
                                ' change skips the reload and goes straight to the page break.
                                If locTipoEmpresa = 1 Then ' empresa matriz/filial
                                    If Not masc_pro_cnpj Then
                                        GoTo final
                                    End If
                                End If
                                LocEndereco = " "
                                locNmEmpresa = " "
                                LocCep = "00000000"
                                locUF = "   "
                                LocDDD = "0000"
                                LocFone = "00000000"
                                locInscricao = " "
                                LocBairro = " "
                                LocCdAtividade = 0
                                LocCidade = " "

                                ' Establishment data for the new branch replaces the placeholders
                                ' just reset. glbItemSelect is set by BuscaTotalFuncionarios, and
                                ' the two supRetiraRetorno calls that follow must stay in this
                                ' order, because the first gives the project text and the second
                                ' gives the count.
                                BuscaDadosEmpresa(rdsRelatorio("cdFilialCGD").Value)

                                glbItemSelect = BuscaTotalFuncionarios(rdsRelatorio("cdFilialCGD").Value)
                                locDsProjeto = supRetiraRetorno()
                                locTotVidas = Val(supRetiraRetorno())
                                ' The counters are cleared before TotaisCodigo runs for the new
                                ' branch, so the totals on the header belong to that branch only.
                                ReDim LocAdmissoes(4)
                                ReDim LocDemissoes(7)

                                TotaisCodigo(rdsRelatorio("cdFilialCGD").Value)
                                locOldFilial = rdsRelatorio("cdFilialCGD").Value

                                locNrFolha = 0

                                ' Divides the branch's movement total by 19, and assigning it to a
                                ' Short rounds the result. Example: 25 movements give 25/19 ≈
                                ' 1.32, which is stored as 1.
                                locTotAdmisLote = (LocAdmissoes(1) + LocAdmissoes(2) + LocAdmissoes(3) + LocAdmissoes(4) + LocDemissoes(1) + LocDemissoes(2) + LocDemissoes(3) + LocDemissoes(4) + LocDemissoes(5) + LocDemissoes(6) + LocDemissoes(7)) / 19

                                ' Since sum * 19 equals sum only when the sum is 0, this adds 1
                                ' for any branch with movements. In the example, 25 movements end
                                ' at 2, and a branch with none stays 0.
                                If (LocAdmissoes(1) + LocAdmissoes(2) + LocAdmissoes(3) + LocAdmissoes(4) + LocDemissoes(1) + LocDemissoes(2) + LocDemissoes(3) + LocDemissoes(4) + LocDemissoes(5) + LocDemissoes(6) + LocDemissoes(7)) * 19 <> (LocAdmissoes(1) + LocAdmissoes(2) + LocAdmissoes(3) + LocAdmissoes(4) + LocDemissoes(1) + LocDemissoes(2) + LocDemissoes(3) + LocDemissoes(4) + LocDemissoes(5) + LocDemissoes(6) + LocDemissoes(7)) Then
                                    locTotAdmisLote = locTotAdmisLote + 1
                                End If
                            End If
' Reached both by falling through after a branch load and by the single-branch jump above.
final:

                            ' Closes the previous page only when establishment data has been
                            ' loaded. On the first page it only clears the flag.
                            If locNmEmpresa <> " " Then
                                If Not masc_pro_cnpj Then
                                    While LinImpresso <= 39
                                        Call supImprimeLinha(linha, "")
                                        LinImpresso = LinImpresso + 1
                                    End While
                                    ' The footer fills boxes 29 to 38 with the company name,
                                    ' address, district, city, state and the responsible contact
                                    ' typed on the form.
                                    Call supMontaLinha(linha, String6(132, "-"), 132, "E", 1)
                                    Call supImprimeLinha(linha, "")
                                    Call supMontaLinha(linha, "29 - ", 5, "E", 1)
                                    Call supMontaLinha(linha, locNmEmpresa, 50, "E", 7)
                                    Call supImprimeLinha(linha, "")
                                    Call supMontaLinha(linha, "30 - ", 5, "E", 1)
                                    Call supMontaLinha(linha, Left(LocEndereco, 33), 33, "E", 7)
                                    Call supMontaLinha(linha, "31 - ", 5, "E", 59)
                                    Call supMontaLinha(linha, LocBairro, 30, "E", 65)
                                    Call supImprimeLinha(linha, "")
                                    Call supMontaLinha(linha, "32 - ", 5, "E", 1)
                                    Call supMontaLinha(linha, LocCidade, 30, "E", 7)
                                    Call supMontaLinha(linha, "33 - ", 5, "E", 59)
                                    Call supMontaLinha(linha, locUF, 30, "E", 65)
                                    Call supImprimeLinha(linha, "")
                                    Call supMontaLinha(linha, "34 - ", 5, "E", 1)
                                    Call supMontaLinha(linha, CType(txtNmResponsavel, ISUControl).Text, 40, "E", 7)
                                    Call supImprimeLinha(linha, "")
                                    Call supMontaLinha(linha, "35 - ", 5, "E", 1)
                                    Call supMontaLinha(linha, "36 - ", 5, "E", 59)
                                    Call supMontaLinha(linha, CType(txtNrDDD, ISUControl).Text, 5, "E", 65)
                                    Call supMontaLinha(linha, "37 - ", 5, "E", 71)
                                    Call supMontaLinha(linha, CType(txtNrFone, ISUControl).Text, 10, "E", 77)
                                    Call supMontaLinha(linha, "38 - ", 5, "E", 88)
                                    ' The extension is parsed with Val and formatted with "#####".
                                    ' An empty or non-numeric entry becomes 0, which this format
                                    ' prints as blank.
                                    Call supMontaLinha(linha, Format6(Val(CType(txtnrRamal, ISUControl).Text), "#####", 0, 0), 10, "E", 94)
                                    Call supImprimeLinha(linha, "")
                                    Call supMontaLinha(linha, String6(132, "-"), 132, "E", 1)
                                    Call supImprimeLinha(linha, "")
                                Else
                                    masc_pro_cnpj = False
                                End If
                            End If

                            ' The page number grows before the header prints, and it continues
                            ' across pages of the same branch until the next branch reset.
                            locNrFolha = locNrFolha + 1

                            Call supMontaLinha(linha, String6(132, "-"), 132, "E", 1)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, "1-CGC", 17, "E", 1)
                            Call supMontaLinha(linha, "2-CEI(INSS)", 15, "E", 18)
                            Call supMontaLinha(linha, "3-Tot.Fls", 12, "E", 33)
                            Call supMontaLinha(linha, "4-Num.Fol ", 12, "E", 45)
                            Call supMontaLinha(linha, "5-Mes/Ano", 9, "E", 57)
                            Call supMontaLinha(linha, "MTPS- Ministério do  Trabalho", 40, "E", 80)
                            Call supImprimeLinha(linha, "")

                            ' The first character of locInscricao decides which box is filled. "1"
                            ' prints characters 3 to 18 under CGC, "2" prints characters 3 to 16
                            ' under CEI, and any other value leaves both blank.
                            If Mid(locInscricao, 1, 1) = "1" Then
                                Call supMontaLinha(linha, Mid(locInscricao, 3, 16), 16, "E", 1)
                            ElseIf Mid(locInscricao, 1, 1) = "2" Then
                                Call supMontaLinha(linha, Mid(locInscricao, 3, 14), 14, "E", 18)
                            End If

                            ' The sheet total and page number are zero-padded to five digits. The
                            ' month and year come from the payroll reference date, not from the
                            ' movement date.
                            Call supMontaLinha(linha, Format6(locTotAdmisLote, "00000", 0, 0), 5, "E", 37)
                            Call supMontaLinha(linha, Format6(locNrFolha, "00000", 0, 0), 5, "E", 49)
                            Call supMontaLinha(linha, Format6(glbDtRef, "mm/yy", 0, 0), 5, "E", 60)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, "e da Previdência Social", 40, "E", 87)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, "6-CEP", 16, "E", 1)
                            Call supMontaLinha(linha, "7-At.Econ.", 16, "E", 17)
                            Call supMontaLinha(linha, "8-1.Declaração", 21, "E", 33)
                            Call supMontaLinha(linha, "9-Encer.Ativ", 14, "E", 54)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, LocCep, 9, "E", 1)
                            Call supMontaLinha(linha, CStr(LocCdAtividade), 8, "E", 19)
                            ' Each form checkbox prints an "X" in its box when it is set, and
                            ' nothing otherwise.
                            Call supMontaLinha(linha, If(Me.chkPrimeiraDeclaracao.Value, "X", ""), 1, "E", 40)
                            Call supMontaLinha(linha, If(Me.chkEncerramentoAtividade.Value, "X", ""), 1, "E", 60)
                            Call supMontaLinha(linha, "Sistema Cadastro Lei 4923/65", 40, "E", 87)
                            Call supImprimeLinha(linha, "")

                            Dim linha2 As String = ""

                            ' A separate empty buffer is printed to produce a blank line.
                            Call supImprimeLinha(linha2, "")

                            Call supMontaLinha(linha, "10-Mudou Ender  11-Mudou At.Econ 12-Corr.Dec.Anterior  13-Pri.Dia", 65, "E", 1)
                            Call supMontaLinha(linha, "Carimbo Padronizado CGC/CNPJ", 40, "E", 87)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, If(Me.chkMudancaEndereco.Value, "X", ""), 1, "E", 8)
                            Call supMontaLinha(linha, If(Me.chkMudancaAtividade.Value, "X", ""), 1, "E", 25)
                            ' The project text from BuscaTotalFuncionarios is printed in a
                            ' 5-character box at column 61.
                            Call supMontaLinha(linha, locDsProjeto, 5, "E", 61)
                            Call supMontaLinha(linha, String6(40, "-"), 40, "D", 80)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, "+", 30, "E", 63)
                            Call supImprimeLinha(linha, "")

                            ' The admission counters are printed in index order 1, 2, 4, 3, then
                            ' their sum, so the order shown differs from the array order.
                            Call supMontaLinha(linha, "Admissões do Mês", 16, "D", 33)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, Format6(LocAdmissoes(1), "0000", 0, 0), 16, "E", 33)
                            Call supMontaLinha(linha, "+", 1, "D", 38)
                            Call supMontaLinha(linha, Format6(LocAdmissoes(2), "0000", 0, 0), 16, "E", 40)
                            Call supMontaLinha(linha, "+", 1, "D", 45)
                            Call supMontaLinha(linha, Format6(LocAdmissoes(4), "0000", 0, 0), 16, "E", 47)
                            Call supMontaLinha(linha, "+", 1, "D", 52)
                            Call supMontaLinha(linha, Format6(LocAdmissoes(3), "0000", 0, 0), 16, "E", 54)
                            Call supMontaLinha(linha, "=", 1, "D", 59)
                            Call supMontaLinha(linha, Format6(LocAdmissoes(1) + LocAdmissoes(2) + LocAdmissoes(3) + LocAdmissoes(4), "00000", 0, 0), 16, "E", 61)

                            Call supImprimeLinha(linha, "")
                            Call supImprimeLinha(linha, "")

                            ' The seven dismissal counters are printed with their sum. Items 4 and
                            ' 5 use two-digit formats and the rest use four digits.
                            Call supMontaLinha(linha, "Desligamentos do Mês", 20, "D", 15)

                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, Format6(LocDemissoes(1), "0000", 0, 0), 16, "E", 16)
                            Call supMontaLinha(linha, "+", 1, "D", 21)
                            Call supMontaLinha(linha, Format6(LocDemissoes(2), "0000", 0, 0), 16, "E", 23)
                            Call supMontaLinha(linha, "+", 1, "D", 28)
                            Call supMontaLinha(linha, Format6(LocDemissoes(3), "0000", 0, 0), 16, "E", 30)
                            Call supMontaLinha(linha, "+", 1, "D", 35)
                            Call supMontaLinha(linha, Format6(LocDemissoes(4), "00", 0, 0), 16, "E", 37)
                            Call supMontaLinha(linha, "+", 1, "D", 40)
                            Call supMontaLinha(linha, Format6(LocDemissoes(5), "00", 0, 0), 16, "E", 42)
                            Call supMontaLinha(linha, "+", 1, "D", 45)
                            Call supMontaLinha(linha, Format6(LocDemissoes(6), "0000", 0, 0), 16, "E", 47)
                            Call supMontaLinha(linha, "+", 1, "D", 52)
                            Call supMontaLinha(linha, Format6(LocDemissoes(7), "0000", 0, 0), 16, "E", 54)
                            Call supMontaLinha(linha, "=", 1, "D", 59)
                            Call supMontaLinha(linha, Format6(LocDemissoes(1) + LocDemissoes(2) + LocDemissoes(3) + LocDemissoes(4) + LocDemissoes(5) + LocDemissoes(6) + LocDemissoes(7), "00000", 0, 0), 5, "E", 61)

                            Call supImprimeLinha(linha, "")
                            Call supMontaLinha(linha, "=", 1, "D", 62)
                            Call supImprimeLinha(linha, "")

                            ' The figure under "16-Ult.Dia" is the count parsed earlier from
                            ' BuscaTotalFuncionarios.
                            Call supMontaLinha(linha, "16-Ult.Dia", 10, "D", 56)
                            Call supImprimeLinha(linha, "")
                            Call supMontaLinha(linha, Format6(locTotVidas, "00000", 0, 0), 5, "D", 61)
                            Call supImprimeLinha(linha, "")

                            Call supImprimeLinha(linha, "")
                            Call supMontaLinha(linha, String6(132, "-"), 132, "D", 1)
                            Call supImprimeLinha(linha, "")

                            ' The field numbers and captions are placed at the same columns that
                            ' the detail lines below write to.
                            Call supMontaLinha(linha, "17", 2, "D", 7)
                            Call supMontaLinha(linha, "18", 2, "D", 21)
                            Call supMontaLinha(linha, "19", 2, "D", 24)
                            Call supMontaLinha(linha, "20", 2, "D", 28)
                            Call supMontaLinha(linha, "21", 2, "D", 34)
                            Call supMontaLinha(linha, "22", 2, "D", 64)
                            Call supMontaLinha(linha, "23", 2, "D", 83)
                            Call supMontaLinha(linha, "24", 2, "D", 94)
                            Call supMontaLinha(linha, "25", 2, "D", 109)
                            Call supMontaLinha(linha, "26", 2, "D", 112)
                            Call supMontaLinha(linha, "27", 2, "D", 122)
                            Call supMontaLinha(linha, "28", 2, "D", 130)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, "Pis-Pasep", 9, "D", 7)
                            Call supMontaLinha(linha, "SX", 2, "D", 21)
                            Call supMontaLinha(linha, "Ins", 3, "D", 24)
                            Call supMontaLinha(linha, "CBO", 3, "D", 28)
                            Call supMontaLinha(linha, "Nome", 4, "D", 34)
                            Call supMontaLinha(linha, "Cart.Prof.", 10, "D", 64)
                            Call supMontaLinha(linha, "Dt.Nasc.", 8, "D", 83)
                            Call supMontaLinha(linha, "Remuneração", 11, "D", 94)
                            Call supMontaLinha(linha, "Hr", 2, "D", 109)
                            Call supMontaLinha(linha, "Dt.Admis.", 9, "D", 112)
                            Call supMontaLinha(linha, "Deslig.", 7, "D", 122)
                            Call supMontaLinha(linha, "Tp.", 3, "D", 130)
                            Call supImprimeLinha(linha, "")

                            Call supMontaLinha(linha, "Raça", 4, "D", 21)
                            Call supMontaLinha(linha, "Defic", 5, "D", 26)
                            Call supMontaLinha(linha, "Cargo", 5, "D", 34)
                            Call supImprimeLinha(linha, "")

                            ' The line count is reset so the next 8 detail rows fill the page
                            ' before another break.
                            LinImpresso = 0
                        End If

                        locItens = locItens + 1
                        Call supMontaLinha(linha, locItens, 5, "D", 1)
                        Call supMontaLinha(linha, rdsRelatorio("NrPisCGD").Value, 13, "E", 7)
                        Call supMontaLinha(linha, rdsRelatorio("TpSexoCGD").Value, 1, "E", 21)
                        Call supMontaLinha(linha, rdsRelatorio("CdInstrucaoCGD").Value, 2, "E", 24)
                        ' The CBO is printed as the group padded to four digits followed by the
                        ' code padded to two. For example, group 2521 and code 5 print as
                        ' "252105".
                        Call supMontaLinha(linha, Format6(rdsRelatorio("cdGrupoCboCargoCGD").Value, "0000", 0, 0) & Format6(rdsRelatorio("CdCBOCargoCGD").Value, "00", 0, 0), 6, "E", 27)
                        Call supMontaLinha(linha, Mid(rdsRelatorio("nmfuncionarioCGD").Value, 1, 29), 29, "E", 34)
                        Call supMontaLinha(linha, rdsRelatorio("NrCarteiraProfCGD").Value, 10, "E", 64)
                        Call supMontaLinha(linha, "/", 1, "D", 74)
                        Call supMontaLinha(linha, Mid(rdsRelatorio("NrSerieCarteiraProfCGD").Value, 1, 4), 4, "D", 75)
                        Call supMontaLinha(linha, "/", 1, "D", 79)
                        Call supMontaLinha(linha, rdsRelatorio("SgUFCPCGD").Value, 2, "D", 80)
                        Call supMontaLinha(linha, rdsRelatorio("DtNascimentoCGD").Value, 10, "D", 83)
                        ' The remuneration is rounded through funFormataValor and printed with
                        ' thousands separators and two decimals in a 14-character field.
                        Call supMontaLinha(linha, Format6(funFormataValor(rdsRelatorio("VlRemuneracaoCGD").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 94)
                        Call supMontaLinha(linha, Mid(rdsRelatorio("NrHorasSemCGD").Value, 1, 2), 2, "D", 109)
                        Call supMontaLinha(linha, rdsRelatorio("DtAdmissaoCGD").Value, 10, "D", 112)
                        ' NrDiaCGD prints 0 for admission rows and the day of the month for
                        ' dismissal rows.
                        Call supMontaLinha(linha, rdsRelatorio("NrDiaCGD").Value, 2, "D", 123)
                        Call supMontaLinha(linha, rdsRelatorio("CdMotivoCGD").Value, 2, "D", 130)
                        Call supImprimeLinha(linha, "")

                        ' The race code is printed as stored, except "0", which is printed as "1",
                        ' and a single space, which stays blank.
                        If rdsRelatorio("CdRacaCor").Value = " " Then
                            Call supMontaLinha(linha, " ", 1, "E", 22)
                        ElseIf rdsRelatorio("CdRacaCor").Value = "0" Then
                            Call supMontaLinha(linha, "1", 1, "E", 22)
                        Else
                            Call supMontaLinha(linha, rdsRelatorio("CdRacaCor").Value, 1, "E", 22)
                        End If

                        Call supMontaLinha(linha, rdsRelatorio("cdDeficiente").Value, 1, "E", 28)
                        Call supMontaLinha(linha, rdsRelatorio("dscargoCGD").Value, 31, "E", 33)

                        Call supImprimeLinha(linha, "")

                        ' Each employee takes two printed lines, so the page counter grows by 2.
                        LinImpresso = LinImpresso + 2
                        rdsRelatorio.MoveNext()
                    Loop

                    ' Closes the last page with padding and a footer. The test is against the
                    ' empty string, not the single-space placeholder, so it passes even when
                    ' locNmEmpresa still holds the placeholder.
                    If locNmEmpresa <> "" Then
                        While LinImpresso <= 39
                            Call supImprimeLinha(linha, "")
                            LinImpresso = LinImpresso + 1
                        End While
                        Call supMontaLinha(linha, String6(132, "-"), 132, "E", 1)
                        Call supImprimeLinha(linha, "")
                        Call supMontaLinha(linha, "29 - ", 5, "E", 1)
                        Call supMontaLinha(linha, locNmEmpresa, 50, "E", 7)
                        Call supImprimeLinha(linha, "")
                        Call supMontaLinha(linha, "30 - ", 5, "E", 1)
                        ' This footer cuts the address at 30 characters and the responsible name
                        ' at 40, while the in-loop footer cuts the address at 33.
                        Call supMontaLinha(linha, Left(LocEndereco, 30), 30, "E", 7)
                        Call supMontaLinha(linha, "31 - ", 5, "E", 59)
                        Call supMontaLinha(linha, LocBairro, 30, "E", 65)
                        Call supImprimeLinha(linha, "")
                        Call supMontaLinha(linha, "32 - ", 5, "E", 1)
                        Call supMontaLinha(linha, LocCidade, 30, "E", 7)
                        Call supMontaLinha(linha, "33 - ", 5, "E", 59)
                        Call supMontaLinha(linha, locUF, 30, "E", 65)
                        Call supImprimeLinha(linha, "")
                        Call supMontaLinha(linha, "34 - ", 5, "E", 1)
                        Call supMontaLinha(linha, Mid(CType(txtNmResponsavel, ISUControl).Text, 1, 40), 40, "E", 7)
                        Call supImprimeLinha(linha, "")
                        Call supMontaLinha(linha, "35 - ", 5, "E", 1)
                        Call supMontaLinha(linha, "36 - ", 5, "E", 59)
                        Call supMontaLinha(linha, CType(txtNrDDD, ISUControl).Text, 5, "E", 65)
                        Call supMontaLinha(linha, "37 - ", 5, "E", 71)
                        Call supMontaLinha(linha, CType(txtNrFone, ISUControl).Text, 10, "E", 77)
                        Call supMontaLinha(linha, "38 - ", 5, "E", 88)
                        Call supMontaLinha(linha, Format6(Val(CType(txtnrRamal, ISUControl).Text), "#####", 0, 0), 10, "E", 94)
                        Call supImprimeLinha(linha, "")
                        Call supMontaLinha(linha, String6(132, "-"), 132, "E", 1)
                        Call supImprimeLinha(linha, "")
                    End If
                    ' The report is finalized only when it was started successfully above.
                    rdsRelatorio.Close()

                    supFinalizaRelatorio(Nothing)
                End If
            End If
        End If

' Cleanup point reached after printing, after a failed report start, and by GoTo from any failed
' INSERT. Paths that leave earlier with Exit Sub do not run these steps.
finaliza:
        ' The work table is dropped only when one was created, which is known because its name
        ' differs from "Funcionario".
        If locTabWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabWork)

        ' If dropping the temporary table fails, the method leaves without saving the responsible
        ' contact.
        locSQL = "DROP TABLE " & LocNomeTabela
        If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            Exit Sub
        End If

        ' The delete's result is ignored, and the insert that follows writes the current form
        ' values. The table therefore keeps only the last contact entered, ready to be shown on
        ' the next run.
        locSQL = "DELETE from CagedResponsavel "

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        locSQL = "Insert into CagedResponsavel ("
        locSQL = locSQL & " nmResponsavel "
        locSQL = locSQL & ", nrDDDRespons "
        locSQL = locSQL & ", nrFoneRespons "
        locSQL = locSQL & ", nrRamalRespons "
        locSQL = locSQL & ") VALUES ( "
        locSQL = locSQL & """" & supDuplicaAspas(CType(Me.txtNmResponsavel, ISUControl).Text) & """" & ", "
        ' The DDD and phone are padded with Format6 ("000" and "00000000") before being saved. The
        ' extension is saved exactly as typed.
        locSQL = locSQL & """" & supDuplicaAspas(Format6(CType(Me.txtNrDDD, ISUControl).Text, "000", 0, 0)) & """" & ", "
        locSQL = locSQL & """" & supDuplicaAspas(Format6(CType(Me.txtNrFone, ISUControl).Text, "00000000", 0, 0)) & """" & ", "
        locSQL = locSQL & """" & supDuplicaAspas(CType(Me.txtnrRamal, ISUControl).Text) & """"
        locSQL = locSQL & ")"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        ' Focus returns to the button bar and the default pointer is restored once cleanup has
        ' finished.
        supVoltaCampo(sbbButtonBar)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Target of the On Error set at the top. supTrataErro receives Err, and the method ends after it
' returns.
trata_Erro1:

        Call supTrataErro(Err, Nothing)
    End Sub

End Class
