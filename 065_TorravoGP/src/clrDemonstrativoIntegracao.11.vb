' Runs the accounting-integration critique pass. It checks lotação, verba and local contábil setup
' against the Variavel table of the chosen integration type, checks provision calculations and
' checks employee filial against the organogram, printing a critique section for each problem
' found. ProximaCriticaContabil runs these checks in a fixed order and shares three things across
' them: the locLinha print buffer, the ByRef locIniciouRel flag (so the report header starts once,
' at the first finding) and LocIntOk (cleared on any finding). It also deletes from Variavel the
' verbas not linked to process type 5. The normal end and the missing-provision branch both go
' through FimCriticas, which drops the work table, closes the temporary recordset and, after any
' finding, warns the user and finalizes the report.
Imports GP.Seguranca

Partial Public Class clrDemonstrativoIntegracao
    Inherits SULibrary.SUControlador

    Partial Friend Structure typIntegracaoLotacao
        Implements System.ICloneable

        ''' <summary>
        ''' Holds one lotação/verba accounting entry; inside a Structure, Dim members are public,
        ''' and the VB6FixedString members stay Nothing until InitializeUDT runs.
        ''' </summary>
        Dim cdLotacao                As String          'Codigo da Lotacao
        Dim cdVerba                  As Short           'Codigo da Verba
        Dim CdTipoClassificacao      As VBLibrary.VB6FixedString
        Dim dtLancamento             As String          'Data do Lancamento na Variável do Grupo
        Dim idLancamento             As VBLibrary.VB6FixedString
        Dim tpNatureza               As VBLibrary.VB6FixedString
        Dim vlLotacao                As Decimal         'Total da Variavel na Lotação
        Dim dsVariavel               As String          'Descrição da Verba
        Dim dsConta                  As String          'Dados da Conta Contabil
        Dim inObrigacaoEmpresa       As VBLibrary.VB6FixedString 'Indica se é uma verba da contribuição da empresa ou do servidor/pensionista
        Dim cdFilial                 As Short           'Filial do Funcionário
        Dim cdLocalContabil          As Double          'Código do local da Conta Contábil
        Dim cdTipoIntegracaoCopia    As Short           'Tipo de Integração a copiar as informações

        ''' <summary>
        ''' The Boolean argument is ignored; it exists only because a VB structure cannot declare
        ''' its own parameterless constructor, giving callers a way to get the fixed strings sized
        ''' on creation.
        ''' </summary>
        Public Sub New(dummyArg As Boolean)
            InitializeUDT()
        End Sub

        ''' <summary>
        ''' Sizes the fixed-length strings at two characters for the classification code and one
        ''' character for each flag; call it again on any copy made with the default constructor
        ''' before touching those members.
        ''' </summary>
        Public Sub InitializeUDT()
            CdTipoClassificacao = New VBLibrary.VB6FixedString(2)
            idLancamento = New VBLibrary.VB6FixedString(1)
            tpNatureza = New VBLibrary.VB6FixedString(1)
            inObrigacaoEmpresa = New VBLibrary.VB6FixedString(1)
        End Sub
    End Structure

    ''' <summary>
    ''' Selection criteria handed to modSELECAO.funSQLSelecao so the provision checks only consider
    ''' the selected employees.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona 'Busca dados da Selecao do Funcionario

    Dim LocMascara          As String = ""
    Dim locTrabalho         As String = ""
    Dim locNmUsuario        As String = ""
    Dim locchave            As String = ""
    Dim locCampoTrabalho    As String = ""
    Dim LinhaBordero        As String = ""
    ''' <summary>
    ''' Shared line buffer: supMontaLinha places text into it and supImprimeLinha prints it, so
    ''' every section in the critique methods writes through this one field.
    ''' </summary>
    Dim locLinha            As String = ""
    Dim locCtaCorrente      As String = ""
    Dim LocNomeTabela As String = ""
    Dim locTamanhoMascaraAux As String = ""
    Dim locTabelaWork As String = ""
    ''' <summary>
    ''' Filled from the first InstalacaoProvisao row when the provision checks run.
    ''' </summary>
    Dim LocdtInicioProvisao As String = ""
    Dim locTabelaWorkSele As String = ""

    ''' <summary>
    ''' Runs every accounting critique in sequence, reusing snpWork for each query. If any recordset
    ''' fails to open, the method exits at once without calling FimCriticas. locIniciouRel and
    ''' LocContaMatric are ByRef so their values carry back to the caller.
    ''' </summary>
    Private Sub ProximaCriticaContabil(ByRef snpWork As VBLibrary.DAORecordset, locIdImprimeRodape As VBLibrary.VB6FixedString, ByRef locIniciouRel As Short, ByRef LocContaMatric As Short,
                                       ByRef LocMascaraAux As String, ByRef LocnrNivelFilial As Short, ByRef LocNivelLotacao As String,
                                       locTabelaWorkCrit As String, ByRef locSQL As String, ByRef snpTmp As VBLibrary.DAORecordset)

        ' Prints a blank separator line before the first check.
        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        'integridade filial/lotacao
        locSQL = $"SELECT cdLocalContabil 
                     FROM Lotacao
                    WHERE cdOrganograma = {LocCdOrganogramaContabil}
                      AND cdLocalContabil > 0
                      AND cdLocalContabil NOT IN 
                                                (
                                                   SELECT cdLocalContabil 
                                                     FROM Variavel{Val(mskcdtipointegracao.Text)}
                                                    WHERE Variavel{Val(mskcdtipointegracao.Text)}.cdLocalContabil = Lotacao.cdLocalContabil
                                                )"
        ' Lists positive local contábil codes of organogram LocCdOrganogramaContabil that never
        ' appear in the Variavel table for the typed integration type; Val of the mask text builds
        ' the table name, e.g. "3" gives Variavel3 and non-numeric text gives Variavel0.
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

        ' A section is printed only when the query returned at least one row.
        If snpWork.EOF = False Then
            ' The report is started lazily, so the header appears only at the first finding and
            ' only once across all checks.
            If Not locIniciouRel Then
                locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
            End If
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Locais Contábeis não Cadastrados nas Contas Contábeis por Verba", 70, "D", 1)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            ' Clearing LocIntOk is what later makes FimCriticas show the warning and finalize the
            ' report.
            LocIntOk = 0
            While snpWork.EOF = False
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpWork("cdLocalContabil").Value, 50, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                snpWork.MoveNext()
            End While
        End If
        snpWork.Close()

        locSQL = $"SELECT cdVerba 
                     FROM VerbaTipoProcesso 
                    WHERE cdTipoProcesso = 5
                      AND cdVerba NOT IN 
                                        (
                                          SELECT cdVerba 
                                            FROM Variavel{Val(mskcdtipointegracao.Text)}
                                        )"
        ' Second check: verbas tied to process type 5 that have no row in the Variavel table.
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF = False Then
            If Not locIniciouRel Then
                locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
            End If
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Verbas não Cadastradas nas Contas Contábeis", 60, "D", 1)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            LocIntOk = 0
            While snpWork.EOF = False
                ' Each line shows the verba code, a hyphen and what Procuraverba returns for that
                ' code with "A".
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpWork("cdVerba").Value & "-" & Procuraverba(snpWork("cdVerba").Value, "A"), 50, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                snpWork.MoveNext()
            End While
        End If
        snpWork.Close()

        locSQL = $"SELECT cdVerba 
                     FROM Variavel{Val(mskcdtipointegracao.Text)}
                    WHERE cdVerba > 0
                      AND cdVerba NOT IN 
                                         (
                                            SELECT cdVerba 
                                              FROM VerbaTipoProcesso 
                                             WHERE cdTipoProcesso = 5
                                         )
                    GROUP BY cdVerba"
        ' Reverse check: verbas present in Variavel but not tied to process type 5; GROUP BY lists
        ' each code once even if it has several rows.
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF = False Then
            If Not locIniciouRel Then
                locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
            End If
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Verbas Cadastradas nas Contas Contábeis e não Participam da Integração Contábil", 80, "D", 1)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Excluidas", 60, "D", 1)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            LocIntOk = 0
            'exclui verbas que não participam da integração contábil
            locSQL = $"DELETE FROM Variavel{Val(mskcdtipointegracao.Text)}
                        WHERE cdVerba > 0
                          AND cdVerba NOT IN 
                                             (
                                                SELECT cdVerba 
                                                  FROM VerbaTipoProcesso 
                                                 WHERE cdTipoProcesso = 5
                                             )"
            ' The DELETE goes through supCreateRecordset without a target recordset; the loop
            ' below still prints the codes from the SELECT opened before it, so the printed list
            ' matches what was removed.
            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

            While snpWork.EOF = False
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpWork("cdVerba").Value & "-" & Procuraverba(snpWork("cdVerba").Value, "A"), 50, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                snpWork.MoveNext()
            End While
        End If
        snpWork.Close()

        'FALTA CALCULO PROVISAO DE 13ºSLR/FERIAS
        If chkProvisao.Value = 1 Then
            ' Provision checks run only when the provision checkbox value is 1.
            locSQL = "SELECT * FROM InstalacaoProvisao"
            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

            ' With no provision installation row, the method ends all checks here. It prints the
            ' message, calls FimCriticas and returns, skipping the accounting-rule and filial
            ' checks below.
            If snpWork.EOF = True Then
                If Not locIniciouRel Then
                    locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
                End If
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Falta Instalação da Provisão", 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                snpWork.Close()
                FimCriticas(locTabelaWorkCrit, snpTmp)
                Exit Sub
            End If

            ' Only the first row's start date is read.
            LocdtInicioProvisao = snpWork("dtInicioProvisao").Value
            snpWork.Close()

            locSQL = $"SELECT * 
                         FROM {locTabelaWorkCrit}
                        WHERE In13Sal = 'S'
                              {modSELECAO.funSQLSelecao(locTabelaWorkCrit, dadosSelecaoFuncionario)}
                          AND NOT EXISTS 
                              (
                                SELECT Periodo13sAquisicaoProvisao.cdMatricula  
                                  FROM Periodo13sAquisicaoProvisao
                                 WHERE Periodo13sAquisicaoProvisao.cdMatricula  = {locTabelaWorkCrit}.cdMatricula
                                   AND Periodo13sAquisicaoProvisao.sqContrato   = {locTabelaWorkCrit}.sqContrato
                                   AND Periodo13sAquisicaoProvisao.nrAnoPeriodo BETWEEN {Year(mskdtDe.FormattedText)}                    AND {Year(mskdtAte.FormattedText)}
                                   AND Periodo13sAquisicaoProvisao.dtProvisao   BETWEEN #{VBLibrary.VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0)}# AND #{VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0)}#
                              )"

            ' Finds work-table employees flagged In13Sal = 'S' who match the selection and have no
            ' 13th provision row with a year between the two typed dates' years and a provision
            ' date inside the range. Dates are formatted mm/dd/yyyy inside # delimiters, the
            ' Jet/Access literal form, so day and month are not swapped by locale.
            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF = False Then
                If Not locIniciouRel Then
                    locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
                End If
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Falta Cálculo de Provisão de 13º Slr. para Funcionários", 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                ' glbParametro is reused as an accumulator for one printed line of
                ' matrícula/contrato pairs.
                glbParametro = ""
                While Not snpWork.EOF
                    LocContaMatric += 1
                    ' Each entry is the matrícula laid into the "@@@@@@-@" mask, a slash and the
                    ' contract sequence, preceded by a space.
                    glbParametro = glbParametro & " " & VBLibrary.VB6Methods.Format6(snpWork("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpWork("Sqcontrato").Value
                    ' Flushes after every twelfth entry into a 132-wide line, e.g. 25 employees
                    ' give lines of 12 and 12 here and a final line of 1 from the check after the
                    ' loop.
                    If LocContaMatric = 12 Then
                        LocContaMatric = 0
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                        glbParametro = ""
                    End If

                    snpWork.MoveNext()
                End While
                ' Prints the remainder that did not fill a line of twelve.
                If glbParametro <> "" Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                End If
                LocIntOk = 0
            End If
            snpWork.Close()

            locSQL = $"SELECT * 
                         FROM {locTabelaWorkCrit}
                        WHERE InFerias = 'S'
                              {modSELECAO.funSQLSelecao(locTabelaWorkCrit, dadosSelecaoFuncionario)}
                          AND NOT EXISTS
                                         (
                                            SELECT PeriodoAquisicaoProvisao.cdMatricula 
                                              FROM PeriodoAquisicaoProvisao
                                             WHERE PeriodoAquisicaoProvisao.cdMatricula = {locTabelaWorkCrit}.cdMatricula
                                               AND PeriodoAquisicaoProvisao.sqContrato  = {locTabelaWorkCrit}.sqContrato
                                               AND PeriodoAquisicaoProvisao.dtProvisao  BETWEEN #{VBLibrary.VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0)}# AND #{VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0)}#
                                         )"
            ' Same check for vacation provision (InFerias = 'S'), matching only on provision date
            ' within the range, with no year condition.
            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF = False Then
                If Not locIniciouRel Then
                    locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
                End If
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Falta Cálculo de Provisão de Férias para Funcionários", 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                glbParametro = ""
                ' The counter is reset so the vacation batching starts a fresh line of twelve.
                LocContaMatric = 0
                While Not snpWork.EOF
                    LocContaMatric += 1
                    glbParametro = glbParametro & " " & VBLibrary.VB6Methods.Format6(snpWork("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpWork("Sqcontrato").Value
                    If LocContaMatric = 12 Then
                        LocContaMatric = 0
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                        glbParametro = ""
                    End If
                    snpWork.MoveNext()
                End While
                If glbParametro <> "" Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                End If
                LocIntOk = 0
            End If
            snpWork.Close()
        End If

        'REGRAS CONTABEIS
        'Verba/Local Contabil
        'VERBAS SEM CONTA CONTABIL DO LOCAL CONTABIL ASSOCIADO
        'VERBAS SEM CONTA CONTABIL DA VERBA/LOCAL
        locSQL = $"SELECT cdVerba, cdLocalContabil, cdTipoClassificacao 
                     FROM Variavel{Val(mskcdtipointegracao.Text)}
                    WHERE incredito = 0 AND indebito = 0"
        ' Lists Variavel rows where neither the credit nor the debit flag is set.
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF = False Then
            If Not locIniciouRel Then
                locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
            End If
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Verbas Contábeis/Lotação/Sequência da Conta com a Natureza não informada", 72, "D", 1)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            LocIntOk = 0
            While snpWork.EOF = False
                ' Printed as verba in four digits, local contábil, then classification in two
                ' digits, e.g. verba 12, local 7, class 3 gives "0012/7/03".
                SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpWork("cdVerba").Value, "0000", 0, 0) & "/" & snpWork("cdLocalContabil").Value & "/" & VBLibrary.VB6Methods.Format6(snpWork("CdTipoClassificacao").Value, "00", 0, 0), 50, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                snpWork.MoveNext()
            End While
        End If
        snpWork.Close()

        ' The filial-versus-lotação check runs only for organogram codes below 100.
        If LocCdOrganogramaContabil < 100 Then
            'FILIAL <> LOTACAO
            locSQL = $"SELECT * 
                         FROM Organograma
                        WHERE cdOrganograma = {LocCdOrganogramaContabil}"
            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpTmp) Then Exit Sub

            If Not snpTmp.EOF Then
                ' A null nrNIvelFilial becomes 0, and 0 skips the check below.
                LocnrNivelFilial = If(modRotinas.IsNull(snpTmp("nrNIvelFilial").Value), 0, snpTmp("nrNIvelFilial").Value)
            End If
            snpTmp.Close()
            If LocnrNivelFilial > 0 Then
                ' The organogram's dsMascara is used to edit each lotação code into its dotted
                ' level form.
                LocMascaraAux = modComum.BuscaDescricao("Organograma", LocCdOrganogramaContabil, "cdOrganograma", "dsMascara", "")
                ' Walks glbSnpFuncionario from its current position to EOF, so the shared employee
                ' cursor is left at EOF afterwards.
                While glbSnpFuncionario.EOF = False
                    locSQL = $"SELECT * 
                                 FROM Lotacao 
                                WHERE cdOrganograma = {LocCdOrganogramaContabil}
                                  AND cdLocal       = {glbSnpFuncionario("cdlocal").Value}"
                    If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpTmp) Then Exit Sub

                    If snpTmp.EOF = False Then
                        'retira traços
                        glbParametro = SULibrary.modSULIB.supEditaMascara(snpTmp("cdLotacao").Value, LocMascaraAux) & "."
                        SULibrary.modSULIB.glbItemSelect = 0
                        Do
                            SULibrary.modSULIB.glbItemSelect += 1
                            ' Peels off one level per pass, e.g. "1.20.5." gives "1", then "20",
                            ' then "5"; with nrNivelFilial = 2, the second pass compares Val("20")
                            ' = 20 with the employee's cdFilial.
                            LocNivelLotacao = Mid(glbParametro, 1, InStr(glbParametro, ".") - 1)
                            glbParametro = Mid(glbParametro, InStr(glbParametro, ".") + 1)

                            ' Only the level whose position equals nrNivelFilial is compared, and
                            ' Exit Do stops parsing there; if the code has fewer levels, the loop
                            ' ends when the text runs out and no comparison is made.
                            If LocnrNivelFilial = SULibrary.modSULIB.glbItemSelect Then
                                If Val(LocNivelLotacao) <> glbSnpFuncionario("cdFilial").Value Then
                                    If Not locIniciouRel Then
                                        locIniciouRel = InicializaRelatorio(locIdImprimeRodape.Value)
                                    End If
                                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Filial do Funcionário <> do Local no Organograma Cont. => " & glbSnpFuncionario("cdMatricula").Value & "-" & glbSnpFuncionario("Sqcontrato").Value & " Nível " & LocnrNivelFilial & " Lotação = " & LocNivelLotacao & " Filial = " & glbSnpFuncionario("cdFilial").Value, 100, "E", 1)
                                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                                    LocIntOk = 0
                                End If
                                Exit Do
                            End If
                        Loop Until glbParametro = ""
                    End If
                    snpTmp.Close()
                    glbSnpFuncionario.MoveNext()
                End While
            End If
        End If

        ' Normal completion of all checks.
        FimCriticas(locTabelaWorkCrit, snpTmp)
    End Sub

    ''' <summary>
    ''' Closes a critique run. It drops the work table, closes snpTmp when it exists, clears the
    ''' status label and, when a finding cleared LocIntOk, shows the warning and finalizes the
    ''' report.
    ''' </summary>
    Private Sub FimCriticas(locTabelaWorkCrit As String, snpTmp As VBLibrary.DAORecordset)
        ' Deletes the employee work table only when its name contains "Work"; other names are left
        ' as they are.
        If InStr(locTabelaWorkCrit, "Work") > 0 Then
            modGPLIB.subTabWorkFuncionarioDelecao(locTabelaWorkCrit)
        End If
        If snpTmp IsNot Nothing Then
            snpTmp.Close()
        End If
        lblmsg.Caption = ""

        ' LocIntOk of 0 makes Not LocIntOk True, so any finding leads here; 48 is the MsgBox
        ' exclamation style value.
        If Not LocIntOk Then
            SULibrary.modSULIB.supSMsgBox("Verifique o relatório de críticas.", 48)
            SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Passes the owning form straight to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub















End Class
