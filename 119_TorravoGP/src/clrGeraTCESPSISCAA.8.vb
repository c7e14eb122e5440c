' Writes the public-contest dismissal block of a fixed-width text export to file number 1, which
' must already be open when GeraBaixaConcursoPublico runs. That method finds contest employees of
' contest type 0 whose rescission year equals the competence field. For each result row it writes
' a 9-1 header line, then 9-2 lines for every dismissed employee of the same cargo, ordered by
' classification. When there are none, it writes a single 9-1 line with a fixed message.
' BuscaDepartamento and BuscaProcessoInterno supply two 255-column header fields. All methods
' share glbSQL and the snpWork recordset, so each query is built and its recordset closed before
' the next helper reuses them.
Imports SULibrary

Partial Public Class clrGeraTCESPSISCAA
    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona

    Dim locNomeArquivo As String = ""
    Dim LocNmxArquivo As String = ""
    ''' <summary>
    ''' Fixed-length buffers whose sizes come from the VB6FixedString argument: 4, 8, 12 and, for
    ''' locUF, 2 characters.
    ''' </summary>
    Dim LocNm1Arquivo As New VBLibrary.VB6FixedString(4)
    Dim LocNm2Arquivo As New VBLibrary.VB6FixedString(8)
    ''' <summary>
    ''' The output line being assembled; each record type resets it to "9" and then appends
    ''' fixed-width fields before it is printed.
    ''' </summary>
    Dim LocRegistro As String = ""
    Dim LocNmDiretorio As String = ""
    Dim LocNmArquivo As New VBLibrary.VB6FixedString(12)
    Dim locNome As String = ""
    Dim locMascara As String = ""
    Dim LocStringNova As String = ""
    Dim LocNomeTabela As String = ""
    Dim locString As String = ""
    Dim locUF As New VBLibrary.VB6FixedString(2)
    Dim locTxtNomeArq As String = ""
    Dim locA As String = ""
    Dim locDescricaoAto As String = ""

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Builds each line field by field, using the pattern Mid(value, 1, n) &amp; Space(n - length)
    ''' to cut or pad a value to exactly n columns; for example, "ABC" in a 40-column field becomes
    ''' "ABC" followed by 37 spaces.
    ''' </summary>
    Private Sub GeraBaixaConcursoPublico()

        Dim rsConcurso As VBLibrary.DAORecordset = Nothing
        Dim rsFuncionario As VBLibrary.DAORecordset = Nothing

        Dim locString As String = ""
        Dim locNmPessoa As Object = Nothing
        Dim locnrPis As Object = Nothing
        Dim locdtAdmissao As Object = Nothing

        Dim locObservacao As String = ""
        Dim locDepartamento As String = ""

        glbSQL = "  SELECT DISTINCT CONC_ConcursoFuncionario.cdCargo  "
        glbSQL += "  ,FUNCIONARIO.cdMatricula "
        glbSQL += "  ,FUNCIONARIO.sqContrato "
        glbSQL += "  ,CONC_ConcursoFuncionario.cdNroAno  "
        glbSQL += "  ,CONC_Concurso.cdLeiDecreto  "
        glbSQL += "  ,CONC_Concurso.qtDiasVigencia  "
        glbSQL += " FROM CONC_ConcursoFuncionario  "
        glbSQL += "  ,CONC_Concurso  "
        glbSQL += "  ,Funcionario  "
        glbSQL += " WHERE Funcionario.dtRescisao IS NOT NULL  "
        glbSQL += "  AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno  "
        glbSQL += "  AND CONC_ConcursoFuncionario.cdTipoConcurso = 0  "
        glbSQL += "  AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula  "
        glbSQL += "  AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato  "
        ' The competence field supplies the year, compared against the year of the rescission
        ' date, so only dismissals in that year are selected.
        glbSQL += "  AND Year(Funcionario.dtRescisao) = " & mskdtCompetencia.FormattedText
        glbSQL += " ORDER BY CONC_ConcursoFuncionario.cdCargo  "

        ' The body runs only when Not of the call's result is zero, that is, when
        ' supCreateRecordset reports success; otherwise nothing is written.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynasetReadOnly, glbPlataforma, rsConcurso)) = 0 Then

            ' BOF right after opening means the query returned no rows, so a single placeholder
            ' line replaces the whole block.
            If rsConcurso.BOF Then
                locGerou = True

                LocRegistro = "9"
                ' Appending the integer 1 adds the character "1", making the record type prefix
                ' "91".
                LocRegistro &= 1
                LocRegistro += mskdtCompetencia.Text
                ' The fixed message is padded to 40 columns in the same slot the header otherwise
                ' uses for contest number and cargo.
                LocRegistro += Mid("NÃO HOUVE BAIXA NESTE EXERCÍCIO", 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid("NÃO HOUVE BAIXA NESTE EXERCÍCIO", 1, 40)))

                glbSQL = "Select * "
                glbSQL += " FROM TCSPSISInstalacao"
                ' The two responsible names come from the first row of TCSPSISInstalacao; if that
                ' table is empty, both 40-column fields are left out of the line.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynasetReadOnly, glbPlataforma, snpWork)) = 0 Then
                    If Not snpWork.EOF Then
                        LocRegistro += Mid(snpWork!nmResponsavelInformacao.Value, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(snpWork!nmResponsavelInformacao.Value, 1, 40)))
                        LocRegistro += Mid(snpWork!nmResponsavelGeracao.Value, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(snpWork!nmResponsavelGeracao.Value, 1, 40)))
                    End If
                    TiraEnter()
                    ' Writes to file number 1, which the caller must have opened.
                    VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)
                    snpWork.Close()

                    rsConcurso.Close()
                End If
                ' Leaves before the loop branch, so the empty case produces exactly one line.
                Exit Sub
            Else
                ' Runs once per row of the distinct query; each row writes its own header and then
                ' re-queries the employees of that row's cargo.
                While Not rsConcurso.EOF
                    ' Marks that at least one line was written, through state shared outside this
                    ' method.
                    locGerou = True
                    LocRegistro = "9"
                    LocRegistro &= 1
                    LocRegistro += mskdtCompetencia.Text
                    LocRegistro &= rsConcurso!cdNroAno.Value & Space(20 - VBLibrary.VB6Methods.Len6(Mid(rsConcurso!cdNroAno.Value, 1, 20)))

                    locString = BuscaDescricao("Cargo", rsConcurso!cdCargo.Value, "cdCargo", "dsCargo", "")
                    LocRegistro += Mid(locString, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(locString, 1, 40)))

                    glbSQL = "Select * "
                    glbSQL += " FROM TCSPSISInstalacao"
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynasetReadOnly, glbPlataforma, snpWork)) <> 0 Then
                        Exit Sub
                    End If
                    If Not snpWork.EOF Then
                        LocRegistro += Mid(snpWork!nmResponsavelInformacao.Value, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(snpWork!nmResponsavelInformacao.Value, 1, 40)))
                        ' In this record the generation name takes 47 columns, unlike the 40 used
                        ' in the empty-year line.
                        LocRegistro += Mid(snpWork!nmResponsavelGeracao.Value, 1, 47) & Space(47 - VBLibrary.VB6Methods.Len6(Mid(snpWork!nmResponsavelGeracao.Value, 1, 47)))
                    End If
                    ' snpWork must be closed here, because BuscaDepartamento and
                    ' BuscaProcessoInterno reopen the same shared recordset next.
                    snpWork.Close()

                    LocRegistro += "SIM"
                    locDepartamento = BuscaDepartamento(CInt(rsConcurso!cdMatricula.Value), CShort(rsConcurso!Sqcontrato.Value))
                    LocRegistro += Mid(locDepartamento, 1, 255) & Space(255 - VBLibrary.VB6Methods.Len6(Mid(locDepartamento, 1, 255)))

                    ' Movement type 2 is passed to BuscaProcessoInterno, which returns
                    ' "year/number" or an empty string; either way the field is padded to 255
                    ' columns.
                    locDepartamento = BuscaProcessoInterno(CInt(rsConcurso!cdMatricula.Value), CShort(rsConcurso!Sqcontrato.Value), 2)
                    LocRegistro += Mid(locDepartamento, 1, 255) & Space(255 - VBLibrary.VB6Methods.Len6(Mid(locDepartamento, 1, 255)))

                    TiraEnter()
                    VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)

                    ' glbSQL is rebuilt only after the helper calls, because each helper
                    ' overwrites it with its own query.
                    glbSQL = "Select CONC_ConcursoFuncionario.cdMatricula, CONC_ConcursoFuncionario.sqContrato, "
                    glbSQL += " CONC_Concurso.dtValidade, CONC_Classificacao.nrClassificacao, Funcionario.dtRescisao "
                    glbSQL += " FROM CONC_ConcursoFuncionario, CONC_Concurso, CONC_Classificacao,  Funcionario "
                    glbSQL += " WHERE"
                    glbSQL += " Funcionario.dtRescisao IS NOT NULL "
                    glbSQL += " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
                    glbSQL += " AND CONC_ConcursoFuncionario.cdTipoConcurso = 0"
                    glbSQL += " AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
                    glbSQL += " AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato"
                    glbSQL &= " AND CONC_ConcursoFuncionario.cdCargo = " & rsConcurso!cdCargo.Value
                    glbSQL += " AND CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo "
                    glbSQL += " AND CONC_ConcursoFuncionario.cdInscricao =  CONC_Classificacao.cdInscricao"
                    glbSQL += " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
                    glbSQL += " AND CONC_Concurso.cdTipoConcurso = 0"
                    glbSQL += " AND Year(Funcionario.dtRescisao) = " & mskdtCompetencia.FormattedText
                    ' Ordering by nrClassificacao lists the cargo's dismissed employees by their
                    ' contest ranking.
                    glbSQL += " ORDER BY CONC_Classificacao.nrClassificacao"

                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynasetReadOnly, glbPlataforma, rsFuncionario)) <> 0 Then
                        Exit Sub
                    End If
                    While Not rsFuncionario.EOF
                        ' Detail lines start with "92" and hold name (60 columns), PIS (11),
                        ' admission date (10), observation (100) and rescission date (10).
                        LocRegistro = "9"
                        LocRegistro &= 2
                        ' Each employee field is fetched with a separate funBuscaCampoFuncionario
                        ' call using the same matricula and contract.
                        locNmPessoa = funBuscaCampoFuncionario(rsFuncionario!cdMatricula.Value, rsFuncionario!Sqcontrato.Value, "nmPessoa")
                        LocRegistro += Mid(locNmPessoa, 1, 60) & Space(60 - VBLibrary.VB6Methods.Len6(Mid(locNmPessoa, 1, 60)))

                        locnrPis = funBuscaCampoFuncionario(rsFuncionario!cdMatricula.Value, rsFuncionario!Sqcontrato.Value, "nrPis")
                        LocRegistro += Mid(locnrPis, 1, 11) & Space(11 - VBLibrary.VB6Methods.Len6(Mid(locnrPis, 1, 11)))

                        locdtAdmissao = funBuscaCampoFuncionario(rsFuncionario!cdMatricula.Value, rsFuncionario!Sqcontrato.Value, "dtAdmissao")
                        ' The "dd/mm/yyyy" format yields a 10-character date with no padding step.
                        LocRegistro += VBLibrary.VB6Methods.Format6(locdtAdmissao, "dd/mm/yyyy", 0, 0)

                        locObservacao = BuscaObservacao(9, CInt(rsFuncionario!cdMatricula.Value), CShort(rsFuncionario!Sqcontrato.Value))
                        ' Both branches produce exactly 100 columns, so later fields keep their
                        ' positions whether or not an observation exists.
                        If locObservacao <> "" Then
                            LocRegistro += Mid(locObservacao, 1, 100) & Space(100 - VBLibrary.VB6Methods.Len6(Mid(locObservacao, 1, 100)))
                        Else
                            LocRegistro += Space(100)
                        End If

                        LocRegistro += VBLibrary.VB6Methods.Format6(rsFuncionario!dtRescisao.Value, "dd/mm/yyyy", 0, 0)

                        TiraEnter()
                        VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)
                        rsFuncionario.MoveNext()
                    End While
                    ' The employee recordset is closed before the next cargo row, because it is
                    ' reopened into the same variable on the following pass.
                    rsFuncionario.Close()
                    rsConcurso.MoveNext()
                End While
                rsConcurso.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the department text for the employee's most recent lotação in the competence year,
    ''' or an empty string when the query fails or finds no row.
    ''' </summary>
    Private Function BuscaDepartamento(parcdMatricula As Integer, parsqContrato As Short) As String


        BuscaDepartamento = ""

        glbSQL = " SELECT TOP 1 LOTACAO.cdLocal "
        glbSQL += "  , LOTACAO.nmLotacao "
        glbSQL += "  , LOTACAO.sgLotacao "
        glbSQL += "  , LOTACAO.dsLotacao "
        glbSQL += "  , TLOT.TP_DEPARTAMENTO_INTERNO "
        glbSQL += "  , TLOT.IN_MASCARA "
        glbSQL += "  , TLOT.IN_SIGLA_LOTACAO "
        glbSQL += "  , ORGANOGRAMA.dsMascara "
        glbSQL += " FROM LOTACAO  "
        glbSQL += " INNER JOIN FichaFinanceiraHeader  "
        glbSQL += "  ON FichaFinanceiraHeader.cdMatricula = " & parcdMatricula
        glbSQL += "  AND FichaFinanceiraHeader.sqContrato = " & parsqContrato
        glbSQL += " INNER JOIN TCSP_LOTACAOORGANOGRAMA TLOT  "
        glbSQL += "  ON TLOT.CD_ORGANOGRAMA = LOTACAO.cdOrganograma "
        glbSQL += "  AND TLOT.CD_NIVEL = LOTACAO.NrNivel "
        glbSQL += " INNER JOIN ORGANOGRAMA ON ORGANOGRAMA.cdOrganograma = TLOT.CD_ORGANOGRAMA "
        glbSQL += " WHERE LOTACAO.cdLocal = FichaFinanceiraHeader.cdCargo "
        glbSQL += " AND Year(FichaFinanceiraHeader.dtCompetencia) = " & mskdtCompetencia.FormattedText
        ' TOP 1 combined with dtCompetencia DESC keeps only the latest competence; cdLocal breaks
        ' ties.
        glbSQL += " ORDER BY FichaFinanceiraHeader.dtCompetencia DESC, LOTACAO.cdLocal "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynasetReadOnly, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                ' Type 0 returns the lotação code, passed through supEditaMascara with the
                ' organogram's dsMascara when IN_MASCARA is "S". Type 1 returns the name. Any
                ' other type leaves the result empty.
                If Val(snpWork!TP_DEPARTAMENTO_INTERNO.Value) = 0 Then
                    If snpWork!IN_MASCARA.Value = "S" Then
                        BuscaDepartamento = supEditaMascara(snpWork!cdLotacao.Value, snpWork!dsMascara.Value)
                    Else
                        BuscaDepartamento = snpWork!cdLotacao.Value
                    End If
                End If
                If Val(snpWork!TP_DEPARTAMENTO_INTERNO.Value) = 1 Then
                    If snpWork!IN_SIGLA_LOTACAO.Value = "S" Then
                        ' With IN_SIGLA_LOTACAO "S", for example, sigla "ADM" and name "Compras"
                        ' give "ADM - Compras".
                        BuscaDepartamento = snpWork!SgLotacao.Value & " - " & snpWork!nmLotacao.Value
                    Else
                        BuscaDepartamento = snpWork!nmLotacao.Value
                    End If
                End If

                snpWork.Close()
            End If
        End If



    End Function
    ''' <summary>
    ''' Looks up the first legal-act movement of the given type for the employee and contract,
    ''' returning "year/number", or an empty string when the query fails, finds no row, or either
    ''' field is null.
    ''' </summary>
    Private Function BuscaProcessoInterno(parcdMatricula As Integer, parsqContrato As Short, parTipoMovimento As Short) As String

        BuscaProcessoInterno = ""

        glbSQL = " SELECT DtAnoDocumentoLegal, nrDocumentoLegal "
        glbSQL += " FROM MOVIMENTOATOLEGAL "
        glbSQL += " WHERE CdMatricula = " & parcdMatricula
        glbSQL += " AND SqContrato = " & parsqContrato
        glbSQL += " AND cdTipoMovimentoAto = " & parTipoMovimento

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynasetReadOnly, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                ' Both fields must be non-null; for example, year value Y and number 15 give
                ' "Y/15".
                If Not IsNull(snpWork!DtAnoDocumentoLegal.Value) And Not IsNull(snpWork!NrDocumentoLegal.Value) Then
                    BuscaProcessoInterno = snpWork!DtAnoDocumentoLegal.Value & "/" & snpWork!NrDocumentoLegal.Value
                End If
                snpWork.Close()
            End If
        End If

    End Function

End Class
