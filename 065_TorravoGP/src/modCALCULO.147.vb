' Helpers for the payroll calculation module, grouped into four kinds. Some query the company
' database through supConsultaSQL or supCreateRecordset. Others keep the supplementary pension
' fund columns of FundoPrevFuncionarios in step: old columns are dropped, new ones are added, and
' their nulls are then set to zero. A third group adjusts amounts held in the shared
' arrayVerbaFicha, located through arrayVerbaApontador. The rest drive progress feedback, either
' in the JanelaProgresso window during a retroactive calculation or in panels of the calling form.
' Critique messages go to file number 1, which the caller must already have open, and failures are
' flagged through globals such as glcAbortaCalculo.
Option Strict Off
Option Explicit On

Imports GP
Imports GP.Calculo.Eventos
Imports GP.Calculo.Eventos.InformacaoPagamento
Imports System.Linq
Imports VBLibrary
Imports GP.Rescisao
Imports GARMETIX.eSocial.Model.S1000
Imports GP.Calculo.Util.Verba
Imports GP.Calculo.Rescisao
Imports GP.Calculo.COMUM
Imports GP.Calculo.Geral
Imports GP.Toast
Imports GP.Extensoes
Imports VBLibrary.VB6.Collection
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns True only when FichaFinanceira holds at least one row for the matricula, contract
    ''' and habilitação with tpCalculo 3; "top 1" stops the scan at the first match.
    ''' </summary>
    Public Function ExisteFichaFinanceiraFerias(parMatricula As Long, parContrato As Short, parSqHabilitacaoFicha As Short) As Boolean

        Dim rsFichaFinancFerias As DAORecordset

        ' When supConsultaSQL returns True, the function exits before reading the recordset, so
        ' the caller gets the default False.
        If supConsultaSQL(
                "Select top 1 cdVerba " &
                " From FichaFinanceira " &
                " Where CdMatricula = " & parMatricula &
                " And SqContrato =  " & parContrato &
                " And tpCalculo = 3 " &
                " And sqHabilitacao = " & parSqHabilitacaoFicha, 0, glbDatabaseEmpresaODBC,
                rsFichaFinancFerias) Then
            Exit Function
        End If

        If Not rsFichaFinancFerias.EOF Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads the current row of the shared snpWork recordset and reports whether the formula of its
    ''' verba contains a "#".
    ''' </summary>
    Private Function TemFormula() As Boolean

        ' Rows whose inSuspenso is "I" return False without looking up the formula at all.
        If snpWork("inSuspenso").Value <> "I" Then
            ' The verba code leads through arrayVerbaApontador to a sequence pointer, and from
            ' there to the dsFormula in arrayVerbaSequencia; InStr gives 0 when "#" is absent.
            If InStr(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").Value).ApontadorVerbaSequencia).dsFormula, "#") > 0 Then
                TemFormula = True
                Exit Function
            End If
        End If
        TemFormula = False
    End Function

    ''' <summary>
    ''' Writes the expected formula layout for a supplementary fund verba into the critique file,
    ''' headed by the kind of verba.
    ''' </summary>
    Private Sub CriticarVerbaSuplementar(ByVal codigoVerba As Short, ByVal tipoVerba As Short)
        'Se chegar aqui é pq já tem erro
        VB6FileMethods.FilePrintLine6(1, " ")
        ' Only tipoVerba 1 gets the folha + férias heading; any other value is reported as the 13º
        ' salário verba.
        If tipoVerba = 1 Then
            VB6FileMethods.FilePrintLine6(1, " Fundo de Previdência Suplementar Verba de Folha + Férias : ")
        Else
            VB6FileMethods.FilePrintLine6(1, " Fundo de Previdência Suplementar Verba de 13º Salário : ")
        End If
        VB6FileMethods.FilePrintLine6(1, "A fórmula da verba " & codigoVerba & " deve conter na Primeira parcela o Valor mensal da verba formadora")
        VB6FileMethods.FilePrintLine6(1, ", na Segunda parcela uma Constante de cálculo, marcar a opção de Complemento ")
        VB6FileMethods.FilePrintLine6(1, "na Segunda parcela e na Terceira parcela a constante de cálculo 1008")
    End Sub

    ''' <summary>
    ''' Drops five per-fund columns named prefix plus the fund code formatted to two digits, so
    ''' cdFundo 5 gives "vlBaseEmpresaFolFerPSUP05".
    ''' </summary>
    Private Sub RemoverAntigasColunasFundoSuplementar(ByVal cdFundo)
        Dim ColunaFundoSuplementar As String = String.Empty
        ColunaFundoSuplementar = "vlBaseEmpresaFolFerPSUP" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        ' Each DROP runs only when AuditaBaseDados returns True for that column, so calling this
        ' again on an already cleaned table issues no ALTER.
        If modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios DROP COLUMN " & ColunaFundoSuplementar
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
        ColunaFundoSuplementar = "pcFundoPSUP" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios DROP COLUMN " & ColunaFundoSuplementar
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
        ColunaFundoSuplementar = "vlEmpresaFolFerPSUP" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios DROP COLUMN " & ColunaFundoSuplementar
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
        ColunaFundoSuplementar = "vlBaseEmpresa13sPSUP" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios DROP COLUMN " & ColunaFundoSuplementar
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
        ColunaFundoSuplementar = "vlEmpresa13sPSUP" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios DROP COLUMN " & ColunaFundoSuplementar
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Adds ten FLOAT columns, five for each of the sequences "01" and "02". The sequence goes
    ''' between the prefix and the fund code, so cdFundo 5 yields "vlBaseEmpresaFolFerPSUP0105".
    ''' These names never match the five dropped by RemoverAntigasColunasFundoSuplementar, which
    ''' carry no sequence.
    ''' </summary>
    Private Sub CriarColunasFundoSuplementar(ByVal cdFundo)
        Dim ColunaFundoSuplementar As String = String.Empty

        ColunaFundoSuplementar = "vlBaseEmpresaFolFerPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        ' A column is added only when AuditaBaseDados returns False for it, so repeated calls
        ' leave existing columns untouched.
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "pcFundoPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlEmpresaFolFerPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlBaseEmpresa13sPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlEmpresa13sPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlBaseEmpresaFolFerPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "pcFundoPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlEmpresaFolFerPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlBaseEmpresa13sPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ColunaFundoSuplementar = "vlEmpresa13sPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        If Not modComum.AuditaBaseDados("GP", "FundoPrevFuncionarios", ColunaFundoSuplementar, "", 0) Then
            glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & ColunaFundoSuplementar & " FLOAT"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

    End Sub

    ''' <summary>
    ''' Replaces NULL with 0 in the same ten columns that CriarColunasFundoSuplementar adds. It has
    ''' to run after that method, because an UPDATE naming a column that does not exist fails in
    ''' SQL.
    ''' </summary>
    Private Sub PopularColunasFundoSuplementar(ByVal cdFundo)
        Dim ColunaFundoSuplementar As String = String.Empty

        'Inicio Inserção de Coluna de Banco de dados para o fundo de prev. suplementar
        ColunaFundoSuplementar = "vlBaseEmpresaFolFerPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        ' Rows that already hold a value are left alone, so existing amounts survive repeated
        ' runs.
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "pcFundoPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "vlEmpresaFolFerPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "vlBaseEmpresa13sPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "vlEmpresa13sPSUP01" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ColunaFundoSuplementar = "vlBaseEmpresaFolFerPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "pcFundoPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "vlEmpresaFolFerPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "vlBaseEmpresa13sPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ColunaFundoSuplementar = "vlEmpresa13sPSUP02" & VB6Methods.Format6(cdFundo, "00", 0, 0)
        glbSQL = "Update FundoPrevFuncionarios set " & ColunaFundoSuplementar & " = 0 where " & ColunaFundoSuplementar & " is null"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        'Fim Inserção de Coluna de Banco de dados para o fundo de prev. suplementar

    End Sub

    ''' <summary>
    ''' Disables cdVerba for further processing, then caps its vlIntegral by verba 1209, or by 1211
    ''' when 1209 is not positive. When neither is positive, the value is set to zero.
    ''' </summary>
    Private Sub ProcessarVerbaPorSequenciaLimitarInssFolhaOuFerias(ByVal cdVerba As Short)

        Dim VerbaLimitadaINSSFolha As Short
        Dim VerbaLimitadaINSSFerias As Short
        VerbaLimitadaINSSFolha = 1209
        VerbaLimitadaINSSFerias = 1211

        ' The verba is marked "N" before any check, so it is disabled even when its value stays
        ' unchanged.
        arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).inHabilitadoProcesso.Value = "N"
        ' 1209 takes precedence: whenever it is positive, 1211 is never consulted. For example,
        ' with cdVerba at 800 and 1209 at 500, the value becomes 500.
        If arrayVerbaFicha(arrayVerbaApontador((VerbaLimitadaINSSFolha)).Apontador).vlIntegral > 0 Then
            If arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral > arrayVerbaFicha(arrayVerbaApontador(VerbaLimitadaINSSFolha).Apontador).vlIntegral Then
                arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(VerbaLimitadaINSSFolha).Apontador).vlIntegral
            End If
        Else
            ' With 1209 at zero and 1211 at 300, a value of 200 stays 200 and a value of 450 drops
            ' to 300.
            If arrayVerbaFicha(arrayVerbaApontador((VerbaLimitadaINSSFerias)).Apontador).vlIntegral > 0 Then
                If arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral > arrayVerbaFicha(arrayVerbaApontador(VerbaLimitadaINSSFerias).Apontador).vlIntegral Then
                    arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(VerbaLimitadaINSSFerias).Apontador).vlIntegral
                End If
            Else
                ' When both limiting verbas are zero or negative, nothing is left to limit
                ' against, so the amount is cleared.
                arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral = 0
            End If
        End If


    End Sub

    ''' <summary>
    ''' Works like the folha/férias variant but against verba 1210 alone: cdVerba is disabled,
    ''' capped at 1210's vlIntegral when that is positive, and zeroed otherwise.
    ''' </summary>
    Private Sub ProcessarVerbaPorSequenciaLimitarInss13(ByVal cdVerba As Short)

        Dim VerbaLimitadaINSS13 As Short
        VerbaLimitadaINSS13 = 1210

        arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).inHabilitadoProcesso.Value = "N"
        If arrayVerbaFicha(arrayVerbaApontador((VerbaLimitadaINSS13)).Apontador).vlIntegral > 0 Then
            If arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral > arrayVerbaFicha(arrayVerbaApontador(VerbaLimitadaINSS13).Apontador).vlIntegral Then
                arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(VerbaLimitadaINSS13).Apontador).vlIntegral
            End If
        Else
            arrayVerbaFicha(arrayVerbaApontador((cdVerba)).Apontador).vlIntegral = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns a column fragment for a SELECT list. It ends with a comma, so the caller must splice
    ''' it in ahead of further columns.
    ''' </summary>
    Public Function MontarQueryMovimentoMultiploVinculo(ByVal funcContribuinteIndividual As Boolean) As String

        Dim strQuery As String = String.Empty

        If funcContribuinteIndividual Then
            ' For a contribuinte individual, source code 1474 is reported as CdVerba 1039 and 1475
            ' as 1042; every other code passes through unchanged.
            strQuery = " CASE WHEN CD_VERBA = 1474 then 1039 WHEN CD_VERBA = 1475 then 1042 ELSE CD_VERBA END as CdVerba, "
        Else
            strQuery = " CD_VERBA as CdVerba,"
        End If

        Return strQuery

    End Function

    ''' <summary>
    ''' Checks each employee in the temporary table that has an overlapping MovimentoMultiploVinculo
    ''' row with category 701 to 771. Any such employee whose person also has an overlapping
    ''' movement outside that range aborts the calculation. The message goes to file 1 and
    ''' glcAbortaCalculo is set.
    ''' </summary>
    Public Sub CriticaCategoriaTrabalhoMovMultiploVinculo()

        Dim snpInfoGerais As DAORecordset

        glbSQL = " " & _
          " SELECT TEMP.cdMatricula AS CDMATRICULA, TEMP.sqContrato AS SQCONTRATO, " &
                " MML.cdCategoriaTrabalhador_eSocial as cdCategoriaTrabalhador_eSocial " &
             " FROM " & LocNomeTabelaValida & " As TEMP "
        glbSQL = glbSQL &
            " INNER JOIN MovimentoMultiploVinculo AS MML ON " &
                " (MML.CD_MATRICULA = TEMP.cdMatricula AND MML.SQ_CONTRATO = TEMP.sqContrato) "
        ' The date test keeps movements that overlap the temporary table's dtPontoDe to dtPontoAte
        ' period: a movement that starts before the period ends and finishes after it begins.
        glbSQL = glbSQL &
            " WHERE MML.DT_INICIO <= TEMP.dtPontoAte AND MML.DT_TERMINO >= TEMP.dtPontoDe "
        ' BETWEEN is inclusive, so categories 701 and 771 both count as part of the group.
        glbSQL = glbSQL &
            " and MML.cdCategoriaTrabalhador_eSocial between 701 and 771 "
        glbSQL = glbSQL &
        " order by CD_MATRICULA, sqContrato "

        ' The outer list goes into the global glbSnapShot, and a True return from
        ' supCreateRecordset ends the check without any critique.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, glbSnapShot) Then
            Exit Sub
        End If
        ' One matricula can appear several times if it has several qualifying movements, so the
        ' second query may run more than once for it.
        Do While Not glbSnapShot.EOF
            ' The second query widens the search from the contract to the person. Through
            ' FUNCIONARIO.CdPessoa it finds every contract of the same person, then looks for
            ' overlapping movements whose category lies outside 701 to 771.
            If supCreateRecordset(
                    "   Select " &
                    " MML.cdCategoriaTrabalhador_eSocial as cdCategoriaTrabalhador_eSocial" &
                    "  FROM " & LocNomeTabelaValida & " As TEMP " &
                    "  INNER Join(SELECT cdMatricula, SqContrato, CdPessoa FROM FUNCIONARIO As FUNC With(NOLOCK)) AS FUNC ON " &
                    "( FUNC.CdPessoa = TEMP.codPessoa)" &
                    "  INNER Join MovimentoMultiploVinculo AS MML ON " &
                    "(MML.CD_MATRICULA = FUNC.cdMatricula And MML.SQ_CONTRATO = FUNC.sqContrato)" &
                    "  WHERE  MML.DT_INICIO <= TEMP.dtPontoAte And MML.DT_TERMINO >= TEMP.dtPontoDe" &
                    "  And TEMP.cdMatricula = " & glbSnapShot("CDMATRICULA").Value &
                    "  And TEMP.sqContrato = " & glbSnapShot("SQCONTRATO").Value &
                    "  And MML.cdCategoriaTrabalhador_eSocial Not between 701 And 771 ",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInfoGerais) Then
                Exit Sub
            End If

            ' The first conflicting employee stops the whole check, so at most one employee is
            ' reported per call.
            If Not snpInfoGerais.EOF Then
                VB6FileMethods.FilePrintLine6(1, "Não é permitido informar Categoria de Trabalhador de Contribuinte Individual, ")
                VB6FileMethods.FilePrintLine6(1, "pois já existe Categoria de Trabalhador que não pertence ao grupo de")
                VB6FileMethods.FilePrintLine6(1, "Contribuinte Individual.")
                VB6FileMethods.FilePrintLine6(1, "Funcionário:" & glbSnapShot("cdMatricula").Value & "/" & glbSnapShot("Sqcontrato").Value)
                glcAbortaCalculo = True
                Exit Sub
            End If

            ' The inner recordset is closed on every pass, since it is recreated for each outer
            ' row.
            glbSnapShot.MoveNext()
            snpInfoGerais.Close()
        Loop

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Closes the recordset only when it is not Nothing, so callers can pass one that was never
    ''' opened.
    ''' </summary>
    Private Sub FecharRecordSet(recordSet As DAORecordset)

        If Not IsNothing(recordSet) Then
            recordSet.Close()
        End If

    End Sub

#Region "Janela Processo Split"

    ''' <summary>
    ''' Routes a status message either to JanelaProgresso during a retroactive calculation or to the
    ''' form's pnlFuncionario caption otherwise.
    ''' </summary>
    Private Sub AtualizarMensagemInformativa(ehCalculoRetroativo As Boolean, form As VB6Form, msg As String, Optional exibirEmCalculoRetroativo As Boolean = True)
        If ehCalculoRetroativo Then
            ' Passing exibirEmCalculoRetroativo as False suppresses the message only in
            ' retroactive mode; the normal form caption is always updated.
            If exibirEmCalculoRetroativo Then
                ' The message is prefixed with the calculation month and year from glcDataCalculo,
                ' then a blank line, so each line of progress shows which competência is running.
                Dim mensagem As String = String.Format("Competência: {0}" & vbCrLf & vbCrLf & "{1}", VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0), msg)
                ' A single-progress window shows the text as process text; any other progress type
                ' uses the general message.
                If JanelaProgresso.ProgressType = frmWaitProgressType.wptSingle Then
                    JanelaProgresso.SetProcessMessage(mensagem)
                Else
                    JanelaProgresso.SetMessage(mensagem)

                End If
            End If
        Else
            ' The form members are reached late-bound through CObj, which relies on Option Strict
            ' Off; a form without pnlFuncionario fails at run time.
            CObj(form).pnlFuncionario.Caption = msg
        End If

    End Sub

    ''' <summary>
    ''' Resets progress: the window's process maximum is set to 0 in retroactive mode, and the
    ''' form's flood bar to 0 percent otherwise.
    ''' </summary>
    Private Sub ZerarBarraProgresso(ehCalculoRetroativo As Boolean, PForm As VB6Form)
        If ehCalculoRetroativo Then
            JanelaProgresso.SetProcessMax(0)
        Else
            CObj(PForm).pnlPercentual.FloodPercent = 0
        End If

    End Sub

    ''' <summary>
    ''' Only the form's percentage panel is shown or hidden; in retroactive mode the call does
    ''' nothing.
    ''' </summary>
    Private Sub ExibirEsconderBarraProgresso(ehCalculoRetroativo As Boolean, PForm As VB6Form, exibir As Boolean)
        If Not ehCalculoRetroativo Then CObj(PForm).pnlPercentual.Visible = exibir
    End Sub

    ''' <summary>
    ''' In retroactive mode the window advances one step. Otherwise the form bar is set to the
    ''' shared locTotal, so the caller must update locTotal before calling.
    ''' </summary>
    Private Sub IncrementarBarraProgresso(ehCalculoRetroativo As Boolean, PForm As VB6Form)
        If ehCalculoRetroativo Then
            JanelaProgresso.IncrementProcess()
        Else
            ' Unlike the other form helpers, this one tolerates a Nothing form and then simply
            ' skips the update.
            If Not PForm Is Nothing Then
                CObj(PForm).pnlPercentual.FloodPercent = locTotal
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes progress feedback visible. In retroactive mode the window opens only once, guarded by
    ''' the shared ExibiuJanelaProgresso flag; otherwise the cancel button and employee panel are
    ''' shown.
    ''' </summary>
    Private Sub ExibirBarrasInformativas(ehCalculoRetroativo As Boolean, PForm As VB6Form)
        If ehCalculoRetroativo Then
            If Not ExibiuJanelaProgresso Then
                JanelaProgresso.Show(PForm, "Cálculo do Salário Retroativo", "", True, frmWaitProgressType.wptNone, "", "", 0, 0, frmWaitProgressImage.wpiProcess, True)
                ExibiuJanelaProgresso = True
            End If
        Else
            CObj(PForm).cmdCancela.Visible = True
            CObj(PForm).cmdCancela.Enabled = False
            CObj(PForm).cmdCancela.Enabled = True
            CObj(PForm).pnlFuncionario.Visible = True
            ' Refresh repaints the panel at once rather than waiting for the next paint cycle, so
            ' it appears before the long calculation starts.
            CObj(PForm).pnlFuncionario.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Closes the progress window only when one exists.
    ''' </summary>
    Private Sub FecharJanelaProgresso()
        If Not JanelaProgresso Is Nothing Then JanelaProgresso.Close()
    End Sub

#End Region

End Module
